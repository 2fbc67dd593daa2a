/*
 * Gives the chart's print manager a modal design-time editor. The property grid shows a button for
 * it, and clicking that button opens the print setup dialog bound to the manager and to its owning
 * chart.
 */
namespace PrintMarginDesign
{
	[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
	internal class MarginsEditor : System.Drawing.Design.UITypeEditor
	{
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
		public MarginsEditor()
		{
		}

		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
		public override System.Drawing.Design.UITypeEditorEditStyle GetEditStyle(System.ComponentModel.ITypeDescriptorContext context)
		{
			return System.Drawing.Design.UITypeEditorEditStyle.Modal;
		}
		
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
		public override object EditValue(System.ComponentModel.ITypeDescriptorContext context, System.IServiceProvider provider, object value)
		{
			// The cast throws if the edited value is not a PrintManager.
			Xceed.Chart.PrintManager printManager = (Xceed.Chart.PrintManager) value;
			PrintPreview.PrintSetupForm form = new PrintPreview.PrintSetupForm(printManager, printManager.OwnerChart);

			// The dialog result is ignored and the same reference is returned, so any change must
			// be made on that object itself.
			form.ShowDialog();
			return value;
		}
	}
}
