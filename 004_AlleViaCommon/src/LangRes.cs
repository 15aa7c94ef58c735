/*
 * Provides an extender property, LRSable, that marks each component on a designed form with an
 * LRSOption, stored in a dictionary keyed by the component. At design time the designer fills in
 * the form's class name, namespace and root control. At run time EndInit marks initialization
 * finished and, when CallInEndInit is true, hands the component to the LRS singleton's Load. After
 * EndInit, components with no explicit value read as Break instead of Yes. GetAllComponents lets
 * callers walk the non-control components that have an explicit value.
 */
using System;
using System.Collections.Generic;
using System.Collections;
using System.Linq;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.Drawing;
using System.Drawing.Design;
using System.Windows.Forms;
using System.Windows.Forms.Design;

namespace AlleVia.Common {
    [ToolboxBitmap(typeof(LangRes),"application_form_edit.png")]
    [Designer(typeof(LangResPersisterDesigner),typeof(IDesigner))]
    [ToolboxItem(true)]
    [ProvideProperty("LRSable", typeof(IComponent))]
    public class LangRes : Component, IExtenderProvider, ISupportInitialize {

        private Dictionary<object, LRSOption> _vals;

        private Control _Parent;
        private string _Namespace;
        private string _ControlClass;
        private bool _InitEnded;
        private bool _callInEndInit=true;

        /// <summary>
        /// Required designer variable.
        /// </summary>
        private System.ComponentModel.IContainer components = null;

        public LangRes() {
            InitializeComponent();
            _vals = new Dictionary<object, LRSOption>();
            _Namespace = "";
            _InitEnded = false;
        }

        public LangRes(System.ComponentModel.IContainer container) {
            ///
            /// Required for Windows.Forms Class Composition Designer support
            ///
            container.Add(this);

            InitializeComponent();
            _vals = new Dictionary<object, LRSOption>();
            _Namespace = "";
            _InitEnded = false;
        }

        /// <summary>
        /// Clean up any resources being used.
        /// </summary>
        protected override void Dispose(bool disposing) {
            if(disposing && components != null) {
                components.Dispose();
                _vals.Clear();
                _Parent = null;
            }
            base.Dispose(disposing);
        }
        #region Component Designer generated code


        /// <summary>
        /// This method determines whether the Persister object can provide the
        ///  "Persist" property on the object passed in.
        /// </summary>
        ///<param name="extendee"></param>
        public bool CanExtend(object extendee) {
            // Refuses components that the container's ActionListProvider has an action for, and
            // refuses LangRes and ActionListProvider instances; any other IComponent can be
            // extended, and non-components cannot.
            AlleVia.Common.Actions.ActionListProvider alp = findALP();
            if ((alp != null) && (alp.GetAction(extendee as IComponent)!=null)) return false;
            else if (extendee is IComponent) {
                return !(extendee is LangRes || extendee is AlleVia.Common.Actions.ActionListProvider);
            }
            return false;
        }
        /// <summary>
        /// Returns the first ActionListProvider found in the container, or null when there is none.
        /// </summary>
        private AlleVia.Common.Actions.ActionListProvider findALP() {
            foreach (IComponent c in Container.Components) {
                if (c is AlleVia.Common.Actions.ActionListProvider) return c as AlleVia.Common.Actions.ActionListProvider;
            }
            return null;
        }
        /// <summary>
        /// A null component answers Yes; a component that cannot be extended answers No whatever
        /// value was stored for it.
        /// </summary>
        public LRSOption IsLrsable(IComponent c) {
            if (c == null) return LRSOption.Yes;
            if (!CanExtend(c)) return LRSOption.No;
            return GetLRSable(c);
        }
        public void SetLRSable(IComponent ctr, LRSOption val) {
            _vals[ctr]=val;
        }

        /// <summary>
        /// Default for a component never set: Break once EndInit has run, Break for combo boxes and
        /// text boxes, otherwise Yes. Example: an unset Label reads Yes before EndInit and Break
        /// after it.
        /// </summary>
        public LRSOption GetLRSable(IComponent ctr) {
            if (!_vals.ContainsKey(ctr)) {
                if (_InitEnded) return LRSOption.Break;
                if (ctr is ComboBox || ctr is TextBox) return LRSOption.Break;
                return LRSOption.Yes;
            } else return _vals[ctr];
        }
        [BrowsableAttribute(false),
        RefreshProperties(RefreshProperties.All)]
        public Control Parent {
            get { return _Parent; }
            set { _Parent = value; }
        }
        public string Namespace {
            get { return _Namespace; }
            set { _Namespace = value; }
        }
        [DefaultValue(true)]
        public bool CallInEndInit {
            get { return _callInEndInit; }
            set { _callInEndInit = value; }
        }
        public string ControlClass {
            get { return _ControlClass; }
            set { _ControlClass = value; }
        }

        #region ISupportInitialize Members
        public void BeginInit() {

        }

        public void EndInit() {
            // In the designer nothing is marked or loaded, so unset components there keep their
            // pre-init defaults.
            if (ControlUtils.IsInDesigner()) return;
            _InitEnded = true;
            // Load is called after _InitEnded is set, so any GetLRSable call it makes for an unset
            // component answers Break.
            if (_callInEndInit) Singleton<LRS>.Instance.Load(this);
        }

        #endregion
        /// <summary>
        /// Yields only non-control components with an explicit value, such as menu items or tool
        /// strip items; controls are left out, except context menu strips, which are not in the
        /// control tree.
        /// </summary>
        internal IEnumerable<Component> GetAllComponents() {
            foreach (object c in _vals.Keys) {
                if (c is Component && (!(c is Control) || c is ContextMenuStrip)) yield return c as Component; 
            }
        }

        private void InitializeComponent() {
            components = new System.ComponentModel.Container();
        }
        #endregion
    }

    internal class LangResPersisterDesigner : ComponentDesigner {
        public override void Initialize(IComponent component) {
            // Internally call the 
            // base-class version of this method.
            base.Initialize(component);

            // Runs when the component is added in the designer and copies the root component's
            // details into it.
            LangRes ae = (Component as LangRes);
            IDesignerHost idh = (GetService(typeof(IDesignerHost)) as IDesignerHost);
            Control cntrl;

            // There should always be an IDesignerHost available.
            cntrl = idh.RootComponent as Control;

            // Throws when the designed root is not a Control, since Parent must hold one.
            if (cntrl == null) {
                throw new ApplicationException("A host must be a top-level control.");
            }
            // Splits at the last dot: a root class named A.B.MainForm gives Namespace A.B and
            // ControlClass MainForm. A name without a dot sets only ControlClass and leaves
            // Namespace as it was.
            string name=idh.RootComponentClassName;
            if (name.Contains(".")) {
                ae.ControlClass=name.Substring(name.LastIndexOf('.')+1);
                ae.Namespace = name.Substring(0, name.LastIndexOf('.'));
            } else ae.ControlClass = name;
            ae.Parent = cntrl;
        }
    }
}
