/*
 * Round-trip tests of the library's main services: console message boxes, a plain-file trace
 * listener, XML settings, the XmlFormatterEx serializer, unit parsing and conversion, zip and
 * folder archives, and plugin discovery. Order and Line are the shapes written by XmlFormatterEx,
 * each member mapped to XML by its Serialized name. TestSettingsProvider fixes the settings file
 * name, which one test counts on. Each test works in its own folder under LanguagePack.Dir, and
 * the message and trace tests use the "Test" strings the pack registers, such as "greeting" giving
 * "Hello".
 */
using System;
using System.Collections.Generic;
using System.Configuration;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using AlleVia.Common;
using AlleVia.Common.Listeners;
using AlleVia.Common.Loader;
using AlleVia.Common.Messaging;
using AlleVia.Common.Persistence;
using AlleVia.Common.Units;
using NUnit.Framework;

namespace AlleViaCommon.Tests
{
    /// <summary>
    /// Its members cover the kinds the round trip checks: an int, text, a list that may hold null,
    /// a dictionary, a Color, a Tuple, a PluginInfo and a member declared as object.
    /// </summary>
    [SerializedClass("order")]
    public class Order
    {
        [Serialized("@id")] public int Id;
        [Serialized("customer")] public string Customer;
        [Serialized("lines")] public List<Line> Lines = new List<Line>();
        [Serialized("counts")] public Dictionary<string, int> Counts;
        [Serialized("color")] public Color Color;
        [Serialized("pair")] public Tuple<int, string> Pair;
        [Serialized("plugin")] public PluginInfo Plugin;
        /// <summary>
        /// Declared as object, so the boxed double given to it has to be restored from the written
        /// data alone.
        /// </summary>
        [Serialized("note")] public object Note;
    }

    [SerializedClass("line")]
    public class Line
    {
        [Serialized("qty")] public double Qty;
        [Serialized("day")] public DayOfWeek Day;
    }

    /// <summary>
    /// Names its own settings file: under the test runner there is no entry assembly.
    /// </summary>
    public class TestSettingsProvider : SettingsManagerProvider
    {
        /// <summary>
        /// A fixed name means the settings land in RootFolder as tests.config;
        /// SettingsAreSavedToXmlAndReadBack expects exactly one .config file there.
        /// </summary>
        public override string GetSettingsFilename() => "tests.config";
    }

    [TestFixture]
    public class JobTests
    {
        string _dir;

        [SetUp]
        public void MakeDir()
        {
            _dir = Path.Combine(LanguagePack.Dir, TestContext.CurrentContext.Test.Name);
            Directory.CreateDirectory(_dir);
        }

        [Test]
        public void MessageBoxByKeyOnTheConsole()
        {
            // With the CONSOLE provider, Warning with key "greeting" prints "WARNING Hello" and
            // answers Cancel, while Error with an unknown key prints the key itself.
            MSG.Init("Tests", MSG.StandardProviders.CONSOLE);
            TextWriter old = Console.Out;
            var sw = new StringWriter();
            // Console.Out is swapped for a StringWriter and put back in finally, so a failing
            // assert does not leave later tests writing into it.
            Console.SetOut(sw);
            try
            {
                Assert.AreEqual(DialogResult.Cancel, MSG.Warning("Test", "greeting"));
                MSG.Error("noSuchKey");
            }
            finally
            {
                Console.SetOut(old);
            }
            Assert.AreEqual("WARNING Hello" + Environment.NewLine + "ERROR noSuchKey" + Environment.NewLine, sw.ToString());
        }

        [Test]
        public void TracesToAFileListener()
        {
            string file = Path.Combine(_dir, "trace.log");
            // LogTime false leaves lines without a time stamp so they can be compared exactly; the
            // Warning threshold drops the Verbose event at 382.
            var log = new TracePlainFileLog(file, AlleVia.Common.TraceEventType.Warning, LogTime: false);
            // "greeting" is in the pack, so its translation "Hello" is written and the default
            // text "default" is not used.
            LangTrace.Instance.TraceEvent(AlleVia.Common.TraceEventType.Error, "Test", "greeting", "default");
            LangTrace.Instance.TraceEvent(AlleVia.Common.TraceEventType.Verbose, "Test", "greeting", "too verbose");
            // "count" has no entry, so the default "{0} files" is formatted with 3.
            LangTrace.Instance.TraceEvent(AlleVia.Common.TraceEventType.Warning, "Test", "count", "{0} files", 3);
            // The file is read only once the listener is closed and unregistered, so traces from
            // other tests cannot land in it.
            log.CloseAndUnregister();
            CollectionAssert.AreEqual(new[] { "[Error]  Hello", "[Warning]  3 files" }, File.ReadAllLines(file));
        }

        [Test]
        public void SettingsAreSavedToXmlAndReadBack()
        {
            // Width has a DefaultValue of "0" but is saved as 640; reading back the int 640 shows
            // the string written is turned back into the property's type.
            var width = new SettingsProperty("Width") { PropertyType = typeof(int), SerializeAs = SettingsSerializeAs.String, DefaultValue = "0" };
            var name = new SettingsProperty("LastFile") { PropertyType = typeof(string), SerializeAs = SettingsSerializeAs.String };
            var values = new SettingsPropertyValueCollection
            {
                new SettingsPropertyValue(width) { PropertyValue = 640 },
                new SettingsPropertyValue(name) { PropertyValue = "a.xml" },
            };
            new TestSettingsProvider { RootFolder = _dir }.SetPropertyValues(new SettingsContext(), values);

            var props = new SettingsPropertyCollection { width, name };
            SettingsPropertyValueCollection read = new TestSettingsProvider { RootFolder = _dir }.GetPropertyValues(new SettingsContext(), props);
            Assert.AreEqual(640, read["Width"].PropertyValue);
            Assert.AreEqual("a.xml", read["LastFile"].PropertyValue);
            // Only the fixed tests.config name is written, so the folder holds one config file.
            Assert.AreEqual(1, Directory.GetFiles(_dir, "*.config").Length);
        }

        [Test]
        public void ObjectIsWrittenAndReadBackThroughXmlFormatterEx()
        {
            // The ampersand in the customer name has to survive XML escaping, and the null between
            // the two lines must come back as a null entry at index 1 of three.
            var order = new Order
            {
                Id = 7,
                Customer = "Smith & Co",
                Lines = { new Line { Qty = 2.5, Day = DayOfWeek.Friday }, null, new Line { Qty = 1 } },
                Counts = new Dictionary<string, int> { { "a", 1 }, { "b", 2 } },
                Color = Color.Red,
                Pair = Tuple.Create(4, "four"),
                Plugin = new PluginInfo("plgA.dll", "A"),
                Note = 12.5,
            };
            var ms = new MemoryStream();
            new XmlFormatterEx().Serialize(ms, order);
            // The stream is rewound so reading starts at the first byte written.
            ms.Position = 0;
            var back = (Order)new XmlFormatterEx().Deserialize(ms);

            Assert.AreEqual(7, back.Id);
            Assert.AreEqual("Smith & Co", back.Customer);
            Assert.AreEqual(3, back.Lines.Count);
            Assert.AreEqual(2.5, back.Lines[0].Qty);
            Assert.AreEqual(DayOfWeek.Friday, back.Lines[0].Day);
            Assert.IsNull(back.Lines[1]);
            CollectionAssert.AreEquivalent(order.Counts, back.Counts);
            Assert.AreEqual(Color.Red, back.Color);
            Assert.AreEqual(Tuple.Create(4, "four"), back.Pair);
            Assert.AreEqual("plgA.dll", back.Plugin.Assembly);
            Assert.AreEqual(12.5, back.Note);

            // Written without whitespace between the tags, an empty text member is still followed
            // by the next one.
            ms = new MemoryStream();
            new XmlFormatterEx().Serialize(ms, new Order { Id = 8, Customer = "", Lines = { new Line { Qty = 3 } } });
            // Removing whitespace between tags puts the empty customer element right against the
            // next element; the read must still give "" and the single line with Qty 3.
            string compact = System.Text.RegularExpressions.Regex.Replace(System.Text.Encoding.UTF8.GetString(ms.ToArray()), @">\s+<", "><");
            back = (Order)new XmlFormatterEx().Deserialize(new MemoryStream(System.Text.Encoding.UTF8.GetBytes(compact)));
            Assert.AreEqual("", back.Customer);
            Assert.AreEqual(3.0, back.Lines.Single().Qty);
        }

        [Test]
        public void ConvertsUnitsAndParsesValues()
        {
            float length = 0;
            // "25 mm" is stored as 0.025, so lengths are held in metres.
            Assert.IsTrue(Convertor.ParseLength("25 mm", ref length));
            Assert.AreEqual(0.025f, length, 1e-6);

            var p = new Property(Unit_Class.LENGTH, "width", Prop_Type.CUSTOM);
            Assert.IsTrue(p.Parse("1 ~ 2.5 ft"));
            Assert.AreEqual((int)AlleVia.Common.Units.Unit.ft, p.ValueHolder.UNIT);
            // 2.5 ft × 0.3048 = 0.762 m: NumVal holds metres while UNIT keeps ft and the display
            // text comes back as it was typed.
            Assert.AreEqual(0.762, p.ValueHolder.NumVal, 1e-9);
            Assert.AreEqual("1 ~ 2.5 ft", p.GetDisplayValue());

            // Repeated zeros name the 2/0 gauge, not gauge 0.
            var wire = new Property(Unit_Class.AREA, "wire", Prop_Type.CUSTOM);
            // The expected 67.4e-6 is an area in square metres, that is 67.4 mm².
            Assert.IsTrue(wire.Parse("00 AWG"));
            Assert.AreEqual(67.4e-6, wire.ValueHolder.NumVal, 1e-12);

            // ValueToUnit turns the metre value 2.5 into millimetres: 2.5 × 1000 = 2500.
            Assert.AreEqual(2500.0, p.PropDef.UnitClass.ValueToUnit(2.5, (int)AlleVia.Common.Units.Unit.mm, true));
            string msg;
            // An unknown unit fails the parse and fills the out message with a non-empty reason.
            Assert.IsFalse(p.Parse("3 parsecs", out msg));
            Assert.IsNotEmpty(msg);
        }

        [Test]
        public void ReadsAFileBackFromZipAndFolderArchives()
        {
            string src = Path.Combine(_dir, "src");
            Directory.CreateDirectory(src);
            File.WriteAllText(Path.Combine(src, "part.txt"), "part data");
            string zip = Path.Combine(_dir, "parts.zip");
            // The same source folder holding one file is written once as a zip and once as a
            // folder copy.
            AlleVia.Common.Archive.Zip.Create(src, zip, "*.*");
            string folder = Path.Combine(_dir, "copy");
            AlleVia.Common.Archive.Folder.Create(src, folder, "*.*");

            foreach (string path in new[] { zip, folder })
            {
                // One call opens both kinds from the path alone; each must give the same text and
                // list exactly one file.
                IArchive archive = IOC.GetArchive(path);
                using (var reader = new StreamReader(archive.ReadFile("part.txt")))
                    Assert.AreEqual("part data", reader.ReadToEnd(), path);
                Assert.AreEqual(1, archive.GetFiles(new[] { "*" }).Length, path);
            }
        }

        [Test]
        public void LoadsAPluginAssembly()
        {
            // The plug-in is compiled into the test's own folder, so it is the only assembly
            // GetPluginsFromDir can find there.
            var options = new System.CodeDom.Compiler.CompilerParameters(new[] { typeof(IPluginDescriptor).Assembly.Location }, Path.Combine(_dir, "plgTests.dll"));
            var compiled = new Microsoft.CSharp.CSharpCodeProvider().CompileAssemblyFromSource(options,
                "public class TestPlugin : AlleVia.Common.Loader.IPluginDescriptor { public string PluginName { get { return \"test plug-in\"; } } " +
                "public string PluginDescription { get { return \"\"; } } public int PluginVersion { get { return 3; } } }");
            Assert.IsFalse(compiled.Errors.HasErrors);
            // Each pair holds the created descriptor first and the assembly's file path second.
            List<Pair<IPluginDescriptor, string>> found = DynamicLoader.Instance.GetPluginsFromDir<IPluginDescriptor>(_dir);
            Assert.AreEqual(1, found.Count);
            Assert.AreEqual("test plug-in", found[0].First.PluginName);
            Assert.AreEqual(3, found[0].First.PluginVersion);
            Assert.AreEqual("plgTests.dll", Path.GetFileName(found[0].Second));
        }
    }
}
