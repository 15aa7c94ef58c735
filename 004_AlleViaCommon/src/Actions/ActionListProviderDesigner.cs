using System;
using System.ComponentModel;
using System.ComponentModel.Design;

namespace AlleVia.Common.Actions
{
    /// <summary>
    /// Class used to provide view support for <see cref="ActionListProvider"/>.
    /// </summary>
    public class ActionListProviderDesigner : ComponentDesigner
    {
        /// <summary>
        /// Gets the design-time action list used to apply changes 
        /// to an associated component.
        /// </summary>
        public override DesignerActionListCollection ActionLists
        {
            get
            {
                // Rebuilt on every get; the list keeps no state of its own.
                DesignerActionListCollection returnValue = new DesignerActionListCollection();
                returnValue.Add(new ActionDesignerActionList(base.Component));
                return returnValue;
            }
        }
    }

    /// <summary>
    /// Class used to support view for <see cref="ActionListProvider"/> class.
    /// </summary>
    public class ActionDesignerActionList : DesignerActionList
    {
        /// <summary>
        /// Initializes a new instance of the <see cref="ActionDesignerActionList"/> class.
        /// </summary>
        /// <param name="component">The component associated with the action list.</param>
        public ActionDesignerActionList(IComponent component)
            : base(component)
        {
            // Opens the smart tag panel automatically when the component is added in the designer.
            AutoShow = true;
        }

        /// <summary>
        /// Returns the items displayed in the smart tag panel.
        /// </summary>
        public override DesignerActionItemCollection GetSortedActionItems()
        {
            DesignerActionItemCollection returnValue = new DesignerActionItemCollection();
            // "AddNewAction" must match the public method name below, which the designer looks up
            // by reflection; the last argument also lists it as a designer verb.
            DesignerActionMethodItem item = new DesignerActionMethodItem(this, "AddNewAction", "Add a new action", true);
            returnValue.Add(item);
            return returnValue;
        }

        #region Private Properties
        private ActionListProviderDesigner Designer
        {
            get
            {
                // Assumes the site's container is the designer host.
                IDesignerHost designer = (IDesignerHost)Component.Site.Container;
                return (ActionListProviderDesigner)designer.GetDesigner((IComponent)base.Component);
            }
        }
        #endregion

        #region Public Methods, associated to item in GetSortedActionItems
        /// <summary>
        /// Add a new action to the action provider.
        /// </summary>
        public void AddNewAction()
        {
            Action action = new Action();
            ((ActionListProvider)base.Component).Actions.Add(action);
            // Adding to the container sites the new action, so the designer shows it and generates
            // code for it.
            base.Component.Site.Container.Add(action);
        }
        #endregion
    }
}
