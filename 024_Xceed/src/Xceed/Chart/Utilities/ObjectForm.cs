/*
 * Edits a copy of an object in a dialog or an embedded form. A caller sets m_ObjectIn, and
 * optionally m_ExplicitParent or a user control, before UpdateFromInObject clones the object into
 * m_Object. The copy is then shown either in the object's own user control or in a PropertyGrid.
 * OK calls UpdateOutObject, which puts a second clone into m_ObjectOut. A top-level form loads
 * automatically, while an embedded one must call UpdateFromInObject itself. Both the input object
 * and the working object are cast to ICloneable.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace Xceed.Chart.Utilities
{
  [System.ComponentModel.ToolboxItem( false )]
  [EditorBrowsable( EditorBrowsableState.Never ) /* DevDoc: This form is supposed to be a private form */]
  public class ObjectForm : Form
  {
    public object m_ObjectIn;
    public object m_Object;

    public object m_ObjectOut;
    public IRebindableParent m_ExplicitParent;

    private bool m_bTopLevel = false;
    public UserControlBase m_UserControl;
    private PropertyGrid propertyGrid;
    private GroupBox groupBoxOKCancel;
    private Button buttonOK;
    private Button buttonCancel;
    private Panel ucDockPanel;
    private Splitter splitterTopBottom;
    private Panel groupBoxBottom;

    private System.ComponentModel.Container components = null;

    // This is constructed by .NET when edit dialog appears
    public ObjectForm( bool bTopLevel )
    {
      this.SetTopLevel( bTopLevel );

      m_bTopLevel = bTopLevel;

      InitializeComponent();

      // set some defaults
      m_ObjectIn = null;
      m_Object = null;

      m_ObjectOut = null;
      m_ExplicitParent = null;

      this.Text = "";
    }

    protected override void Dispose( bool disposing )
    {
      if( disposing )
      {
        if( components != null ) components.Dispose();

        if( m_UserControl != null ) m_UserControl.Dispose();
      }
      base.Dispose( disposing );
    }

    private void InitializeComponent()
    {
      System.Resources.ResourceManager resources = new System.Resources.ResourceManager( typeof( ObjectForm ) );
      this.groupBoxOKCancel = new System.Windows.Forms.GroupBox();
      this.buttonOK = new System.Windows.Forms.Button();
      this.buttonCancel = new System.Windows.Forms.Button();
      this.ucDockPanel = new System.Windows.Forms.Panel();
      this.groupBoxBottom = new System.Windows.Forms.Panel();
      this.splitterTopBottom = new System.Windows.Forms.Splitter();
      this.groupBoxBottom.SuspendLayout();
      this.SuspendLayout();
      // 
      // groupBoxOKCancel
      // 
      this.groupBoxOKCancel.Anchor = ( ( System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left )
| System.Windows.Forms.AnchorStyles.Right );
      this.groupBoxOKCancel.Location = new System.Drawing.Point( 7, 7 );
      this.groupBoxOKCancel.Name = "groupBoxOKCancel";
      this.groupBoxOKCancel.Size = new System.Drawing.Size( 447, 3 );
      this.groupBoxOKCancel.TabIndex = 28;
      this.groupBoxOKCancel.TabStop = false;
      this.groupBoxOKCancel.Text = "Do you wish to accept changes?";
      // 
      // buttonOK
      // 
      this.buttonOK.Anchor = ( System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right );
      this.buttonOK.DialogResult = System.Windows.Forms.DialogResult.OK;
      this.buttonOK.Location = new System.Drawing.Point( 297, 19 );
      this.buttonOK.Name = "buttonOK";
      this.buttonOK.TabIndex = 26;
      this.buttonOK.Text = "OK";
      this.buttonOK.Click += new System.EventHandler( this.buttonOK_Click );
      // 
      // buttonCancel
      // 
      this.buttonCancel.Anchor = ( System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right );
      this.buttonCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
      this.buttonCancel.Location = new System.Drawing.Point( 379, 19 );
      this.buttonCancel.Name = "buttonCancel";
      this.buttonCancel.TabIndex = 27;
      this.buttonCancel.Text = "Cancel";
      // 
      // ucDockPanel
      // 
      this.ucDockPanel.Dock = System.Windows.Forms.DockStyle.Fill;
      this.ucDockPanel.Location = new System.Drawing.Point( 0, 0 );
      this.ucDockPanel.Name = "ucDockPanel";
      this.ucDockPanel.Size = new System.Drawing.Size( 462, 297 );
      this.ucDockPanel.TabIndex = 29;
      // 
      // groupBoxBottom
      // 
      this.groupBoxBottom.Controls.Add( this.buttonOK );
      this.groupBoxBottom.Controls.Add( this.buttonCancel );
      this.groupBoxBottom.Controls.Add( this.groupBoxOKCancel );
      this.groupBoxBottom.Dock = System.Windows.Forms.DockStyle.Bottom;
      this.groupBoxBottom.Location = new System.Drawing.Point( 0, 298 );
      this.groupBoxBottom.Name = "groupBoxBottom";
      this.groupBoxBottom.Size = new System.Drawing.Size( 462, 49 );
      this.groupBoxBottom.TabIndex = 30;
      // 
      // splitterTopBottom
      // 
      this.splitterTopBottom.Dock = System.Windows.Forms.DockStyle.Bottom;
      this.splitterTopBottom.Enabled = false;
      this.splitterTopBottom.Location = new System.Drawing.Point( 0, 297 );
      this.splitterTopBottom.Name = "splitterTopBottom";
      this.splitterTopBottom.Size = new System.Drawing.Size( 462, 1 );
      this.splitterTopBottom.TabIndex = 31;
      this.splitterTopBottom.TabStop = false;
      // 
      // ObjectForm
      // 
      this.AutoScaleBaseSize = new System.Drawing.Size( 5, 13 );
      this.ClientSize = new System.Drawing.Size( 462, 347 );
      this.Controls.Add( this.ucDockPanel );
      this.Controls.Add( this.splitterTopBottom );
      this.Controls.Add( this.groupBoxBottom );
      this.Icon = ( (System.Drawing.Icon)( resources.GetObject( "$this.Icon" ) ) );
      this.MaximizeBox = false;
      this.MinimizeBox = false;
      this.Name = "ObjectForm";
      this.ShowInTaskbar = false;
      this.Text = "Edit property";
      this.Load += new System.EventHandler( this.ObjectForm_Load );
      this.groupBoxBottom.ResumeLayout( false );
      this.ResumeLayout( false );
    }

    /// <summary>
    /// A control set here before UpdateFromInObject is reused there instead of building a new
    /// editor.
    /// </summary>
    public void SetUserControl( UserControlBase userControl )
    {
      m_UserControl = userControl;
      m_UserControl.Dock = System.Windows.Forms.DockStyle.Fill;
      ucDockPanel.Controls.Add( m_UserControl );
    }

    public void UpdateFromInObject()
    {
      if( !m_bTopLevel )
      {
        groupBoxBottom.Enabled = false;
        groupBoxBottom.Visible = false;
        // An embedded form hides the OK/Cancel panel and gives it zero size, so the editor fills
        // the whole form.
        groupBoxBottom.Size = new System.Drawing.Size( 0, 0 );
      }

      if( m_ObjectIn == null )
        return;

      // Clone object to avoid accidental modifications
      m_Object = ( (ICloneable)( m_ObjectIn ) ).Clone();

      // Only the clone gets its back pointers moved to the explicit parent. m_ObjectIn is left
      // untouched.
      if( m_ExplicitParent != null && m_Object is IRebindable )
        ( m_Object as IRebindable ).UpdateBackpointers( m_ExplicitParent );

      // Find supported object editor control of retvert to PropertyGrid
      string strTitle = this.Text;

      // If we already had a user control we'll reuse it
      if( m_UserControl != null )
      {
        // Just update the user control
        m_UserControl.UpdateFromObject( m_Object );

        // Set the caption
        strTitle = m_UserControl.GetCaption();
      }
      else
      {
        // We have to clear the control
        ucDockPanel.Controls.Clear();

        // An object that supplies its own control uses it. Any other object is edited in place by
        // a PropertyGrid bound to m_Object.
        if( m_Object is IUserControlSupport )
        {
          m_UserControl = ( (IUserControlSupport)m_Object ).GetUserControl();
          m_UserControl.Dock = System.Windows.Forms.DockStyle.Fill;
          ucDockPanel.Controls.Add( m_UserControl );

          // Update the object
          m_UserControl.UpdateFromObject( m_Object );

          // Set the caption
          strTitle = m_UserControl.GetCaption();
        }
        else
        {
          propertyGrid = new System.Windows.Forms.PropertyGrid();
          propertyGrid.Dock = System.Windows.Forms.DockStyle.Fill;
          propertyGrid.SelectedObject = m_Object;
          ucDockPanel.Controls.Add( propertyGrid );
          propertyGrid.Refresh();
        }

        // The constructor leaves Text empty, so without a caption a Font object, for example, gets
        // the title "System.Drawing.Font Editor". A reused user control skips this fallback.
        if( strTitle.Length == 0 )
        {
          strTitle = m_Object.GetType().ToString() + " Editor";
        }
      }

      this.Text = strTitle;
    }

    public void UpdateOutObject()
    {
      if( m_Object == null )
        return;

      // NOTE: We don't need to do anything for the generic property grid
      // because it automatically updates "this.m_Object"
      if( m_UserControl != null )
      {
        // The control writes the edits back by reference and may replace m_Object.
        m_UserControl.UpdateObject( ref m_Object );
      }

      // A fresh clone is handed out, so later edits to the working copy do not reach the result.
      m_ObjectOut = ( (ICloneable)( m_Object ) ).Clone();
    }

    private void ObjectForm_Load( object sender, System.EventArgs e )
    {
      // Only a top-level form fills itself on load. Embedded forms wait for their host to call
      // UpdateFromInObject.
      if( m_bTopLevel )
        UpdateFromInObject();
    }

    private void buttonOK_Click( object sender, System.EventArgs e )
    {
      UpdateOutObject();
    }
  }
}
