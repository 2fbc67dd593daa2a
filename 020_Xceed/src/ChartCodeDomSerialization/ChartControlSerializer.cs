/*
 * Turns a ChartControl into CodeDom statements and back by handing the work to the serializer
 * registered for ChartControl's base type. On save, it then appends one more statement that calls
 * SetDataBindings on the control. That call gets an object array holding a reference to every
 * DataSet and DbDataAdapter in the control's design container. Deserialize only delegates, so the
 * appended call is read back like any other statement.
 */
using System.Collections;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.ComponentModel.Design.Serialization;
using System.Windows.Forms;
using System.CodeDom;
using System.Data;
using System.Data.Common;
using Xceed.Chart;


namespace ChartCodeDomSerialization
{
	#region ChartControlSerializer

	internal class ChartControlSerializer : CodeDomSerializer
	{
		public override object Deserialize(IDesignerSerializationManager manager, object codeObject)
		{
			CodeDomSerializer baseClassSerializer =
				(CodeDomSerializer)manager.GetSerializer(
				typeof(ChartControl).BaseType,
				typeof(CodeDomSerializer));
			return baseClassSerializer.Deserialize(manager, codeObject);
		}

		public override object Serialize(IDesignerSerializationManager manager, object value)
		{
			CodeDomSerializer baseClassSerializer =
				(CodeDomSerializer)manager.GetSerializer(
				typeof(ChartControl).BaseType,
				typeof(CodeDomSerializer));
			object codeObject = baseClassSerializer.Serialize(manager, value);

			// If the base serializer produces something other than a statement collection, it is
			// returned unchanged and no binding call is added.
			if(!(codeObject is CodeStatementCollection))
				return codeObject;

			CodeStatementCollection statements = (CodeStatementCollection)codeObject;
			CodeExpression expression = SerializeToExpression(manager, value);

			// A null expression means the control can't be referenced in generated code, so there
			// is no target for the SetDataBindings call.
			if(expression == null)
				return codeObject;

			// Prepare SetDataBindings method
			CodeMethodReferenceExpression setDataBindings = new CodeMethodReferenceExpression(expression, "SetDataBindings");
			if(setDataBindings != null)
			{
				CodeExpression[] parameters = GetSerializableDataBindings(value as System.Windows.Forms.Control);
				// With no data components in the container, the array is empty and no call is
				// emitted. A DataSet named dataSet1 and an adapter named adapter1 give
				// SetDataBindings(new object[] { dataSet1, adapter1 }).
				if(parameters.Length > 0)
				{
					CodeMethodInvokeExpression setDataBindingsCMIE = new CodeMethodInvokeExpression(
						setDataBindings, new CodeArrayCreateExpression(typeof(object), parameters));
					statements.Add(setDataBindingsCMIE);
				}
			}
			return codeObject;
		}

		private CodeExpression[] GetSerializableDataBindings(System.Windows.Forms.Control c)
		{
			ArrayList bindingList = new ArrayList();

			// The control must be sited in a container. Each component's site name is used as the
			// variable name in the generated code.
			foreach(IComponent comp in c.Site.Container.Components)
			{
				if(comp is DataSet || comp is DbDataAdapter)
					bindingList.Add(new CodeVariableReferenceExpression(comp.Site.Name));
			}

			return (CodeExpression[])bindingList.ToArray(typeof(CodeExpression));
		}
	}

	#endregion
}
