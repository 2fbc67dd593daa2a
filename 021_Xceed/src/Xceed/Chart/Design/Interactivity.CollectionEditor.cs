/*
 * Property grid editor that edits an InteractivityOperationsCollection value through a modal
 * InteractivityOperationsCollectionForm.
 */
using System;
using System.ComponentModel;
using System.Drawing.Design;
using Xceed.Chart.Standard;
using Xceed.Chart.GraphicsCore;
using Xceed.Chart.Core;

namespace Xceed.Chart.Design
{
  internal class InteractivityOperationsEditor : UITypeEditor
  {
    public InteractivityOperationsEditor()
    {
    }//InteractivityOperationsEditor()

    public override UITypeEditorEditStyle GetEditStyle( ITypeDescriptorContext context )
    {
      return UITypeEditorEditStyle.Modal;
    }//GetEditStyle()

    /// <summary>
    /// The incoming value is cast before the dialog opens, so a non-null value of another type
    /// throws InvalidCastException. Cancelling returns the original value unchanged; otherwise the
    /// form's output collection replaces it.
    /// </summary>
    public override object EditValue( ITypeDescriptorContext context,
                                      IServiceProvider provider,
                                      object value )
    {
      InteractivityOperationsCollectionForm form = 
        new InteractivityOperationsCollectionForm( true );

      form.m_CollectionIn = (InteractivityOperationsCollection)value;

      if( form.ShowDialog() == System.Windows.Forms.DialogResult.Cancel )
        return value;

      return form.m_CollectionOut;
    }//EditValue()
  }//InteractivityOperationsEditor
}//Xceed.Chart.Design
