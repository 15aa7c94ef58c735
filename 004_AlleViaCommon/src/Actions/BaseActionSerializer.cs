using System;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.ComponentModel.Design.Serialization;
using System.CodeDom;

namespace AlleVia.Common.Actions
{
    /// <summary>
    /// Base designer serializer that lets derived serializers prepare the value
    /// and add their own statements to the generated code.
    /// </summary>
    public class BaseActionSerializer<T> : CodeDomSerializer
    {
        // Deserializes the value of the object at design time,
        // and returns the value after deserialization.
        //
        public override object Deserialize(IDesignerSerializationManager manager, object codeDomObject)
        {
            // Deserializes the object by using the default serializer.
            CodeDomSerializer baseClassSerializer = (CodeDomSerializer)manager.GetSerializer(typeof(Component), typeof(CodeDomSerializer));
            // The deserializer delegates to the default Component serializer, so nothing specific
            // to actions is read back.
            CodeStatementCollection originalStatements = codeDomObject as CodeStatementCollection;

            return baseClassSerializer.Deserialize(manager, codeDomObject);
        }


        // Responsible for writing out code for the component that is being built.
        public override object Serialize(IDesignerSerializationManager manager, object value)
        {
            // The serializer rejects values that are not T, because the typed hooks below need a
            // T.
            if (!(value is T))
            {
                throw new ArgumentException("ActionListSerializer not applied to ActionListProvider.");
            }

            // Runs before the base serializer, so changes made here are reflected in the generated
            // code.
            SetPreserializeAction(manager, (T)value);

            // Obtains the CodeDOM serializer for the base class type of the value.
            CodeDomSerializer baseClassSerializer = (CodeDomSerializer)manager.GetSerializer(value.GetType().BaseType, typeof(CodeDomSerializer));
            object codeObject = baseClassSerializer.Serialize(manager, value);

            // Assumes the base serializer returns a CodeStatementCollection. Extra statements are
            // added after the generated ones.
            AddCodeObjects(manager, (T)value, (CodeStatementCollection)codeObject);

            return codeObject;
        }

        protected virtual void SetPreserializeAction(IDesignerSerializationManager manager, T value) { }

        protected virtual void AddCodeObjects(IDesignerSerializationManager manager, T value, CodeStatementCollection statements) { }
    }

    /// <summary>
    /// Sets the action's name from the designer before it is serialized.
    /// </summary>
    public class ActionSerializer : BaseActionSerializer<Action>
    {
        protected override void SetPreserializeAction(IDesignerSerializationManager manager, Action value)
        {
            // Copies the designer's site name onto the action so the serialized state carries it.
            value.Name = manager.GetName(value);
        }
    }

    /// <summary>
    /// Adds necessary code to the form's InitializeComponent method
    /// to set the form as the Parent of the ActionListProvider.
    /// </summary>
    public class ActionListProviderSerializer : BaseActionSerializer<ActionListProvider>
    {
        // Needed to clear the Parent property before the base serializer is called. 
        //
        protected override void SetPreserializeAction(IDesignerSerializationManager manager, ActionListProvider value)
        {
            // First, clears out the Parent property during serialization.
            //
            value.Parent = null;
            
            IDesignerHost host = (IDesignerHost)manager.GetService(typeof(IDesignerHost));
            ComponentCollection components = host.Container.Components;
        }

        protected override void AddCodeObjects(IDesignerSerializationManager manager, ActionListProvider value, CodeStatementCollection statements)
        {
            // Adds the code to set the Parent property.
            statements.Add(AddParent(manager, value));
        }

        // Adds the code to the form's InitializeComponent method to set the
        // form as the Parent of the component. The code looks something like this:
        //
        //     this.actionListProvider1.Parent = this;
        //
        private CodeStatement AddParent(IDesignerSerializationManager manager, object value)
        {
            CodeExpression codeValue = SerializeToExpression(manager, value);
            CodeFieldReferenceExpression parentReference = new CodeFieldReferenceExpression(codeValue, "Parent");
            // This produces the statement this.<component>.Parent = this, which runs inside
            // InitializeComponent.
            CodeAssignStatement parentStatement = new CodeAssignStatement(parentReference, new CodeThisReferenceExpression());
            return parentStatement;
        }
    }
}
