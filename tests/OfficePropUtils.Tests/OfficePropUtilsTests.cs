/*
 * Tests reading and writing document properties of Office Open XML files through IOfficeFileProp.
 * MakeDocx builds a minimal package with the zip API: content types, package relationships, core
 * and extended parts, and optionally a custom part with one string and one integer property. Get
 * calls the read method with an optional name list and returns the names as they come back plus
 * the values. The type string chooses which parts are read or written. The tests cover the full
 * listing order, lookup by name, writes to each part, and a round trip of everything that was
 * read.
 */
using System;
using System.IO;
using System.IO.Compression;
using System.Linq;
using NUnit.Framework;
using OfficePropUtils;

namespace OfficePropUtils.Tests
{
    public class OfficePropUtilsTests
    {
        private string file;
        /// <summary>
        /// One instance is shared by every test in the fixture.
        /// </summary>
        private readonly IOfficeFileProp props = new OfficePropUtilsClass();

        // A small .docx as an Office program writes it: core and extended parts, and a custom part
        // when asked for.
        private static void MakeDocx(string path, bool withCustom)
        {
            using (ZipArchive zip = ZipFile.Open(path, ZipArchiveMode.Create))
            {
                Action<string, string> add = (name, text) =>
                {
                    // Each entry gets the XML declaration prefix. StreamWriter writes UTF-8,
                    // matching the declared encoding.
                    using (StreamWriter w = new StreamWriter(zip.CreateEntry(name).Open())) w.Write("<?xml version=\"1.0\" encoding=\"UTF-8\"?>" + text);
                };
                add("[Content_Types].xml", "<Types xmlns=\"http://schemas.openxmlformats.org/package/2006/content-types\"><Default Extension=\"rels\" ContentType=\"application/vnd.openxmlformats-package.relationships+xml\"/><Default Extension=\"xml\" ContentType=\"application/xml\"/>"
                    + "<Override PartName=\"/docProps/core.xml\" ContentType=\"application/vnd.openxmlformats-package.core-properties+xml\"/><Override PartName=\"/docProps/app.xml\" ContentType=\"application/vnd.openxmlformats-officedocument.extended-properties+xml\"/>"
                    + (withCustom ? "<Override PartName=\"/docProps/custom.xml\" ContentType=\"application/vnd.openxmlformats-officedocument.custom-properties+xml\"/>" : "") + "</Types>");
                add("_rels/.rels", "<Relationships xmlns=\"http://schemas.openxmlformats.org/package/2006/relationships\">"
                    + "<Relationship Id=\"rId1\" Type=\"http://schemas.openxmlformats.org/package/2006/relationships/metadata/core-properties\" Target=\"docProps/core.xml\"/>"
                    + "<Relationship Id=\"rId2\" Type=\"http://schemas.openxmlformats.org/officeDocument/2006/relationships/extended-properties\" Target=\"docProps/app.xml\"/>"
                    + (withCustom ? "<Relationship Id=\"rId3\" Type=\"http://schemas.openxmlformats.org/officeDocument/2006/relationships/custom-properties\" Target=\"docProps/custom.xml\"/>" : "") + "</Relationships>");
                add("docProps/core.xml", "<cp:coreProperties xmlns:cp=\"http://schemas.openxmlformats.org/package/2006/metadata/core-properties\" xmlns:dc=\"http://purl.org/dc/elements/1.1/\"><dc:title>Bracket</dc:title><dc:creator>Ann</dc:creator><cp:keywords>steel</cp:keywords></cp:coreProperties>");
                add("docProps/app.xml", "<Properties xmlns=\"http://schemas.openxmlformats.org/officeDocument/2006/extended-properties\"><Company>Acme</Company><Manager>Bob</Manager></Properties>");
                if (withCustom)
                    add("docProps/custom.xml", "<Properties xmlns=\"http://schemas.openxmlformats.org/officeDocument/2006/custom-properties\" xmlns:vt=\"http://schemas.openxmlformats.org/officeDocument/2006/docPropsVTypes\">"
                        + "<property fmtid=\"{D5CDD505-2E9C-101B-9397-08002B2CF9AE}\" pid=\"2\" name=\"Part No\"><vt:lpwstr>P-100</vt:lpwstr></property>"
                        + "<property fmtid=\"{D5CDD505-2E9C-101B-9397-08002B2CF9AE}\" pid=\"3\" name=\"Qty\"><vt:i4>4</vt:i4></property></Properties>");
            }
        }

        [SetUp]
        public void SetUp()
        {
            // A Guid-named file keeps each test's package apart; TearDown deletes it.
            file = Path.Combine(Path.GetTempPath(), Guid.NewGuid() + ".docx");
        }

        [TearDown]
        public void TearDown()
        {
            File.Delete(file);
        }

        /// <summary>
        /// No names means null, which asks for a full listing and gets the names back through
        /// asked. Index 0 of the result holds the names, index 1 the values.
        /// </summary>
        private object[] Get(string type, params object[] names)
        {
            object[] values = null;
            object[] asked = names.Length == 0 ? null : names;
            props.GetPropertiesofOffice2007andHigherfile(file, ref asked, ref values, type);
            return new[] { (object)asked, values };
        }

        [Test]
        public void ListsTheCoreExtendedAndCustomProperties()
        {
            MakeDocx(file, true);
            object[] r = Get("OfficeAllProperties");
            // Core names come first, then Manager before Company, which is not the order the
            // extended part stores them, then custom names in file order.
            Assert.That(r[0], Is.EqualTo(new object[] { "Title", "Author", "Keywords", "Manager", "Company", "Part No", "Qty" }));
            // The vt:i4 value comes back as the int 4, while the string types stay strings.
            Assert.That(r[1], Is.EqualTo(new object[] { "Bracket", "Ann", "steel", "Bob", "Acme", "P-100", 4 }));
        }

        [Test]
        public void LooksUpNamedPropertiesAndLeavesUnknownNamesEmpty()
        {
            MakeDocx(file, true);
            // Values follow the asked order. Lower-case core names still match, and the unknown
            // name gets an empty string in its slot.
            Assert.That(Get("OfficeAllProperties", "title", "keywords", "Company", "Qty", "Author", "Colour")[1], Is.EqualTo(new object[] { "Bracket", "steel", "Acme", 4, "Ann", "" }));
        }

        [Test]
        public void SetCoreAndExtendedPropertiesReadBack()
        {
            MakeDocx(file, false);
            // Company is an extended property, so the summary type covers the extended part as
            // well as the core part.
            object[] names = { "title", "subject", "keywords", "Company" };
            object[] values = { "Flange", "Pipes", "cast", "Initech" };
            Assert.That(props.SetPropertiesofOffice2007andHigherfile(file, ref names, ref values, "OfficeSummaryProperty"), Is.True);
            Assert.That(Get("OfficeSummaryProperty", "title", "subject", "keywords", "Company")[1], Is.EqualTo(new object[] { "Flange", "Pipes", "cast", "Initech" }));
        }

        [Test]
        public void SetCorePropertiesAlone_ReturnsTrueAndTheListingAfterTheWriteNamesThem()
        {
            MakeDocx(file, false);
            object[] names = { "title", "category", "contentStatus" };
            object[] values = { "Flange", "Pipes", "Draft" };
            Assert.That(props.SetPropertiesofOffice2007andHigherfile(file, ref names, ref values, "OfficeSummaryProperty"), Is.True);
            // Mono rewrites the core part on close (without the cp: prefix, in an order of its own).
            object[] r = Get("OfficeSummaryProperty");
            // Category and contentStatus come back listed as Category and Status, next to the
            // unchanged core and extended values.
            Assert.That(((object[])r[0]).Select((n, i) => n + "=" + ((object[])r[1])[i]), Is.EquivalentTo(new[] { "Title=Flange", "Author=Ann", "Keywords=steel", "Category=Pipes", "Status=Draft", "Manager=Bob", "Company=Acme" }));
        }

        [Test]
        public void AllPropertiesWrittenBackAsReadStayInTheirParts()
        {
            MakeDocx(file, false);
            object[] r = Get("OfficeAllProperties");
            object[] names = (object[])r[0];
            object[] values = (object[])r[1];
            // Only the Author value changes before everything is written back.
            values[Array.IndexOf(names, "Author")] = "Cid";
            Assert.That(props.SetPropertiesofOffice2007andHigherfile(file, ref names, ref values, "OfficeAllProperties"), Is.True);
            r = Get("OfficeAllProperties");
            // The file had no custom part and the listing has none after the write, so writing
            // back as read adds nothing new.
            Assert.That(((object[])r[0]).Select((n, i) => n + "=" + ((object[])r[1])[i]), Is.EquivalentTo(new[] { "Title=Bracket", "Author=Cid", "Keywords=steel", "Manager=Bob", "Company=Acme" }));
        }

        [Test]
        public void SetCustomPropertiesCreatesTheCustomPartAndReadsBack()
        {
            MakeDocx(file, false);
            object[] names = { "Part No", "Qty", "Weight" };
            // A string, an int and a double, each expected back with its type after the custom
            // part is created.
            object[] values = { "P-200", 7, 1.5 };
            // A comma-decimal culture writes the same file as any other.
            System.Globalization.CultureInfo culture = System.Threading.Thread.CurrentThread.CurrentCulture;
            // The culture is restored in finally, so a failed write cannot leave de-DE in place
            // for later tests.
            System.Threading.Thread.CurrentThread.CurrentCulture = new System.Globalization.CultureInfo("de-DE");
            try
            {
                Assert.That(props.SetPropertiesofOffice2007andHigherfile(file, ref names, ref values, "OfficeCustomProperty"), Is.True);
            }
            finally
            {
                System.Threading.Thread.CurrentThread.CurrentCulture = culture;
            }
            Assert.That(Get("OfficeCustomProperty", "Part No", "Qty", "Weight")[1], Is.EqualTo(new object[] { "P-200", 7, 1.5 }));
        }
    }
}
