/*
 * Builds a fresh data base in a temporary folder once per fixture, with two categories and three
 * parts whose CAD files are empty compound files. Each test then opens PFForm directly and works
 * it through its named controls: the category tree, the parts grid, the value filter and the
 * action button. Helpers find controls by name, show the form and pump its messages, and read the
 * grid's part names in sorted order. Each test disposes its form, and the final tear-down quits
 * the CAD server connection used by the placement test.
 */
using System;
using System.Data;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using NUnit.Framework;
using SMAP6.Base;
using SMAP6.Base.Cad;
using SMAP6.Base.Licensing;
using SMAP6.Controls;
using SMAP6.Document;
using SMAP6.PartFinderLib;

namespace PartFinder.Tests
{
    // The PartFinder window behind the licence gate (PFForm made directly), on a data base made through 015's
    // classes: Standard\Screws (M12x40, M12x50, characteristic Length) and Standard\Nuts (M12).
    [TestFixture, NonParallelizable]
    public class WindowTests
    {
        /// <summary>
        /// A new GUID in the name gives each run its own folder. The field is static so the static
        /// helpers can put CAD files in it.
        /// </summary>
        private static readonly string dir = Path.Combine(Path.GetTempPath(), "partfinder_" + Guid.NewGuid().ToString("N"));
        private StdDocument m12x50, nut;
        private PFForm form;

        [OneTimeSetUp]
        public void NewDataBase()
        {
            Directory.CreateDirectory(dir);
            // The settings in the licence's SMAP folder name the data base; the window connects through them.
            PFCore.License = new LicenseClient { SMAPFolder = dir };
            Settings.SMAPFolder = dir;
            Settings.DBServer = dir;
            Settings.DBName = "smap.db";
            Settings.SaveSettings();
            // Runs before the categories and parts below are synchronized, and those calls store
            // them in this data base.
            DBCreator.ConnectDB(dir, "smap.db", "", "", Cache.StdProperties, Settings.eTargetPlatform.Standard, true);
            var screws = NewCategory("Standard\\Screws", "Length", out var length);
            Part(screws, length, "M12x40", 40);
            m12x50 = Part(screws, length, "M12x50", 50);
            nut = Part(NewCategory("Standard\\Nuts", "Width", out var width), width, "M12", 18);
            DBCache.UseDB = false;
        }

        [OneTimeTearDown]
        public void NoDataBase()
        {
            DBCache.UseDB = false;
            CadServer.CADMan.Quit();
        }

        [TearDown]
        public void CloseForm() => form?.Dispose();

        /// <summary>
        /// Stores a category, then one millimetre length characteristic linked to it through
        /// id_cat. The category is synchronized before its ID is used. The characteristic's
        /// variable is the first letter of its name, e.g. "L" for Length.
        /// </summary>
        private static Category NewCategory(string branch, string characteristic, out SMAPPropDef prop)
        {
            var cat = new Category { Branch = branch, Specification = "ISO", GUIDVer = new GUIDVer(Guid.NewGuid().ToString("N"), 100) };
            cat.Synchronize();
            prop = new SMAPPropDef { Name = characteristic, GUIDProp = Guid.NewGuid().ToString("N"), SmapType = PROP_CLASS.konstant,
                UnitClass = UNIT_CLASS.LENGTH, Unit = UNIT.MILLIMETER, Variable = characteristic.Substring(0, 1), id_cat = cat.ID };
            prop.Synchronize();
            return cat;
        }

        /// <summary>
        /// Adds one part to the category: a new document with its own compound file in the test
        /// folder, marked loaded and OK, holding one value of the characteristic. The value keeps
        /// its text in millimetres and its number in metres, e.g. 50 gives the text "50" and NumVal
        /// 0.05.
        /// </summary>
        private static StdDocument Part(Category cat, SMAPPropDef prop, string name, double mm)
        {
            var d = (StdDocument)cat.getNew(1);
            d.FilePath = Path.Combine(dir, name + ".par");
            CadFile(d.FilePath);
            d.File_PropsLoaded = true;
            d.PartName = name;
            d.StatusID = STATUS.OK;
            d.GUIDVer = new GUIDVer(Guid.NewGuid().ToString("N"), 100);
            d.Properties.Add(new ValueDef(mm.ToString(), prop.ID) { ID_Doc = d.ID, NumVal = mm / 1000, ValFormat = VAL_FORMAT.GENERAL });
            cat.Add(d);
            cat.Synchronize();
            return d;
        }

        // CAD files are compound files.
        private static void CadFile(string path)
        {
            // An empty POIFS file system with no streams is enough to give each part and the
            // assembly a compound file on disk.
            using (var s = File.Create(path)) new NPOI.POIFS.FileSystem.POIFSFileSystem().WriteFileSystem(s);
        }

        /// <summary>
        /// Searches the whole control tree by name and takes the first match. It throws if no
        /// control has that name or if the control is not of type T.
        /// </summary>
        private T Control<T>(string name) where T : Control => (T)form.Controls.Find(name, true)[0];

        private PFForm Open(PFAction action)
        {
            form = new PFForm { ActionControl = action };
            form.Show();
            // Lets the form process its queued messages after Show, before the test reads any
            // control.
            Application.DoEvents();
            return form;
        }

        private string[] Listed()
        {
            var grid = Control<DataGridView>("grdParts");
            // Takes DOC_PARTNAME from each row's bound DataRowView and sorts the names, so tests
            // compare them regardless of grid order.
            return grid.Rows.Cast<DataGridViewRow>().Select(r => (string)((DataRowView)r.DataBoundItem)["DOC_PARTNAME"]).OrderBy(s => s).ToArray();
        }

        /// <summary>
        /// Tests pass only the category name. The tree path needs the Standard\\ prefix added here.
        /// </summary>
        private void Choose(string category) =>
            Control<CatViewer>("tvwCat").SelectNode("Standard\\" + category, false);

        [Test]
        public void TreeListsTheCategoriesAndACategoryItsPartsWithTheirValues()
        {
            Open(new ActionCAD());
            Assert.AreEqual("PartFinder ", form.Text);
            var tree = Control<CatViewer>("tvwCat");
            // Both categories must be children of the first root node. Sorting keeps the check
            // independent of tree order.
            Assert.AreEqual(new[] { "Nuts", "Screws" }, tree.Nodes[0].Nodes.Cast<TreeNode>().Select(n => n.Text).OrderBy(s => s).ToArray());
            Choose("Screws");
            Assert.AreEqual(new[] { "M12x40", "M12x50" }, Listed());
            var grid = Control<DataGridView>("grdParts");
            var length = grid.Columns.Cast<DataGridViewColumn>().Single(c => c.Visible && c.HeaderText == "Length");
            // The visible Length column must show the millimetre text for M12x50, so "50" and not
            // 0.05.
            StringAssert.StartsWith("50", (string)grid.Rows.Cast<DataGridViewRow>().Single(r => (string)((DataRowView)r.DataBoundItem)["DOC_PARTNAME"] == "M12x50").Cells[length.Index].Value);
        }

        [Test]
        public void ValueFilterNarrowsTheList()
        {
            Open(new ActionCAD());
            Choose("Screws");
            Control<ComboBox>("cmbProp").SelectedItem = "Length";
            Control<ComboBox>("cmbCmp").SelectedItem = ">";
            Control<TextBox>("txtValue").Text = "45";
            Control<Button>("btnFilter").PerformClick();
            // Length > 45 keeps M12x50 (50) and drops M12x40 (40). btnAll then brings back both
            // screws.
            Assert.AreEqual(new[] { "M12x50" }, Listed());
            Control<Button>("btnAll").PerformClick();
            Assert.AreEqual(2, Listed().Length);
        }

        [Test]
        public void GuidFilterLimitsTheList()
        {
            var select = new ActionSelect();
            Open(select);
            // The filter is an SQL query returning the GUIDs of the documents to keep. It is set
            // after the form opens and applied by EvalDocByFilter before Screws is chosen, so only
            // M12x50 is listed.
            select.DocGUIDFilter = new[] { "select aGUID from documents where PartName = 'M12x50'" };
            select.PFCore.EvalDocByFilter();
            Choose("Screws");
            Assert.AreEqual(new[] { "M12x50" }, Listed());
        }

        [Test]
        public void ActionSelectGivesBackTheChosenDocument()
        {
            var select = new ActionSelect();
            form = new PFForm { ActionControl = select };
            // Preselects M12x50 before the dialog opens. FindDocument is given a document built
            // only from its ID.
            select.TrySelectDocument(PFCore.FindDocument(new StdDocument(m12x50.ID)));
            var clock = new Timer { Interval = 200 };
            // ShowDialog blocks this thread, so a timer on the same message loop presses the
            // action button once the form is visible. That press must close the dialog with OK.
            clock.Tick += (s, e) => { if (form.Visible) { clock.Stop(); Control<Button>("btnAction").PerformClick(); } };
            clock.Start();
            Assert.AreEqual(DialogResult.OK, form.ShowDialog());
            Assert.AreEqual(m12x50.ID, select.SelectedDocument.ID);
        }

        [Test]
        public void ActionCADPlacesTheChosenPartInTheActiveAssembly()
        {
            var asm = Path.Combine(dir, "frame.asm");
            CadFile(asm);
            // Starts the CAD connection and opens the new assembly before the form opens, so the
            // action has an active assembly to place the part into.
            CadServer.CADMan.CAD_Create_Object(false);
            CadServer.CADMan.g_DocOpen(asm, false);
            Open(new ActionCAD());
            Choose("Nuts");
            // Nuts holds only the M12 nut, so pressing the action with that category chosen places
            // it.
            Control<Button>("btnAction").PerformClick();
            CadServer.CADMan.g_SaveAsClose(asm, asm);
            var frame = new FileDocument(asm);
            // Reading the saved assembly's links back must give exactly one, pointing at the nut's
            // file.
            Assert.AreEqual(1, frame.File_ReadMainLinks());
            Assert.AreEqual(nut.FilePath, frame.Links[0].FilePath);
        }
    }
}
