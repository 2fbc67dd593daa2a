using System;
using System.ComponentModel;
using System.Drawing.Design;
using System.Security.Permissions;
using System.Windows.Forms;

namespace Xceed.Chart.Utilities
{
  [ EditorBrowsable( EditorBrowsableState.Never ) /* DevDoc: This class is normally used indirectly */ ]
  public class ObjectEditor : UITypeEditor
  {
    public ObjectEditor() : base()
    {
    }

    [PermissionSet( SecurityAction.LinkDemand, Name = "FullTrust" )]
    public override UITypeEditorEditStyle GetEditStyle( ITypeDescriptorContext context )
    {
      // let designer host decide how to edit it
      return UITypeEditorEditStyle.Modal;
    }

    /// <summary>
    /// Works on a clone: Cancel returns the original object unchanged, and OK returns the dialog's
    /// output copy.
    /// </summary>
    [PermissionSet( SecurityAction.LinkDemand, Name = "FullTrust" )]
    public override object EditValue( ITypeDescriptorContext context, IServiceProvider provider, object inObj )
    {
      // Go through C# load up external form to do edit
      ObjectForm f = new ObjectForm( true );

      f.m_ObjectIn = inObj;  // publish input object pointer

      DialogResult r = f.ShowDialog();

      // The output copy is read after Dispose; it is a plain field, so disposing the form does not
      // clear it.
      f.Dispose();

      if( r == DialogResult.Cancel )
        return inObj;

      return f.m_ObjectOut;  // value set only when dialog exits with "OK"
    }
  }
}
