/*
 * Lets a property grid edit a LegendCollection in a modal LegendCollectionForm dialog. It returns
 * the dialog's output collection when the edit is accepted and the original value when it is
 * cancelled.
 */
namespace LegendCollectionEditors
{
  using System;
  using System.Drawing.Design;
  using System.ComponentModel;
  using System.Windows.Forms;

  using Xceed.Chart.Core;
  using LegendCollectionForms;

  [EditorBrowsable(EditorBrowsableState.Never)]
  internal class LegendCollectionEditor : UITypeEditor
  {
    public LegendCollectionEditor()
      : base()
    {
    }

    public override UITypeEditorEditStyle GetEditStyle(ITypeDescriptorContext context)
    {
      return UITypeEditorEditStyle.Modal;
    }

    public override object EditValue(ITypeDescriptorContext context, IServiceProvider provider, object value)
    {
      LegendCollectionForm frmEditor = new LegendCollectionForm(true);

      // The cast throws if the grid passes something other than a LegendCollection; a null value
      // passes the cast.
      frmEditor.m_CollectionIn = (LegendCollection)value;

      // Only Cancel keeps the original value; any other result returns m_CollectionOut.
      if (frmEditor.ShowDialog() == DialogResult.Cancel)
        return value;

      return frmEditor.m_CollectionOut;
    }
  }
}
