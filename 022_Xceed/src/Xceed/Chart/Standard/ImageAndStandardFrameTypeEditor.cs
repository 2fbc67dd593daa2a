/*
 * Lets the designer edit a frame value in a modal dialog that hosts
 * ImageAndStandardFramePropertiesUC.
 */
namespace Xceed.Chart.Standard
{
  using System.ComponentModel;
  using System.Windows.Forms;
  using System.Drawing.Design;
  using System.Security.Permissions;
  using Xceed.Chart.Utilities;

  [global::System.ComponentModel.EditorBrowsable(global::System.ComponentModel.EditorBrowsableState.Never)]
  public class ImageAndStandardFrameTypeEditor : UITypeEditor
  {
    public ImageAndStandardFrameTypeEditor()
    {
    }

    [PermissionSet(SecurityAction.LinkDemand, Name="FullTrust")]
    public override UITypeEditorEditStyle GetEditStyle( ITypeDescriptorContext context )
    {
      // Modal makes the property grid show an ellipsis button, and that button calls EditValue.
      return UITypeEditorEditStyle.Modal;
    }

    [PermissionSet(SecurityAction.LinkDemand, Name="FullTrust")]
    public override object EditValue( ITypeDescriptorContext context, global::System.IServiceProvider provider, object inObj )
    {
      ObjectForm objectForm = new ObjectForm( true );
      objectForm.SetUserControl(new ImageAndStandardFramePropertiesUC());
      objectForm.m_ObjectIn = inObj;
      DialogResult dialogResult = objectForm.ShowDialog();
      objectForm.Dispose();
      // Only Cancel returns the input unchanged; any other dialog result returns whatever the form
      // left in m_ObjectOut.
      if (dialogResult == DialogResult.Cancel)
        return inObj;
      else
        return objectForm.m_ObjectOut;
    }
  }
}
