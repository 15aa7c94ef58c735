/*
 * Tests the LRS translation service against a language pack that LanguagePack builds once for the
 * run: one XML file per namespace and language, zipped with the library's own zip writer into
 * resources.lrs and added as a provider. The tests cover lookups with defaults, the language
 * tables, LangRes translating a form's controls at EndInit, a provider added with its own Recipe,
 * translated exception messages and shortcut key texts. LanguagePack.Dir also holds the working
 * folders of the other fixtures and is deleted when the run ends. One test switches the shared
 * LRS.Instance to German and sets it back to English.
 */
using System;
using System.IO;
using System.Windows.Forms;
using AlleVia.Common;
using AlleVia.Common.LangResImpl;
using NUnit.Framework;

namespace AlleViaCommon.Tests
{
    /// <summary>
    /// The pack has a "TestFailed" entry among the Exceptions strings, so its message is the
    /// translation followed by the details in brackets.
    /// </summary>
    public class TestFailed : MultiLangException
    {
        public TestFailed(string details) : base(details) { }
    }

    /// <summary>
    /// Nothing in the pack is named Untranslated; with empty details its message is expected to be
    /// just the type name.
    /// </summary>
    public class Untranslated : MultiLangException
    {
        public Untranslated(string details) : base(details) { }
    }

    /// <summary>
    /// A language pack (zip of &lt;namespace&gt;_&lt;LL&gt;.xml) written with the library's own
    /// zip writer and handed to LRS once for all tests.
    /// </summary>
    [SetUpFixture]
    public class LanguagePack
    {
        /// <summary>
        /// Set once in Write; as an NUnit SetUpFixture in this namespace it runs before every
        /// fixture here, so MakeDir in the other fixtures can rely on it.
        /// </summary>
        public static string Dir;

        [OneTimeSetUp]
        public void Write()
        {
            // A new Guid keeps folders of separate runs apart.
            Dir = Path.Combine(Path.GetTempPath(), "alleviatests_" + Guid.NewGuid().ToString("N"));
            string src = Path.Combine(Dir, "pack");
            Directory.CreateDirectory(src);
            // "$N$" in the stored text comes back as a line break, as
            // LooksUpTranslationsFromTheLanguagePack checks for German.
            Item(src, "Test-STRINGS_EN", "EN", "greeting", "Hello", "twoLines", "one$N$two", "saveFailed", "Could not save {0}");
            Item(src, "Test-STRINGS_DE", "DE", "greeting", "Hallo", "twoLines", "eins$N$zwei");
            Item(src, "Exceptions-STRINGS_EN", "EN", "TestFailed", "The test failed");
            // A tooltip takes the "#ToolTip" suffix and a menu item the "#Items[name].Text" form
            // after the control's key.
            Item(src, "TestForms_EN", "EN", "FormX", "Form X", "FormX.label1", "Name:", "FormX.button1", "OK!",
                "FormX.button1#ToolTip", "Press it", "FormX.menu#Items[mnuOpen].Text", "Open...",
                "FormX.cms#Items[mnuCopy].Text", "Copy!");
            // Only the XML files go into the zip, which is then added as a provider for all tests.
            AlleVia.Common.Archive.Zip.Create(src, Path.Combine(Dir, "resources.lrs"), "*.xml");
            LRS.Instance.AddProvider(new ZipProvider(Path.Combine(Dir, "resources.lrs")));
        }

        static void Item(string dir, string file, string lang, params string[] idValues)
        {
            var sb = new System.Text.StringBuilder("<LRS>");
            // idValues must hold ids and texts in pairs; an odd count makes idValues[i + 1] throw.
            // Each pair becomes e.g. <item><ID>greeting</ID><EN>Hello</EN></item>.
            for (int i = 0; i < idValues.Length; i += 2)
                sb.AppendFormat("<item><ID>{0}</ID><{2}>{1}</{2}></item>", idValues[i], idValues[i + 1], lang);
            File.WriteAllText(Path.Combine(dir, file + ".xml"), sb.Append("</LRS>").ToString());
        }

        [OneTimeTearDown]
        public void Delete()
        {
            // An IOException is swallowed so the run does not fail over a file still held open.
            try { Directory.Delete(Dir, true); } catch (IOException) { }
        }
    }

    /// <summary>
    /// A provider of one namespace whose menu item has no translated texts.
    /// </summary>
    class UntranslatedMenu : ILRSProvider
    {
        public System.Collections.Generic.IEnumerable<string> GetNamespaces() => new[] { "RecipeForms" };
        /// <summary>
        /// Whatever the language, the one item has no texts.
        /// </summary>
        public System.Collections.Generic.IEnumerable<LRSItem> LoadNamespace(string ns, Language lng) => new[] { new LRSItem("FormY.menu") };
    }

    [TestFixture]
    public class LrsTests
    {
        [Test]
        public void LooksUpTranslationsFromTheLanguagePack()
        {
            LRS lrs = LRS.Instance;
            Assert.AreEqual("Hello", lrs["Test", "greeting", "#<greeting>"]);
            Assert.AreEqual("Hallo", lrs["Test", "greeting", "#<greeting>", Language.German]);
            // A missing id gives back the default passed in.
            Assert.AreEqual("#<missing>", lrs["Test", "missing", "#<missing>"]);
            Assert.AreEqual("#<strTrue>", lrs["strTrue", "#<strTrue>"]);
            // The German "eins$N$zwei" comes back with Environment.NewLine in place of "$N$".
            Assert.AreEqual("eins" + Environment.NewLine + "zwei", lrs["Test", "twoLines", "", Language.German]);
        }

        [Test]
        public void LanguageMissingFromThePackGivesTheDefault()
        {
            // The pack holds no French files, so the default is returned.
            Assert.AreEqual("#<greeting>", LRS.Instance["Test", "greeting", "#<greeting>", Language.French]);
        }

        [Test]
        public void ListsLanguagesAndTheirSymbols()
        {
            Assert.AreEqual(14, LRS.Languages.Count);
            Assert.AreEqual(Language.German, LRS.Languages[0]);
            Assert.AreEqual("CZ", LRS.LangToSymbol(Language.Czech));
            Assert.AreEqual(Language.French, LRS.LangFromSymbol("fr"));
            // The lower-case "fr" maps to French, so symbol lookup ignores case; an unknown symbol
            // gives Language.Empty.
            Assert.AreEqual(Language.Empty, LRS.LangFromSymbol("XX"));
            Assert.AreEqual(1031, LRS.LangToLCID(Language.German));
            Assert.AreEqual(Language.Portuguese, LRS.LangFromLCID(2070));
            Assert.IsFalse(LRS.IsLangLatin(Language.Russian));
        }

        [Test]
        public void TranslatesAFormAtEndInit()
        {
            var components = new System.ComponentModel.Container();
            var form = new Form { Text = "FormX default" };
            var label = new Label { Name = "label1", Text = "label default" };
            var text = new TextBox { Name = "textBox1", Text = "user input" };
            var button = new Button { Name = "button1", Text = "button default" };
            var untouched = new Label { Name = "label2", Text = "not registered" };
            var tip = new ToolTip(components);
            var menu = new MenuStrip { Name = "menu" };
            var open = new ToolStripMenuItem("open default") { Name = "mnuOpen" };
            var close = new ToolStripMenuItem("close default") { Name = "mnuClose" };
            var cms = new ContextMenuStrip(components) { Name = "cms" };
            var copy = new ToolStripMenuItem("copy default") { Name = "mnuCopy" };
            cms.Items.Add(copy);
            menu.Items.AddRange(new ToolStripItem[] { open, close });
            form.Controls.AddRange(new Control[] { label, text, button, untouched, menu });
            tip.SetToolTip(button, "tip default");

            var lr = new LangRes(components) { Parent = form, Namespace = "TestForms", ControlClass = "FormX" };
            // Registering between BeginInit and EndInit means the texts are only applied when
            // EndInit runs.
            lr.BeginInit();
            foreach (var c in new System.ComponentModel.IComponent[] { form, label, text, button, tip, menu, open, close, cms, copy })
                lr.SetLRSable(c, LRSOption.Yes);
            lr.EndInit();

            Assert.AreEqual("Form X", form.Text);
            Assert.AreEqual("Name:", label.Text);
            Assert.AreEqual("user input", text.Text);
            Assert.AreEqual("OK!", button.Text);
            Assert.AreEqual("not registered", untouched.Text);
            Assert.AreEqual("Press it", tip.GetToolTip(button));
            Assert.AreEqual("Open...", open.Text);
            // A recipe text without translation is marked with '#'.
            Assert.AreEqual("#close default", close.Text);
            Assert.AreEqual("Copy!", copy.Text);
            form.Dispose();
        }

        [Test]
        public void ProviderRecipeIsUsedForItsNamespace()
        {
            // A recipe without steps translates no menu item, so none is marked as missing.
            LRS.Instance.AddProvider(new UntranslatedMenu(), new Recipe());
            var form = new Form();
            var menu = new MenuStrip { Name = "menu" };
            var open = new ToolStripMenuItem("open default") { Name = "mnuOpen" };
            menu.Items.Add(open);
            form.Controls.Add(menu);

            var lr = new LangRes(new System.ComponentModel.Container()) { Parent = form, Namespace = "RecipeForms", ControlClass = "FormY" };
            lr.BeginInit();
            foreach (var c in new System.ComponentModel.IComponent[] { form, menu, open })
                lr.SetLRSable(c, LRSOption.Yes);
            lr.EndInit();

            Assert.AreEqual("open default", open.Text);
            form.Dispose();
        }

        [Test]
        public void MultiLangExceptionMessageIsTranslated()
        {
            // The translation "The test failed" is followed by the details in square brackets.
            Assert.AreEqual("The test failed [case 1]", new TestFailed("case 1").Message);
            Assert.AreEqual("Untranslated", new Untranslated("").Message);
        }

        [Test]
        public void ShortCutTextComesFromTheLibraryStrings()
        {
            Assert.AreEqual("CTRL+SHIFT+S", LRS.ShortCut(Keys.Control | Keys.Shift | Keys.S));
            Assert.AreEqual("Page Down", LRS.ShortCut(Keys.PageDown));
            Assert.AreEqual("ALT+F4", LRS.ShortCut(Keys.Alt | Keys.F4));
            // LRS.Instance is shared by every test, so the language is put back to English in
            // finally even when the assert fails.
            LRS.Instance.Language = Language.German;
            try
            {
                Assert.AreEqual("STRG+Bild auf", LRS.ShortCut(Keys.Control | Keys.PageUp));
            }
            finally
            {
                LRS.Instance.Language = Language.English;
            }
        }
    }
}
