/*
 * Supports a translation test mode: TestModeInfo decides what text a resource lookup returns, and
 * TestModeForm edits that object. The form fills its combo boxes from LRS.Languages and the
 * eTestMode values, then writes each new selection straight into the shared TestModeInfo, so
 * changes apply to later lookups at once. In Longest mode TestModeInfo looks up the same item in
 * every language and returns the one that measures widest in pixels. The form can also list,
 * alphabetically, the Form types found in library DLLs.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using System.Collections.Generic;
using System.Text;
using AlleVia.Common.Base;
using AlleVia.Common.LangResImpl;
using AlleVia.Common.Loader;

namespace AlleVia.Common.LrsSystem
{
    internal class TestModeForm : Form
    {
        private ComboBox cmbMode;
        private Label lblMode;
        private Label lblLang;
        private ComboBox cmbLanguage;
        private TestModeInfo _info;
        private RichTextBox richTextBox1;
        private Button btnShowForms;

        public TestModeForm(TestModeInfo i)
        {
            InitializeComponent();
            _info = i;

            foreach (Language l in LRS.Languages)
                cmbLanguage.Items.Add(l);
            foreach (eTestMode m in Enum.GetValues(typeof(eTestMode)))
                cmbMode.Items.Add(m);

            cmbLanguage.SelectedItem = i.Language;
            cmbMode.SelectedItem = _info.Mode;

            // Handlers are attached after the initial selection is set, so filling the form does
            // not write back into _info.
            cmbLanguage.SelectedIndexChanged += cmbLanguage_SelectedIndexChanged;
            cmbMode.SelectedIndexChanged += cmbMode_SelectedIndexChanged;
        }

        void cmbMode_SelectedIndexChanged(object sender, EventArgs e)
        {
            _info.Mode = (eTestMode)cmbMode.SelectedItem;
        }

        void cmbLanguage_SelectedIndexChanged(object sender, EventArgs e)
        {
            _info.Language = (Language)cmbLanguage.SelectedItem;
        }

        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(TestModeForm));
            this.btnShowForms = new System.Windows.Forms.Button();
            this.cmbMode = new System.Windows.Forms.ComboBox();
            this.lblMode = new System.Windows.Forms.Label();
            this.lblLang = new System.Windows.Forms.Label();
            this.cmbLanguage = new System.Windows.Forms.ComboBox();
            this.richTextBox1 = new System.Windows.Forms.RichTextBox();
            this.SuspendLayout();
            // 
            // btnShowForms
            // 
            this.btnShowForms.Location = new System.Drawing.Point(24, 139);
            this.btnShowForms.Name = "btnShowForms";
            this.btnShowForms.Size = new System.Drawing.Size(121, 23);
            this.btnShowForms.TabIndex = 0;
            this.btnShowForms.Text = "Show Forms";
            this.btnShowForms.UseVisualStyleBackColor = true;
            this.btnShowForms.Click += new System.EventHandler(this.btnShowForms_Click);
            // 
            // cmbMode
            // 
            this.cmbMode.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left)
                        | System.Windows.Forms.AnchorStyles.Right)));
            this.cmbMode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cmbMode.FormattingEnabled = true;
            this.cmbMode.Location = new System.Drawing.Point(21, 32);
            this.cmbMode.Name = "cmbMode";
            this.cmbMode.Size = new System.Drawing.Size(185, 21);
            this.cmbMode.TabIndex = 1;
            // 
            // lblMode
            // 
            this.lblMode.AutoSize = true;
            this.lblMode.Location = new System.Drawing.Point(21, 13);
            this.lblMode.Name = "lblMode";
            this.lblMode.Size = new System.Drawing.Size(37, 13);
            this.lblMode.TabIndex = 2;
            this.lblMode.Text = "Mode:";
            // 
            // lblLang
            // 
            this.lblLang.AutoSize = true;
            this.lblLang.Location = new System.Drawing.Point(24, 75);
            this.lblLang.Name = "lblLang";
            this.lblLang.Size = new System.Drawing.Size(55, 13);
            this.lblLang.TabIndex = 3;
            this.lblLang.Text = "Language";
            // 
            // cmbLanguage
            // 
            this.cmbLanguage.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left)
                        | System.Windows.Forms.AnchorStyles.Right)));
            this.cmbLanguage.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cmbLanguage.FormattingEnabled = true;
            this.cmbLanguage.Location = new System.Drawing.Point(21, 92);
            this.cmbLanguage.Name = "cmbLanguage";
            this.cmbLanguage.Size = new System.Drawing.Size(185, 21);
            this.cmbLanguage.TabIndex = 4;
            // 
            // richTextBox1
            // 
            this.richTextBox1.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom)
                        | System.Windows.Forms.AnchorStyles.Left)
                        | System.Windows.Forms.AnchorStyles.Right)));
            this.richTextBox1.Location = new System.Drawing.Point(21, 185);
            this.richTextBox1.Name = "richTextBox1";
            this.richTextBox1.Size = new System.Drawing.Size(185, 17);
            this.richTextBox1.TabIndex = 5;
            this.richTextBox1.Text = "";
            // 
            // TestModeForm
            // 
            this.ClientSize = new System.Drawing.Size(230, 214);
            this.Controls.Add(this.richTextBox1);
            this.Controls.Add(this.cmbLanguage);
            this.Controls.Add(this.lblLang);
            this.Controls.Add(this.lblMode);
            this.Controls.Add(this.cmbMode);
            this.Controls.Add(this.btnShowForms);
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "TestModeForm";
            this.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide;
            this.Text = "LRS test mode";
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        /// <summary>
        /// Lists the names of Form-derived types that DynamicLoader finds in library DLLs, one per
        /// line, sorted by type name.
        /// </summary>
        private void btnShowForms_Click(object sender, EventArgs e)
        {
            this.Cursor = Cursors.WaitCursor;
            List<Pair<Type, string>> formPathsL = DynamicLoader.Instance.GetTypesFromLibDir<Form>("*.dll");
            formPathsL.Sort((a, b) => a.First.Name.CompareTo(b.First.Name)); // alphabetical order

            StringBuilder sb = new StringBuilder();
            foreach (Pair<Type, string> pair in formPathsL)
            {
                sb.AppendLine(pair.First.Name);
            }
            richTextBox1.Text = sb.ToString();
            this.Cursor = Cursors.Default;
        }
    }

    /// <summary>
    /// informace pro mod testovani
    /// </summary>
    internal class TestModeInfo
    {
        public eTestMode Mode;
        public Language Language;

        /// <summary>
        /// A 20x20 bitmap provides a Graphics object used only for measuring text widths.
        /// </summary>
        public TestModeInfo()
        {
            _MeasureGraphics = Graphics.FromImage(new Bitmap(20, 20));
            _normal = new Font("Tahoma", 8.25f);
            _japan = new Font("MS Gothic UI", 9);
        }
        private Graphics _MeasureGraphics;
        private Font _normal, _japan;

        /// <summary>
        /// Japanese text is measured with its own font; every other language uses the default font.
        /// </summary>
        private float Measure(Language lng, string str)
        {
            if (lng == Language.Japanese)
                return _MeasureGraphics.MeasureString(str, _japan).Width;
            else
                return _MeasureGraphics.MeasureString(str, _normal).Width;
        }

        /// <summary>
        /// Normal returns s, or defaultvalue when s is null or empty; Dot hides every text behind
        /// "."; Star appends "*" to show the text came through this path. Longest ignores s and
        /// measures the item's value in each language whose table is loaded, with an empty value
        /// replaced by defaultvalue, and returns the widest. Ties keep the earlier language,
        /// because the comparison is strict. When no language has the item, it returns an empty
        /// string.
        /// </summary>
        public string GetResultValue(string s, string defaultvalue, LRSItem lix, string ns, string property, Dictionary<string, LRSNamespaceItem>[] items)
        {
            switch (Mode)
            {
                case eTestMode.Normal:
                    return string.IsNullOrEmpty(s) ? defaultvalue : s;
                case eTestMode.Dot:
                    return ".";
                case eTestMode.Star:
                    return string.IsNullOrEmpty(s) ? defaultvalue + "*" : s + "*";
                case eTestMode.Longest:
                    string longest = "";
                    // Starting at -1 lets the first found value win even if it measures zero wide.
                    float longestsize = -1;
                    string itemfullname = lix.ID;
                    foreach (Language l in LRS.Languages)
                    {
                        // The per-language tables are indexed by the Language enum's integer
                        // value.
                        int i = (int)l; // i bude int
                        if (items[i] != null && items[i].ContainsKey(ns) && items[i][ns].ContainsKey(itemfullname))
                        {
                            LRSItem ls = items[i][ns][itemfullname];
                            string r = ls.GetValue(property);
                            r = string.IsNullOrEmpty(r) ? defaultvalue : r;
                            float currentsize = Measure(l, r);
                            if (currentsize > longestsize)
                            {
                                longest = r;
                                longestsize = currentsize;
                            }
                        }
                    }
                    return longest;
            }
            return "";
        }


        /// <summary>
        /// Same rules as the other overload, but the item id is passed directly instead of read
        /// from an LRSItem, and the parameters come in the order property, ns, id.
        /// </summary>
        public string GetResultValue(string s, string defaultvalue, string property, string ns, string id, Dictionary<string, LRSNamespaceItem>[] items)
        {
            switch (Mode)
            {
                case eTestMode.Normal:
                    return string.IsNullOrEmpty(s) ? defaultvalue : s;
                case eTestMode.Dot:
                    return ".";
                case eTestMode.Star:
                    return string.IsNullOrEmpty(s) ? defaultvalue + "*" : s + "*";
                case eTestMode.Longest:
                    string longest = "";
                    float longestsize = -1;
                    foreach (Language l in LRS.Languages)
                    {
                        int i = (int)l; // i bude int
                        if (items[i] != null && items[i].ContainsKey(ns) && items[i][ns].ContainsKey(id))
                        {
                            LRSItem ls = items[i][ns][id];
                            string r = ls.GetValue(property);
                            r = string.IsNullOrEmpty(r) ? defaultvalue : r;
                            float currentsize = Measure(l, r);
                            if (currentsize > longestsize)
                            {
                                longest = r;
                                longestsize = currentsize;
                            }
                        }
                    }
                    return longest;
            }
            return "";
        }
    }

}
