/*
 * Shows a property grid beside a preview, for editing either a standard frame or an image frame.
 * UpdateFromObject puts a clone of the incoming frame into the preview's background and gives that
 * same clone to the grid. Grid edits therefore change the preview's copy directly, and
 * PropertyValueChanged only has to refresh. UpdateObject then returns a further clone of the frame
 * that the current frame type selects.
 */
namespace Xceed.Chart.Standard
{
  using System.Windows.Forms;
  using Xceed.Chart.GraphicsCore;
  using Xceed.Chart.UIControls;
  using Xceed.Chart.Utilities;
  using Native.Patching;

  [global::System.ComponentModel.EditorBrowsable(global::System.ComponentModel.EditorBrowsableState.Never)]
  public class ImageAndStandardFramePropertiesUC : UserControlBase
  {
    private System.Windows.Forms.Panel panelRight;
    private System.Windows.Forms.GroupBox groupPreview;
    public Preview m_Preview;
    private System.Windows.Forms.PropertyGrid propertyGrid;
    private System.ComponentModel.Container components;

    public ImageAndStandardFramePropertiesUC()
    {
      this.InitializeComponent();
      // The preview gets its device here, but InitDevice runs only later, in the Load handler.
      this.m_Preview.SetDevice(new Xceed.Chart.Graphics2D.PreviewSceneGDI());
    }

    protected override void Dispose( bool disposing )
    {
      if( disposing )
      {
        if (this.components != null)
          this.components.Dispose();
        this.m_Preview.Dispose();
      }
      base.Dispose( disposing );
    }

    public override string GetCaption()
    {
      // None, or any other frame type, gives an empty caption.
      switch (this.m_Preview.m_Background.m_FrameType)
      {
        case FrameType.Image :
          return NativeLoader.DecryptString( 14744 );
        case FrameType.Standard :
          return NativeLoader.DecryptString( 14784 );
        default :
          return "";
      }
    }

    public override void UpdateObject(ref object obj)
    {
      // Any type other than Image, including None, returns a clone of the standard frame, or null
      // when there is no standard frame, as after a null input.
      if (this.m_Preview.m_Background.m_FrameType == FrameType.Image)
        obj = this.m_Preview.m_Background.m_ImageFrame.Clone();
      else if (this.m_Preview.m_Background.m_StandardFrame == null)
        obj = null;
      else
        obj = this.m_Preview.m_Background.m_StandardFrame.Clone();
    }

    public override void UpdateFromObject( object obj )
    {
      if (obj == null)
      {
        this.m_Preview.m_Background.m_FrameType = FrameType.None;
        this.m_Preview.m_Background.m_StandardFrame = null;
        this.m_Preview.m_Background.m_ImageFrame = null;
        this.propertyGrid.SelectedObject = null;
      }
      else if (obj is StandardFrame)
      {
        // The clone leaves the caller's frame untouched while the grid edits this copy.
        StandardFrame standardFrame = (StandardFrame)((StandardFrame)obj).Clone();
        this.m_Preview.m_Background.m_StandardFrame = standardFrame;
        this.m_Preview.m_Background.m_FrameType = FrameType.Standard;
        this.propertyGrid.SelectedObject = standardFrame;
      }
      else if (obj is ImageFrame)
      {
        ImageFrame imageFrame = (ImageFrame)((ImageFrame)obj).Clone();
        this.m_Preview.m_Background.m_ImageFrame = imageFrame;
        this.m_Preview.m_Background.m_FrameType = FrameType.Image;
        this.propertyGrid.SelectedObject = imageFrame;
      }
      // The refresh runs for every input, including one of an unrecognised type, which changes
      // nothing else.
      this.m_Preview.RefreshPreview();
    }

    /// <summary>
    /// The grid is added before the right panel. WinForms docks from the back of the z-order, so
    /// the right-docked panel takes its 199-pixel strip first and the Fill grid takes the remaining
    /// 274 of the 473 pixels.
    /// </summary>
    private void InitializeComponent()
    {
      this.panelRight = new Panel();
      this.groupPreview = new GroupBox();
      this.m_Preview = new Preview();
      this.propertyGrid = new PropertyGrid();
      this.panelRight.SuspendLayout();
      this.groupPreview.SuspendLayout();
      this.SuspendLayout();
      this.panelRight.Controls.Add(( Control )this.groupPreview);
      this.panelRight.Dock = DockStyle.Right;
      this.panelRight.Location = new global::System.Drawing.Point( 274, 0 );
      this.panelRight.Name = NativeLoader.DecryptString( 14830 );
      this.panelRight.Size = new global::System.Drawing.Size( 199, 376 );
      this.panelRight.TabIndex = 16;
      this.groupPreview.Controls.Add(( Control )this.m_Preview);
      this.groupPreview.Location = new global::System.Drawing.Point( 8, 8 );
      this.groupPreview.Name = NativeLoader.DecryptString( 14846 );
      this.groupPreview.Size = new global::System.Drawing.Size( 184, 186 );
      this.groupPreview.TabIndex = 9;
      this.groupPreview.TabStop = false;
      this.groupPreview.Text = NativeLoader.DecryptString( 14868 );
      this.m_Preview.Location = new global::System.Drawing.Point( 9, 17 );
      this.m_Preview.Name = NativeLoader.DecryptString( 14886 );
      this.m_Preview.Size = new global::System.Drawing.Size( 165, 153 );
      this.m_Preview.TabIndex = 9;
      this.m_Preview.TabStop = false;
      this.propertyGrid.CommandsVisibleIfAvailable = true;
      this.propertyGrid.Cursor = Cursors.HSplit;
      this.propertyGrid.Dock = DockStyle.Fill;
      this.propertyGrid.LargeButtons = false;
      this.propertyGrid.LineColor = global::System.Drawing.SystemColors.ScrollBar;
      this.propertyGrid.Location = new global::System.Drawing.Point( 0, 0 );
      this.propertyGrid.Name = NativeLoader.DecryptString( 14908 );
      this.propertyGrid.Size = new global::System.Drawing.Size( 274, 376 );
      this.propertyGrid.TabIndex = 17;
      this.propertyGrid.Text = NativeLoader.DecryptString( 14936 );
      this.propertyGrid.ViewBackColor = global::System.Drawing.SystemColors.Window;
      this.propertyGrid.ViewForeColor = global::System.Drawing.SystemColors.WindowText;
      this.propertyGrid.PropertyValueChanged += new PropertyValueChangedEventHandler( this.PropertyGrid_PropertyValueChanged );
      this.Controls.Add(( Control )this.propertyGrid);
      this.Controls.Add(( Control )this.panelRight);
      this.Name = NativeLoader.DecryptString( 14964 );
      this.Size = new global::System.Drawing.Size( 473, 376 );
      this.Load += new global::System.EventHandler( this.ImageAndStandardFramePropertiesUC_Load );
      this.panelRight.ResumeLayout( false );
      this.groupPreview.ResumeLayout( false );
      this.ResumeLayout( false );
    }

    private void PropertyGrid_PropertyValueChanged( object sender, PropertyValueChangedEventArgs e )
    {
      this.m_Preview.RefreshPreview();
    }

    private void ImageAndStandardFramePropertiesUC_Load( object sender, global::System.EventArgs a )
    {
      this.m_Preview.InitDevice();
    }
  }
}
