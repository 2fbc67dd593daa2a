/*
 * Gives the property grid a modal editor for an AxisStripeCollection: EditValue opens an
 * AxisStripeCollectionForm on the current collection and returns either the form's output
 * collection or the untouched original value.
 */
using System;
using System.ComponentModel;
using System.Drawing.Design;
using System.Windows.Forms;

using Xceed.Chart.Core;
using Xceed.Chart.Standard;

using CollectionForms;

namespace CollectionEditing
{
  [EditorBrowsable(EditorBrowsableState.Never)]
  internal class AxisStripeCollectionEditor : System.Drawing.Design.UITypeEditor
	{
    public AxisStripeCollectionEditor() : base()
    {
    }

    public override UITypeEditorEditStyle GetEditStyle(ITypeDescriptorContext context)
    {
      return System.Drawing.Design.UITypeEditorEditStyle.Modal;
    }

    public override object EditValue(ITypeDescriptorContext context, IServiceProvider provider, object value)
    {
      AxisStripeCollectionForm collectionForm = new AxisStripeCollectionForm(true); 
      collectionForm.m_CollectionIn = (AxisStripeCollection)value;
      // Cancel hands back the very object that came in, so the property is unchanged; any other
      // dialog result replaces it with m_CollectionOut.
      if (collectionForm.ShowDialog() == DialogResult.Cancel)
        return value;

      return collectionForm.m_CollectionOut;
    }
	}
}
