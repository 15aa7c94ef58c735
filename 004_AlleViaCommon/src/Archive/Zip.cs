/*
 * Reads and writes zip archives on disk through SharpZipLib streams. An instance holds only the
 * archive path, and ReadFile and GetFiles each open that file anew and scan its entries in order
 * from the start, so nothing carries over between calls. Create is static and builds a new archive
 * from a directory's files. For each file it fills in the entry's name, time, size and CRC before
 * writing the data. Load only writes a log line, and Dispose does nothing.
 */
using System;
using System.Collections.Generic;
using System.IO;
using ICSharpCode.SharpZipLib;
using ICSharpCode.SharpZipLib.Checksum;
using ICSharpCode.SharpZipLib.Core;
using ICSharpCode.SharpZipLib.Zip;
using ICSharpCode.SharpZipLib.Zip.Compression.Streams;
namespace AlleVia.Common.Archive
{
    [Obsolete("Will be removed in new big version, if not explicitely stated otherwise by someone.")]
    public class Zip : IArchive
    {
        string _name;
        public Zip(string archiveName)
        {
            _name = archiveName;
        }

        public void Load()
        {
            Log.Write("Zip Archive codec for {0} created.", _name);
        }

        #region IArchive Members
        public string Name
        {
            get
            {
                return _name;
            }
            set
            {
                _name = value;
            }
        }

        /// <summary>
        /// Walks the entries until one's name equals fileName, ignoring case, and copies that
        /// entry's uncompressed bytes into a memory stream. If no entry matches, it returns null.
        /// </summary>
        public Stream ReadFile(string fileName)
        {
            FileStream fs = File.OpenRead(_name);
            fs.Position = 0;
            ZipInputStream input = new ZipInputStream(fs);
            ZipEntry entry;
            MemoryStream ms = new MemoryStream();
            entry = input.GetNextEntry();
            while (entry!=null)
            {
                if (string.Compare(entry.Name, fileName, true)==0)
                    break;
                entry = input.GetNextEntry();
            }
            if (entry==null) return null;
            
            // Reads in 2048-byte chunks until Read returns 0, which marks the end of the current
            // entry. For example, a 5000-byte entry arrives as 2048, 2048 and 904 bytes, and then
            // 0 ends the loop.
            int size = 2048;
            byte[] data = new byte[2048];
            while (true)
            {
                size = input.Read(data, 0, data.Length);
                if (size > 0)
                {
                    ms.Write(data, 0, size);
                }
                else
                {
                    break;
                }
            }
            // The stream is rewound so the caller reads the entry from its first byte.
            ms.Position = 0;
            fs.Close();
            return ms;
        }

        /// <summary>
        /// Every entry name is tested against every filter. A filter of "*" (after trimming)
        /// matches everything, and any other filter matches by case-sensitive suffix. A name that
        /// matches two filters is added twice.
        /// </summary>
        public string [] GetFiles(IEnumerable<string> filters)
        {
            FileStream fs = File.OpenRead(_name);
            fs.Position = 0;
            ZipInputStream input = new ZipInputStream(fs);
            ZipEntry entry;
            List<string> _files = new List<string>();
            entry = input.GetNextEntry();
            while (entry!=null)
            {
                string fileName = entry.Name;
                foreach (string f in filters)
                    if (f.Trim()=="*" || fileName.EndsWith(f))
                        _files.Add(fileName);
                entry = input.GetNextEntry();
            }
            input.Close();
            return _files.ToArray();
        }

        /// <summary>
        /// Any existing file at destination is deleted first, so the archive always starts empty.
        /// </summary>
        public static void Create(string FromDir, string destination, string filefilter)
        {
            if (IOC.Exists(destination)) File.Delete(destination);
            string[] files = IOC.GetDirFiles(FromDir, filefilter, false);
            
            using (Stream stream = File.Create(destination)) 
            {
                ZipOutputStream output = new ZipOutputStream(stream);

                ZipEntry entry;
                // Size and CRC are computed from the whole file before PutNextEntry so that the
                // entry header already carries them.
                Crc32 crc = new Crc32();
                foreach (string file in files)
                {
                    byte[] fileData = File.ReadAllBytes(file);
                    entry = new ZipEntry(IOC.GetFile(file));
                    entry.DateTime = System.DateTime.Now;
                    entry.Size = fileData.Length;
                    crc.Reset();
                    crc.Update(fileData);
                    entry.Crc = crc.Value;
                    output.PutNextEntry(entry);
                    output.Write(fileData, 0, fileData.Length);
                }
                // Finish writes the archive's closing directory, and the using block then closes
                // the file stream.
                output.Finish();
            }
        }
#endregion

        public void Dispose()
        {
        }
    }
}
