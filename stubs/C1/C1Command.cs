// Stand-in for the ComponentOne command bars (C1.Win.C1Command) on Windows Forms' ToolStrip and
// ContextMenuStrip: commands with text, icon and a Click event, shown by tool bars and context
// menus through command links. Only the members SMAP6 uses.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace C1.Win.C1Command
{
    public enum VisualStyle { Custom = 0, System = 1, Office2007Blue = 8 }

    [Flags]
    public enum ButtonLookFlags { Default = 0, Text = 1, Image = 2, TextAndImage = 3 }

    public class ClickEventArgs : EventArgs
    {
        public C1CommandLink CallerLink { get; }
        public ClickEventArgs(C1CommandLink link) { CallerLink = link; }
    }

    public delegate void ClickEventHandler(object sender, ClickEventArgs e);

    /// <summary>A command: the tool bar buttons and menu items of its links follow its text, icon and enabled state.</summary>
    public class C1Command : Component
    {
        string text = "";
        bool enabled = true;
        Icon icon;
        internal readonly List<ToolStripItem> Items = new List<ToolStripItem>();

        public event ClickEventHandler Click;

        public string Name { get; set; }
        public string Text { get => text; set { text = value; foreach (var i in Items) i.Text = value; } }
        public bool Enabled { get => enabled; set { enabled = value; foreach (var i in Items) i.Enabled = value; } }
        public Icon Icon { get => icon; set { icon = value; foreach (var i in Items) i.Image = value?.ToBitmap(); } }

        internal void PerformClick(C1CommandLink link)
        {
            if (enabled) Click?.Invoke(this, new ClickEventArgs(link));
        }
    }

    /// <summary>The place of a command in a tool bar or menu.</summary>
    public class C1CommandLink : Component
    {
        public C1Command Command { get; set; }
        public int SortOrder { get; set; }
        public ButtonLookFlags ButtonLook { get; set; }

        internal ToolStripItem CreateItem(bool button)
        {
            ToolStripItem item = button ? (ToolStripItem)new ToolStripButton() : new ToolStripMenuItem();
            if (Command == null) return item;
            item.Text = Command.Text;
            item.Enabled = Command.Enabled;
            if (Command.Icon != null && ButtonLook != ButtonLookFlags.Text) item.Image = Command.Icon.ToBitmap();
            if (button) item.DisplayStyle = ButtonLook == ButtonLookFlags.Text ? ToolStripItemDisplayStyle.Text
                : ButtonLook == ButtonLookFlags.TextAndImage ? ToolStripItemDisplayStyle.ImageAndText : ToolStripItemDisplayStyle.Image;
            item.Click += (s, e) => Command.PerformClick(this);
            Command.Items.Add(item);
            return item;
        }
    }

    /// <summary>Links in SortOrder order; each added link becomes an item of the owning strip.</summary>
    public class C1CommandLinks : List<C1CommandLink>
    {
        readonly ToolStrip strip;
        readonly bool buttons;
        internal C1CommandLinks(ToolStrip s, bool b) { strip = s; buttons = b; }
        public new void AddRange(IEnumerable<C1CommandLink> links)
        {
            base.AddRange(links);
            Sort((a, b) => a.SortOrder.CompareTo(b.SortOrder));
            strip.Items.Clear();
            foreach (var l in this) strip.Items.Add(l.CreateItem(buttons));
        }
    }

    public class C1ToolBar : ToolStrip
    {
        public C1ToolBar() { CommandLinks = new C1CommandLinks(this, true); GripStyle = ToolStripGripStyle.Hidden; }
        public C1CommandLinks CommandLinks { get; }
        public C1CommandHolder CommandHolder { get; set; }
        public StringAlignment ButtonAlign { get; set; }
        public int ButtonWidth { get; set; }
        public int MinButtonSize { get; set; }
        public bool Movable { get; set; }
        public VisualStyle VisualStyleBase { get; set; }
    }

    /// <summary>A context menu; it is itself a command the holder keeps.</summary>
    public class C1ContextMenu : C1Command
    {
        internal readonly ContextMenuStrip Strip = new ContextMenuStrip();
        public C1ContextMenu() { CommandLinks = new C1CommandLinks(Strip, false); }
        public C1CommandLinks CommandLinks { get; }
        public bool HideNonRecentLinks { get; set; }
        public VisualStyle VisualStyleBase { get; set; }
    }

    /// <summary>Keeps the commands of a form and attaches context menus to its controls.</summary>
    public class C1CommandHolder : Component, ISupportInitialize
    {
        public List<C1Command> Commands { get; } = new List<C1Command>();
        public Control Owner { get; set; }
        public void SetC1ContextMenu(Control control, C1ContextMenu menu) { control.ContextMenuStrip = menu?.Strip; }
        public void BeginInit() { }
        public void EndInit() { }
    }
}
