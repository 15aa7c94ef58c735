/*
 * Binds Action objects to buttons, tool strip items and items whose type names match
 * "DotNetBar.BaseItem", and routes keyboard shortcuts to those actions. Two maps are kept in step,
 * component to action and action to its components. Update pushes an action's state (enabled,
 * visible, text, image, tooltip) to every bound component, and AddExecuteTarget wires the action's
 * ExecuteHandlers to their Click events through a replaceable setup delegate. As an
 * ISupportInitialize, EndInit updates and wires every action, then InitKeys builds the shortcut
 * map and hooks the form's KeyDown. Parent must be set before EndInit, or no form is found and
 * keys are never hooked.
 */
using System;
using System.ComponentModel;
using System.ComponentModel.Design.Serialization;
using System.Data;
using System.Drawing;
using System.Drawing.Design;
using System.Windows.Forms;
using System.Collections;
using System.Collections.Generic;


namespace AlleVia.Common.Actions
{
    /// <summary>
    /// Komponenta, ktera umoznuje sdruzeni akci, pomoci kterych se UserInterface definuje.
    /// Komponenta je exender, takze zobrazuje ve vlastnostech prvku formulare klavesove zkratky.
    /// </summary>
    [Designer(typeof(ActionListProviderDesigner))]
    [DesignerSerializer(typeof(ActionListProviderSerializer), typeof(CodeDomSerializer))]
    [ToolboxBitmap(typeof(ActionListProvider), "page_link.png")]
    [DesignTimeVisible(true)]
    [ToolboxItem(true)]
    [ProvideProperty("Action", typeof(IComponent))]
    public class ActionListProvider : Component, IExtenderProvider, ISupportInitialize
    {
        /// <summary>
        /// Attaches hndl to the component's click event when On is true and detaches it when On is
        /// false; a is the action being bound.
        /// </summary>
        public delegate void SetActionEventDelegate(IComponent ic, Action a, EventHandler hndl, bool On);

        /// <summary>
        /// Every attach and detach goes through this delegate; it is InnerActionEvSetup unless
        /// SetEventProvider installs another.
        /// </summary>
        private SetActionEventDelegate _setEventMethod = null;

        /// <summary>
        /// Each component has at most one action; SetAction and removeAction keep this map and
        /// _ActCompDict in step.
        /// </summary>
        private Dictionary<IComponent, Action> _CompActDict = new Dictionary<IComponent, Action>();

        private Dictionary<Action, List<IComponent>> _ActCompDict =
            new Dictionary<Action, List<IComponent>>();

        /// <summary>
        /// Shortcut key data (modifiers included) to action; BuildKeys never overwrites an entry,
        /// so the first action with a given key keeps it.
        /// </summary>
        private Dictionary<Keys, Action> _KeyDict =
            new Dictionary<Keys, Action>();
        /// <summary>
        /// Used as a set of keys whose shortcuts are ignored; each value equals its key.
        /// </summary>
        private Dictionary<Keys,Keys> _suspendedKeys = new Dictionary<Keys, Keys>();

        private ActionCollection _FActions = new ActionCollection();
        /// <summary>
        /// Used as a set: non-global shortcuts fire only while one of these controls has focus. The
        /// byte value is ignored.
        /// </summary>
        private Dictionary<Control, byte> _ShortCutCtrls;
        private Control _parent = null;
        private Form _keyForm = null;
        private String _InstanceName = "alp";
        /// <summary>
        /// While false, _form_KeyDown does nothing and GetTooltip appends an action's
        /// DisabledMessage.
        /// </summary>
        private bool _enabled = false;
        private bool _CheckKeys = true;
        /// <summary>
        /// Set once KeyDown is hooked; InitKeys returns early when either flag is set, so the
        /// handler is attached at most once.
        /// </summary>
        private bool _keyAttached;
        private bool _ViskeyAttached;

        private IContainer components = null;

        public ActionListProvider()
        {
            InitInstance();
        }

        /// <summary>
        /// Registers with the designer's container, so disposing the container disposes this
        /// provider.
        /// </summary>
        public ActionListProvider(IContainer container)
        {
            container.Add(this);
            InitInstance();
        }

        private void InitInstance()
        {
            InitializeComponent();
            // Gives the collection a back reference to this provider.
            _FActions.Provider = this;
            _setEventMethod = new SetActionEventDelegate(InnerActionEvSetup);
            _ShortCutCtrls = new Dictionary<Control, byte>();
        }

        /// <summary>
        /// The cleanup branch depends on components being non-null, which InitializeComponent
        /// guarantees. It disposes every action, empties all maps, and unhooks the form and parent
        /// events.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
                _FActions.Provider = null;
                foreach (Action a in _FActions)
                    a.Dispose();

                _setEventMethod = null;
                _KeyDict.Clear();
                _CompActDict.Clear();
                _ActCompDict.Clear();
                _ShortCutCtrls.Clear();
                _suspendedKeys.Clear();
                _FActions.Clear();
                _FActions = null;

                if (_keyForm!=null) _keyForm.KeyDown -= _form_KeyDown;
                _keyForm = null;

                if (_parent!=null) _parent.VisibleChanged -= _parent_VisibleChanged;
                _parent = null;
            }
            base.Dispose(disposing);
        }

        #region IExtenderProvider Members

        /// <summary>
        /// The designer offers the extended Action property only on ButtonBase, ToolStripItem, or
        /// types with a base whose name matches DotNetBar.BaseItem.
        /// </summary>
        public bool CanExtend(object extendee)
        {
            Type t = extendee.GetType();
            bool yes = extendee is System.Windows.Forms.ButtonBase ||
              extendee is System.Windows.Forms.ToolStripItem || IsDotnetbarItem(extendee);
            return yes;
        }

        /// <summary>
        /// Matches by the full name of each base type rather than by a type reference.
        /// </summary>
        private bool IsDotnetbarItem(object x)
        {
            foreach (Type t in ReflectionUtils.IterateBaseTypes(x.GetType()))
                if (t.FullName.Contains("DotNetBar.BaseItem")) return true;
            return false;
        }

        #endregion

        public void BeginInit()
        {
            //nic, jsou zde pro designer
        }

        /// <summary>
        /// Uses Parent if it is a Form, otherwise Parent's containing form; without a form nothing
        /// happens. Parent is added as a shortcut control so its own focus allows non-global
        /// shortcuts. KeyPreview lets the form see keys before the focused control does. Hooks are
        /// skipped in the designer.
        /// </summary>
        public void InitKeys()
        {
            if (_keyAttached || _ViskeyAttached) return;

            if (_parent is Form) _keyForm = (Form)_parent;
            else
                if (_parent!=null) _keyForm = _parent.FindForm();
            
            if (_keyForm==null) return;
            if (_parent != null && !_ShortCutCtrls.ContainsKey(_parent)) 
                _ShortCutCtrls.Add(_parent, 0);

            if (_CheckKeys)
            {
                // Passing false keeps existing entries, so keys already mapped stay bound to their
                // current actions.
                BuildKeys(false);
                
                if (!ControlUtils.IsInDesigner())
                {
                    if (_keyForm != null)
                    {
                        _keyForm.KeyPreview = true;
                        _keyForm.KeyDown += new KeyEventHandler(_form_KeyDown);
                        _keyAttached = true;
                    }
                    else
                    {
                        _ViskeyAttached = true;
                        if (_parent!=null)
                            _parent.VisibleChanged += new EventHandler(_parent_VisibleChanged);
                    }
                }
            }
        }

        /// <summary>
        /// Runs after the designer has set all properties: each action pushes its state and wires
        /// its handlers, then the keyboard is initialised.
        /// </summary>
        public void EndInit()
        {
            foreach (Action a in Actions)
            {
                Update(a);
                AddExecuteTarget(a);
            }

            InitKeys();
        }

        /// <summary>
        /// e.KeyData includes modifiers, so an action with ShortCut Control|S fires only for
        /// Ctrl+S, not plain S. Global shortcuts fire whatever has focus. Others fire only when a
        /// registered control's Focused is true; that is true only for the control holding focus
        /// itself, not for a container of it. Handled is set only when the action runs.
        /// </summary>
        void _form_KeyDown(object sender, KeyEventArgs e)
        {
            if (Enabled) if (_KeyDict.ContainsKey(e.KeyData) && !_suspendedKeys.ContainsKey(e.KeyData))
                {
                    Action a = _KeyDict[e.KeyData];
                    if (!a.Enabled) return;
                    if (a.GlobalShortCut)
                    {
                        a.OnExec(sender, e);
                        e.Handled = true;
                    }
                    else
                    {
                        foreach (Control ctrl in _ShortCutCtrls.Keys)
                        {
                            if (ctrl.Focused)
                            {
                                a.OnExec(sender, e);
                                e.Handled = true;
                                return;
                            }
                        }
                    }
                }
        }

        /// <summary>
        /// Attaches KeyDown if not yet attached, then unsubscribes itself; removing a new delegate
        /// works because delegates with the same target and method compare equal.
        /// </summary>
        void _parent_VisibleChanged(object sender, System.EventArgs e)
        {
            if (_keyForm!=null)
            {
                _keyForm.KeyPreview = true;
                if (!_keyAttached) _keyForm.KeyDown += new KeyEventHandler(_form_KeyDown);
                _parent.VisibleChanged -= new EventHandler(_parent_VisibleChanged);
                _keyAttached = true;
            }
        }

        [DefaultValue("alp")]
        public String InstanceName
        {
            get { return _InstanceName; }
            set { _InstanceName = value; }
        }

        [DefaultValue(false), Category("Actions"), Description("Povoleny a aktivni pro sledovani klaves. Mel by zustat false pro dynamicky nahravane controlky do UIProvidera.")]
        public bool Enabled
        {

            get { return _enabled; }
            set { _enabled = value; }
        }

        [Editor(typeof(ActionCollectionEditor), typeof(UITypeEditor)),
          Description("Seznam akci"),
          DesignerSerializationVisibility(DesignerSerializationVisibility.Content),
          TypeConverter(typeof(ExpandableObjectConverter)),
          Category("Actions")]
        public ActionCollection Actions
        {
            get { return _FActions; }
        }

        /// <summary>
        /// Hidden from the designer and not serialized, so code must assign it before EndInit or
        /// InitKeys.
        /// </summary>
        [Browsable(false),
         DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public Control Parent
        {
            get { return _parent; }
            set { _parent = value; }
        }

        /// <summary>
        /// When false, InitKeys neither builds keys nor hooks the form, and SuspendShortCut and
        /// ReAllowShortCut do nothing.
        /// </summary>
        [DefaultValue(true), Category("Actions"), Description("Ma vyvolavat akce na zaklade Klavesove zkratky?")]
        public bool CheckKeys
        {

            get { return _CheckKeys; }
            set { _CheckKeys = value; }
        }

        #region Picovina okolo klaves...

        /// <summary>
        /// Suspending a key twice is harmless because the indexer overwrites the entry.
        /// </summary>
        public void SuspendShortCut(Keys K)
        {
            if (_CheckKeys)
                _suspendedKeys[K] = K;
        }

        public void ReAllowShortCut(Keys K)
        {
            if (_CheckKeys && _suspendedKeys.ContainsKey(K))
                _suspendedKeys.Remove(K);
        }

        #endregion

        #region Priraz akce prvkum a zpet

        /// <summary>
        /// Getter for the extended Action property; returns null for a component with no action.
        /// </summary>
        public Action GetAction(IComponent cmp)
        {
            if (_CompActDict.ContainsKey(cmp))
                return _CompActDict[cmp];
            else
                return null;
        }

        public void AddAction(Action A)
        {
            Actions.Add(A);
        }

        public void AddNewAction()
        {
            AddAction(new Action());
        }

        /// <summary>
        /// Umozni zmenit eventhandler, ktere je pouzito pro ruzne controly pri nastaveni akci/prvku.
        ///  Default je pouzit InnerActionEvSetup, ktery je rychly a optimalizovany pro Dotnetbar a
        ///  System.Windows.Forms.
        /// </summary>
        public void SetEventProvider(SetActionEventDelegate ep)
        {
            if (ep == null)
                _setEventMethod = new SetActionEventDelegate(InnerActionEvSetup);
            else
                _setEventMethod = ep;
        }

        /// <summary>
        /// Returns null for an action never bound, but an empty list once all its components have
        /// been unbound, because removeAction leaves the key in place.
        /// </summary>
        public IEnumerable<IComponent> GetComponents(Action act)
        {
            if (!_ActCompDict.ContainsKey(act))
                return null;
            else
                return _ActCompDict[act];
        }

        /// <summary>
        /// Setter for the extended Action property. The old binding is undone first, detaching the
        /// old action's handlers, so a component never carries two actions; null only unbinds.
        /// Example: rebinding a button from A to B removes A's Click handlers from it, lists it
        /// under B, then refreshes and rewires all of B's components.
        /// </summary>
        public void SetAction(IComponent cmp, Action act)
        {
            removeAction(cmp);

            if (act==null) return;

            if (!_ActCompDict.ContainsKey(act))
                _ActCompDict[act] = new List<IComponent>();

            _CompActDict.Add(cmp, act);
            _ActCompDict[act].Add(cmp);
            Update(act);
            AddExecuteTarget(act);
        }

        /// <summary>
        /// RemoveExecuteTarget runs before the map entries are removed, because it detaches only
        /// while the component is still listed under the action.
        /// </summary>
        private void removeAction(IComponent cmp)
        {
            if (!_CompActDict.ContainsKey(cmp)) return;

            Action oldaction = _CompActDict[cmp];
            RemoveExecuteTarget(oldaction, cmp);
            _CompActDict.Remove(cmp);

            _ActCompDict[oldaction].Remove(cmp);
        }

        #endregion

        /// <summary>
        /// Example: ToolTipText "Save" with a shortcut gives "Save  [" + LRS.ShortCut(key) + "]";
        /// with a shortcut of Keys.None the bracket part is empty. The disabled message depends on
        /// this provider's Enabled, not on the action's.
        /// </summary>
        internal string GetTooltip(Action a)
        {
            string sc;
            if (a.ShortCut == Keys.None) sc = "";
                else sc = "  [" + LRS.ShortCut(a.ShortCut) + "]";

            if (!Enabled && !string.IsNullOrEmpty(a.DisabledMessage))
                return a.ToolTipText + sc + Environment.NewLine + a.DisabledMessage;
            else
                return a.ToolTipText + sc;
        }

        /// <summary>
        /// Picks by component kind. Nested Action components copy Enabled and Visible. Controls and
        /// tool strip items also take Text, and take the action's image only if they have none of
        /// their own (tool strip items also need ImageIndex below 0). Other components are set by
        /// reflection on their runtime type, by base type names.
        /// </summary>
        internal void Update(Action A)
        {
            if (_ActCompDict.ContainsKey(A))
                foreach (IComponent cmp in _ActCompDict[A])
                {
                    if (cmp is Action) //xp2013 podpora
                    {
                        var a2 = cmp as Action;
                        a2.Enabled = A.Enabled;
                        a2.Visible = A.Visible;
                    }

                    //update vlastnosti
                    if (cmp is Control)
                    {
                        Control c =cmp as Control;
                        c.Enabled = A.Enabled;
                        c.Visible = A.Visible;
                        c.Text = A.Text;
                        if (cmp is ButtonBase)
                        {
                            ButtonBase c2 = cmp as ButtonBase;
                            if (c2.Image == null) c2.Image = A.Image;
                        }
                    }
                    else if (cmp is ToolStripItem)
                    {
                        ToolStripItem c = cmp as ToolStripItem;
                        c.Enabled = A.Enabled;
                        c.Visible = A.Visible;
                        c.Text = A.Text;
                        if (c.Image == null && c.ImageIndex < 0) c.Image = A.Image;
                        c.ToolTipText = GetTooltip(A);
                    }
                    else
                    {
                        Type type = cmp.GetType();
                        // Only a ComboBoxItem match ends the loop; BaseItem and ButtonItem or
                        // LabelItem matches keep it going, so one component can be set by several
                        // branches.
                        foreach (Type t in ReflectionUtils.IterateTypes(type))
                        {
                            if (t.FullName.Contains("DotNetBar.ComboBoxItem"))
                            {
                                type.GetProperty("Enabled").SetValue(cmp, A.Enabled, null);
                                type.GetProperty("Visible").SetValue(cmp, A.Visible, null);
                                type.GetProperty("Tooltip").SetValue(cmp, GetTooltip(A) , null);
                                type.GetProperty("Caption").SetValue(cmp, A.Text, null);
                                break;
                            }

                            if (t.FullName.Contains("DotNetBar.BaseItem"))
                            {
                                type.GetProperty("Enabled").SetValue(cmp, A.Enabled, null);
                                type.GetProperty("Visible").SetValue(cmp, A.Visible, null);
                                type.GetProperty("Text").SetValue(cmp, A.Text, null);
                                type.GetProperty("Tooltip").SetValue(cmp, GetTooltip(A), null);
                                
                            }

                            if ((t.FullName.Contains("DotNetBar.ButtonItem")) ||
                                t.FullName.Contains("DotNetBar.LabelItem"))
                            {
                                if ((int)type.GetProperty("ImageIndex").GetValue(cmp, null) < 0)
                                    type.GetProperty("Image").SetValue(cmp, A.Image, null);
                            }
                        }
                    }
                }
        }


        /// <summary>
        /// Removes the action's handlers before adding them, so repeated calls leave one
        /// subscription per handler. The whole multicast ExecuteHandlers is added as one delegate,
        /// while removal goes entry by entry.
        /// </summary>
        internal void AddExecuteTarget(Action Act)
        {
            if (_ActCompDict.ContainsKey(Act))
                foreach (IComponent comp in _ActCompDict[Act])
                {
                    RemoveExecuteTarget(Act, comp);
                    _setEventMethod(comp, Act, Act.ExecuteHandlers, true);
                }
        }

        /// <summary>
        /// Does nothing when the action has no handlers or the component is not listed under it.
        /// </summary>
        internal void RemoveExecuteTarget(Action Act, IComponent ic)
        {
            if (Act.ExecuteHandlers != null)
            {
                if (_ActCompDict.ContainsKey(Act) && _ActCompDict[Act].Contains(ic))
                    foreach (Delegate d in Act.ExecuteHandlers.GetInvocationList())
                        _setEventMethod(ic, Act, d as EventHandler, false);
            }
        }
        
        /// <summary>
        /// Default metoda pro nastaveni akci a eventu na control, jelikoz nevyuziva behu reflection, je
        /// rychlejsi, ovsem v pripade nezahrnute technologie si je treba napsat vlastni.
        /// </summary>
        private void InnerActionEvSetup(IComponent ic, Action a, EventHandler hndl, bool On)
        {
            // The type is used only for the reflection path on name-matched items.
            Type t = ic.GetType();

            // A null handler attaches or detaches nothing.
            if (hndl==null) return;

            if (On)
            {
                if (ic is System.Windows.Forms.ButtonBase)
                    (ic as System.Windows.Forms.ButtonBase).Click += hndl;
                else if (ic is System.Windows.Forms.ToolStripItem)
                    (ic as System.Windows.Forms.ToolStripItem).Click += hndl;
                else if (IsDotnetbarItem(ic)) t.GetEvent("Click").AddEventHandler(ic, hndl);
            }
            else
            {
                if (ic is System.Windows.Forms.ButtonBase)
                    (ic as System.Windows.Forms.ButtonBase).Click -= hndl;
                else if (ic is System.Windows.Forms.ToolStripItem)
                    (ic as System.Windows.Forms.ToolStripItem).Click -= hndl;
                else if (IsDotnetbarItem(ic)) t.GetEvent("Click").RemoveEventHandler(ic, hndl);
            }
        }

       
        #region Pridani a odebrani controlu do stavu, ktere maji vyvolavat OnShortCut

        /// <summary>
        /// Null and duplicate controls are ignored.
        /// </summary>
        public void AddShortcutControl(Control C)
        {
            if (C == null) return;
            if (!_ShortCutCtrls.ContainsKey(C)) _ShortCutCtrls.Add(C, 0);
        }

        public void RemoveShortcutControl(Control C)
        {
            if (C == null) return;
            if (_ShortCutCtrls.ContainsKey(C)) _ShortCutCtrls.Remove(C);
        }

        #endregion

        /// <summary>
        /// Actions with ShortCut 0 (Keys.None) are skipped. Example: if two actions both use
        /// Ctrl+N, the first in Actions order is bound, and the second never fires.
        /// </summary>
        public void BuildKeys(bool clear)
        {
            if (clear) _KeyDict.Clear();
            foreach (Action act in Actions)
            {
                if (act.ShortCut != 0 && !_KeyDict.ContainsKey(act.ShortCut))
                    _KeyDict.Add(act.ShortCut, act);
            }
        }

        /// <summary>
        /// Creating the container here makes the cleanup branch in Dispose run whenever disposing
        /// is true.
        /// </summary>
        private void InitializeComponent()
        {
            components = new System.ComponentModel.Container();
        }
    }
}
