/*
 * Design-time editor for LineProperties values. PaintValue draws a small preview line in the
 * property grid. EditValue opens LineStyleDialog modally and returns either the dialog's edited
 * copy or the original value untouched.
 */
using System;

namespace LineStyleEditors
{
  internal class LineStyleEditor : System.Drawing.Design.UITypeEditor
  {
    public override System.Drawing.Design.UITypeEditorEditStyle GetEditStyle(System.ComponentModel.ITypeDescriptorContext context)
    {
      return (System.Drawing.Design.UITypeEditorEditStyle.Modal);
    }

    public override bool GetPaintValueSupported (System.ComponentModel.ITypeDescriptorContext context)
    {
      return (true);
    }

    public override void PaintValue(System.Drawing.Design.PaintValueEventArgs e)
    {
      Xceed.Chart.Standard.LineProperties lineProperties = e.Value as Xceed.Chart.Standard.LineProperties;

      // A null value, or a value of any other type, falls back to the base painting.
      if (lineProperties == null)
      {
        base.PaintValue (e);
        return;
      }
      e.Graphics.FillRectangle (System.Drawing.Brushes.White, e.Bounds);

      LineRendering.LinePainter painter = new LineRendering.LinePainter();

      painter.QuqGI3V3ym = lineProperties.Color;
      painter.S86G7bg57T = lineProperties.Factor;
      painter.fv3Gryxres = (int) lineProperties.Pattern;
      painter.pXsGcta6C1 = lineProperties.Width;
      // Draws a horizontal line through the vertical middle of the bounds, inset one pixel at each
      // end; for bounds at (0,0) sized 20x13 it runs from (1,6) to (19,6).
      painter.PfTGW3fCUD (e.Graphics, 
                         new System.Drawing.Point (e.Bounds.Left + 1, e.Bounds.Top + e.Bounds.Height / 2),
                         new System.Drawing.Point (e.Bounds.Right - 1, e.Bounds.Top + e.Bounds.Height / 2));
    }

    public override object EditValue(System.ComponentModel.ITypeDescriptorContext context, IServiceProvider provider, object value)
    {
      Xceed.Chart.Standard.LineProperties lineProperties = (Xceed.Chart.Standard.LineProperties) value;

      LineStyleDialogs.LineStyleDialog dialog = new LineStyleDialogs.LineStyleDialog();

      dialog.EditedProperties = lineProperties;
      dialog.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
      // Closing the window without pressing a button also yields Cancel. Any other result returns
      // the dialog's clone, so the caller receives a new object rather than a modified original.
      if (dialog.ShowDialog() == System.Windows.Forms.DialogResult.Cancel)
      {
        return value;
      }
      return dialog.EditedProperties;
    }
  }
}
