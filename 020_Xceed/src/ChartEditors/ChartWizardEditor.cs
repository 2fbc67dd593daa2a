/*
 * Lets a designer property grid edit a ChartWizard value by opening it as a modal dialog.
 */
using System;
using System.ComponentModel;
using System.Drawing.Design;
using Xceed.Chart;
using System.Runtime.CompilerServices;

namespace ChartEditors
{
	internal class ChartWizardEditor : UITypeEditor
	{
		[MethodImpl(MethodImplOptions.NoInlining)]
		public ChartWizardEditor()
		{
		}
		public override UITypeEditorEditStyle GetEditStyle(ITypeDescriptorContext context)
		{
			return UITypeEditorEditStyle.Modal;
		}

		/// <summary>
		/// The value must be a ChartWizard. The same object is returned, so edits happen inside it.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		public override object EditValue(ITypeDescriptorContext context, IServiceProvider provider, object value)
		{
			ChartWizard chartWizard = (ChartWizard) value;
			chartWizard.ShowDialog();
			return value;
		}
	}
}
