/*
 * Designer collection editor for ActionCollection that gives each edited item the provider of the
 * collection being edited.
 */
using System;
using System.ComponentModel.Design;
using System.Windows.Forms;

namespace AlleVia.Common.Actions
{
    class ActionCollectionEditor : CollectionEditor
    {
        public ActionCollectionEditor(Type type)
            : base(type) { }

        protected override object SetItems(object editValue, object[] value)
        {
            object result;
            ActionCollection actList = (ActionCollection)editValue;

            result = base.SetItems(editValue, value);

            // This runs after base.SetItems, so every item in the new set, including ones just
            // created in the editor, points at the owning collection's provider.
            foreach (Actions.Action act in value)
                act._provider = actList.Provider;

            return result;
        }

    }
}
