// Stands in for the CAD application's translators and image export: each writes its file from the
// open document's title and content lines. PDF (text pages), DXF (TEXT entities), VRML (a text
// node), BMP/JPG/TIF (text drawn on a white image) and EMF (a frame and text records) are real
// files of their format; any other format gets a plain text file whose first line names the
// format and the source.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Imaging;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Text;
using SolidEdge.Framework.Interop;

namespace SolidEdge.StandIn
{
    internal class Page
    {
        internal Page(string title, IList<string> lines, double width, double height)
        {
            Title = title;
            Lines = lines;
            Width = width;
            Height = height;
        }

        internal string Title { get; }
        internal IList<string> Lines { get; }
        /// <summary>In points.</summary>
        internal double Width { get; }
        internal double Height { get; }
    }

    internal static class Output
    {
        internal static void WriteText(string path, string format, string title, IList<string> lines)
        {
            File.WriteAllLines(path, new[] { format + " translation of " + title }.Concat(lines));
        }

        internal static void WriteDxf(string path, string title, IList<string> lines)
        {
            var dxf = new StringBuilder("0\nSECTION\n2\nENTITIES\n");
            string[] all = new[] { title }.Concat(lines).ToArray();
            for (int i = 0; i < all.Length; i++)
                dxf.Append("0\nTEXT\n8\n0\n10\n0.0\n20\n" + (-1.5 * i).ToString(CultureInfo.InvariantCulture) + "\n30\n0.0\n40\n1.0\n1\n" + all[i] + "\n");
            File.WriteAllText(path, dxf.Append("0\nENDSEC\n0\nEOF\n").ToString());
        }

        internal static void WriteWrl(string path, string title, IList<string> lines)
        {
            string strings = string.Join(", ", new[] { title }.Concat(lines).Select(s => "\"" + s.Replace("\\", "\\\\").Replace("\"", "\\\"") + "\""));
            File.WriteAllText(path, "#VRML V2.0 utf8\nShape { geometry Text { string [ " + strings + " ] } }\n");
        }

        internal static void WritePdf(string path, IList<Page> pages)
        {
            var objects = new List<string> { "<< /Type /Catalog /Pages 2 0 R >>", null, "<< /Type /Font /Subtype /Type1 /BaseFont /Helvetica >>" };
            var kids = new List<string>();
            foreach (Page page in pages)
            {
                var text = new StringBuilder("BT /F1 12 Tf 14 TL 36 " + Number(page.Height - 36) + " Td\n");
                foreach (string line in new[] { page.Title }.Concat(page.Lines))
                    text.Append("(" + line.Replace("\\", "\\\\").Replace("(", "\\(").Replace(")", "\\)") + ") '\n");
                text.Append("ET");
                objects.Add("<< /Length " + text.Length + " >>\nstream\n" + text + "\nendstream");
                objects.Add("<< /Type /Page /Parent 2 0 R /MediaBox [0 0 " + Number(page.Width) + " " + Number(page.Height) +
                    "] /Resources << /Font << /F1 3 0 R >> >> /Contents " + (objects.Count) + " 0 R >>");
                kids.Add(objects.Count + " 0 R");
            }
            objects[1] = "<< /Type /Pages /Kids [" + string.Join(" ", kids) + "] /Count " + kids.Count + " >>";
            var pdf = new StringBuilder("%PDF-1.4\n");
            var offsets = new List<int>();
            for (int i = 0; i < objects.Count; i++)
            {
                offsets.Add(pdf.Length);
                pdf.Append((i + 1) + " 0 obj\n" + objects[i] + "\nendobj\n");
            }
            int xref = pdf.Length;
            pdf.Append("xref\n0 " + (objects.Count + 1) + "\n0000000000 65535 f \n");
            foreach (int offset in offsets) pdf.Append(offset.ToString("D10") + " 00000 n \n");
            pdf.Append("trailer\n<< /Size " + (objects.Count + 1) + " /Root 1 0 R >>\nstartxref\n" + xref + "\n%%EOF\n");
            // One byte per character, so the offsets above are byte offsets.
            File.WriteAllBytes(path, Encoding.GetEncoding("ISO-8859-1").GetBytes(pdf.ToString()));
        }

        /// <summary>
        /// Width and height in inches at the given resolution; JPEG quality 30, 60 or 90 for low,
        /// medium and high.
        /// </summary>
        internal static void WriteImage(string path, string format, string title, IList<string> lines, bool fitted,
            double width, double height, int resolution, int colorDepth, SeImageQualityType quality)
        {
            if (width <= 0 || height <= 0 || resolution <= 0)
                throw new ArgumentException("An image needs a width, a height and a resolution.");
            if (colorDepth != 24 && colorDepth != 32)
                throw new NotSupportedException("The stand-in writes 24 or 32 bit images only.");
            int w = (int)Math.Round(width * resolution), h = (int)Math.Round(height * resolution);
            using (var image = new Bitmap(w, h, colorDepth == 24 ? PixelFormat.Format24bppRgb : PixelFormat.Format32bppArgb))
            {
                image.SetResolution(resolution, resolution);
                string[] all = new[] { title }.Concat(lines).ToArray();
                using (Graphics g = Graphics.FromImage(image))
                {
                    g.Clear(Color.White);
                    g.DrawRectangle(Pens.Black, 0, 0, w - 1, h - 1);
                    float size = fitted ? Math.Min(h / (all.Length + 1f), 1.6f * w / (all.Max(s => s.Length) + 2)) : resolution / 6f;
                    using (var font = new Font(FontFamily.GenericSansSerif, Math.Max(size * 0.75f, 1f), GraphicsUnit.Pixel))
                        for (int i = 0; i < all.Length; i++)
                            g.DrawString(all[i], font, Brushes.Black, size / 2, size * (i + 0.5f));
                }
                // A stream rather than a path, so that MONO_IOMAP maps the file name.
                using (var file = new FileStream(path, FileMode.Create))
                {
                    if (format == "JPG")
                    {
                        var parameters = new EncoderParameters(1);
                        long level = quality == SeImageQualityType.seImageQualityLow ? 30 : quality == SeImageQualityType.seImageQualityHigh ? 90 : 60;
                        parameters.Param[0] = new EncoderParameter(System.Drawing.Imaging.Encoder.Quality, level);
                        image.Save(file, ImageCodecInfo.GetImageEncoders().First(c => c.FormatID == ImageFormat.Jpeg.Guid), parameters);
                    }
                    else
                        image.Save(file, format == "TIF" ? ImageFormat.Tiff : ImageFormat.Bmp);
                }
            }
        }

        /// <summary>
        /// An enhanced metafile of width x height inches at 96 dots per inch, its records written one
        /// by one (Mono's Metafile records nothing): header, a framed white rectangle, a font of the
        /// text size WriteImage uses, a text record a line, end of file.
        /// </summary>
        internal static void WriteEmf(string path, string title, IList<string> lines, bool fitted, double width, double height)
        {
            const int dpi = 96;
            int w = (int)Math.Round(width * dpi), h = (int)Math.Round(height * dpi), count = 0;
            string[] all = new[] { title }.Concat(lines).ToArray();
            float size = fitted ? Math.Min(h / (all.Length + 1f), 1.6f * w / (all.Max(s => s.Length) + 2)) : dpi / 6f;
            int fontHeight = Math.Max((int)(size * 0.75f), 1);
            var body = new BinaryWriter(new MemoryStream());
            void Record(int type, int bytes, params int[] values)
            {
                body.Write(type);
                body.Write(bytes);
                foreach (int v in values) body.Write(v);
                count++;
            }
            Record(43, 24, 0, 0, w - 1, h - 1);                      // EMR_RECTANGLE, default black pen and white brush
            Record(82, 104, 1, -fontHeight, 0, 0, 0, 400, 0x01000000, 0);   // EMR_EXTCREATEFONTINDIRECTW: LOGFONTW as handle 1
            body.Write(Encoding.Unicode.GetBytes("Arial".PadRight(32, '\0')));
            Record(37, 12, 1);                                        // EMR_SELECTOBJECT
            for (int i = 0; i < all.Length; i++)
            {
                // EMR_EXTTEXTOUTW: bounds, GM_COMPATIBLE, scales, then the text's reference point, characters
                // (padded to 4 bytes) and their advances.
                int chars = all[i].Length, padded = (chars * 2 + 3) / 4 * 4;
                Record(84, 76 + padded + chars * 4, 0, 0, -1, -1, 1, BitConverter.ToInt32(BitConverter.GetBytes(2540f / dpi), 0),
                    BitConverter.ToInt32(BitConverter.GetBytes(2540f / dpi), 0), (int)(size / 2), (int)(size * (i + 0.5f)), chars, 76, 0, 0, 0, -1, -1, 76 + padded);
                body.Write(Encoding.Unicode.GetBytes(all[i].PadRight(padded / 2, '\0')));
                for (int c = 0; c < chars; c++) body.Write(fontHeight * 11 / 20);
            }
            Record(14, 20, 0, 16, 20);                               // EMR_EOF, no palette
            using (var emf = new BinaryWriter(new FileStream(path, FileMode.Create)))
            {
                // EMR_HEADER: bounds in pixels, frame in 0.01 mm, " EMF", version, bytes, records, handles,
                // no description or palette, the reference device in pixels and millimetres.
                foreach (int v in new[] { 1, 88, 0, 0, w - 1, h - 1, 0, 0, (int)Math.Round(width * 2540), (int)Math.Round(height * 2540), 0x464D4520,
                    0x10000, 88 + (int)body.BaseStream.Length, count + 1, 2, 0, 0, 0, w, h, (int)Math.Round(width * 25.4), (int)Math.Round(height * 25.4) })
                    emf.Write(v);
                body.BaseStream.Position = 0;
                body.BaseStream.CopyTo(emf.BaseStream);
            }
        }

        private static string Number(double value)
        {
            return value.ToString("0.##", CultureInfo.InvariantCulture);
        }
    }
}
