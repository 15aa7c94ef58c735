/*
 * Action holds a command's display state and raises Execute for every component bound to it. The
 * Text, ToolTipText, Enabled, Visible and Image setters store the value and then call Changed,
 * which passes the action to its provider's Update. ActionCollection keeps each item's provider
 * equal to its own Provider: it sets it when an item is inserted or replaced, and on every item
 * when Provider is reassigned.
 */
using System;
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.ComponentModel.Design.Serialization;
using System.Drawing;
using System.Windows.Forms;

namespace AlleVia.Common.Actions
{
    /// <summary>
    /// A command shared by the buttons and menu items bound to it through an ActionListProvider:
    /// changing its state updates them, and clicking any of them runs Execute.
    /// </summary>
    [ToolboxItem(false), DesignTimeVisible(false)]
    [DesignerSerializer(typeof(ActionSerializer), typeof(CodeDomSerializer))]
    public class Action : Component
    {
        /// <summary>
        /// Set only through ActionCollection; while it is null, the setters store their values but
        /// notify nothing.
        /// </summary>
        internal ActionListProvider _provider;
        private string _text = "";
        private string _toolTipText = "";
        private bool _enabled = true;
        private bool _visible = true;
        private Image _image;
        /// <summary>
        /// Created on the first read of ExecuteHandlers, so every later read returns this same
        /// delegate.
        /// </summary>
        private EventHandler _executeHandlers;

        public event EventHandler Execute;

        [Browsable(false)]
        public string Name { get; set; }

        [DefaultValue("")]
        public string Text { get { return _text; } set { _text = value; Changed(); } }

        [DefaultValue("")]
        public string ToolTipText { get { return _toolTipText; } set { _toolTipText = value; Changed(); } }

        [DefaultValue(true)]
        public bool Enabled { get { return _enabled; } set { _enabled = value; Changed(); } }

        [DefaultValue(true)]
        public bool Visible { get { return _visible; } set { _visible = value; Changed(); } }

        [DefaultValue(null)]
        public Image Image { get { return _image; } set { _image = value; Changed(); } }

        /// <summary>
        /// Unlike the display properties, these four setters do not call Changed, so changing them
        /// does not reach the provider.
        /// </summary>
        [DefaultValue(true)]
        public bool LRSable { get; set; } = true;

        [DefaultValue(Keys.None)]
        public Keys ShortCut { get; set; }

        [DefaultValue(false)]
        public bool GlobalShortCut { get; set; }

        [DefaultValue(null)]
        public string DisabledMessage { get; set; }

        /// <summary>
        /// The one handler the provider attaches to the Click of every bound component.
        /// </summary>
        [Browsable(false)]
        public EventHandler ExecuteHandlers => _executeHandlers ?? (_executeHandlers = OnExec);

        /// <summary>
        /// Passes on the clicked component as the sender, so handlers can tell which button or menu
        /// item was used.
        /// </summary>
        public void OnExec(object sender, EventArgs e) => Execute?.Invoke(sender, e);

        private void Changed() => _provider?.Update(this);
    }

    public class ActionCollection : Collection<Action>
    {
        private ActionListProvider _provider;

        [Browsable(false)]
        public ActionListProvider Provider
        {
            get { return _provider; }
            set
            {
                // Changing the provider moves every action already in the collection to it.
                _provider = value;
                foreach (Action a in this)
                    a._provider = value;
            }
        }

        protected override void InsertItem(int index, Action item)
        {
            base.InsertItem(index, item);
            // An inserted action takes the collection's provider in place of any provider it had
            // before.
            item._provider = _provider;
        }

        protected override void SetItem(int index, Action item)
        {
            base.SetItem(index, item);
            item._provider = _provider;
        }
    }
}
