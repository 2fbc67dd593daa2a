/*
 * Design-time property editor that opens ImageExportDialog modally for an ImageExport value,
 * passing that object and its ChartControl. The dialog works on the object directly, so the editor
 * returns the same instance it received.
 */
using global::System;
using global::System.Windows.Forms;
using global::System.Drawing.Design;
using global::System.Drawing;
using global::System.ComponentModel.Design;
using global::Xceed.Chart.Core;

[global::System.ComponentModel.EditorBrowsable(global::System.ComponentModel.EditorBrowsableState.Never)]
class ImageExportEditor : UITypeEditor
{
   [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
   public ImageExportEditor()
   {
   }

   [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
   public override UITypeEditorEditStyle GetEditStyle(System.ComponentModel.ITypeDescriptorContext context)
   {
      // Modal makes the property grid offer a button that calls EditValue.
      return UITypeEditorEditStyle.Modal;
   }

   [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
   public override object EditValue(System.ComponentModel.ITypeDescriptorContext context, IServiceProvider provider, object value)
   {
      // The value must be an ImageExport; the cast throws for any other type.
      ImageExport imgExport = (ImageExport)value;

      ImageExportDialog imageDlg = new
         ImageExportDialog(imgExport, imgExport
         .ChartControl);

      imageDlg.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
      
      // Blocks until the dialog closes, and its result is not checked.
      imageDlg.ShowDialog();
      
      // Returning the same reference leaves the property value unchanged.
      return value;
   }
};
