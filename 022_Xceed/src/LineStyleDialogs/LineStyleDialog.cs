/*
 * Modal dialog for editing a LineProperties value. The EditedProperties setter stores a clone and
 * hands it to the style picker. Each change event from that picker copies the clone's color,
 * width, pattern and factor into a disabled sample picker, which shows the preview. OK and Cancel
 * only set DialogResult and close the form, and the caller reads EditedProperties afterwards.
 */
using System;
using System.Windows.Forms;

using Xceed.Chart.Standard;

namespace LineStyleDialogs
{
  internal class LineStyleDialog : Form
  {
    private Button okButton;
    private Button cancelButton;
    private LinePickers.LinePropertiesPicker samplePicker;
    private System.Windows.Forms.Label sampleLabel;
    private PaYpBgHyWaxahGTyLDH.LineStylePicker lineStylePicker;
    private LineProperties lineProperties;
    private System.ComponentModel.Container components;

    public LineStyleDialog ()
    {
      InitializeComponent();

      lineProperties = new LineProperties();
    }

    public LineProperties EditedProperties
    {
      get
      {
        return ( this.lineProperties );
      }
      set
      {
        // Cloning confines edits to the dialog's own copy, so a cancelled dialog leaves the
        // caller's object unchanged.
        this.lineProperties = (LineProperties)( value.Clone() );
        this.lineStylePicker.ACumEtlB3Y = this.lineProperties;
      }
    }

    protected override void Dispose( bool disposing )
    {
      if ( disposing && this.components != null )
      {
        this.components.Dispose();
      }
      base.Dispose(disposing);
    }


    private void InitializeComponent()
    {
      System.Resources.ResourceManager resources = new System.Resources.ResourceManager(typeof(LineStyleDialogs.LineStyleDialog));
      this.okButton = new System.Windows.Forms.Button();
      this.cancelButton = new System.Windows.Forms.Button();
      this.samplePicker = new LinePickers.LinePropertiesPicker();
      this.sampleLabel = new System.Windows.Forms.Label();
      this.lineStylePicker = new PaYpBgHyWaxahGTyLDH.LineStylePicker();
      this.SuspendLayout();
      // 
      // okButton
      // 
      this.okButton.Location = new System.Drawing.Point(127, 215);
      this.okButton.Name = "YsXG8V6I2h";
      this.okButton.TabIndex = 14;
      this.okButton.Text = "OK";
      this.okButton.Click += new System.EventHandler(this.OnOkClick);
      // 
      // cancelButton
      // 
      this.cancelButton.Location = new System.Drawing.Point(210, 215);
      this.cancelButton.Name = "EXmGt2LixT";
      this.cancelButton.TabIndex = 1;
      this.cancelButton.Text = "Cancel";
      this.cancelButton.Click += new System.EventHandler(this.OnCancelClick);
      // 
      // samplePicker
      // 
      this.samplePicker.ButtonImageType = Xceed.Chart.Standard.ButtonImageType.None;
      this.samplePicker.DrawImageBoundRect = true;
      this.samplePicker.Enabled = false;
      this.samplePicker.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
      this.samplePicker.zK69zesODb(System.Drawing.Color.Black);
      this.samplePicker.GI7GYKHTIS(1);
      this.samplePicker.iabGmB2Rsh((LineEnums.LineDashStyle) 0);
      this.samplePicker.O0vG2YUNJY(65535);
      this.samplePicker.PZPGbgCKcN(1);
      this.samplePicker.Location = new System.Drawing.Point(7, 159);
      this.samplePicker.Name = "eRnGz7DPb7";
      this.samplePicker.Size = new System.Drawing.Size(277, 46);
      this.samplePicker.TabIndex = 0;
      // 
      // sampleLabel
      // 
      this.sampleLabel.Location = new System.Drawing.Point(8, 141);
      this.sampleLabel.Name = "UtdmOTETya";
      this.sampleLabel.Size = new System.Drawing.Size(68, 15);
      this.sampleLabel.TabIndex = 11;
      this.sampleLabel.Text = "Sample Line";
      // 
      // lineStylePicker
      // 
      this.lineStylePicker.Location = new System.Drawing.Point(4, 9);
      this.lineStylePicker.Name = "G10mHWrHH9";
      this.lineStylePicker.Size = new System.Drawing.Size(288, 126);
      this.lineStylePicker.TabIndex = 13;
      this.lineStylePicker.TIxmKmJfCF += new System.EventHandler(this.OnLineStyleChanged);
      // 
      // LineStyleDialog
      // 
      this.AutoScaleBaseSize = new System.Drawing.Size(5, 13);
      this.ClientSize = new System.Drawing.Size(292, 244);
      this.Controls.Add(this.lineStylePicker);
      this.Controls.Add(this.sampleLabel);
      this.Controls.Add(this.cancelButton);
      this.Controls.Add(this.okButton);
      this.Controls.Add(this.samplePicker);
      this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
      this.Icon = ((System.Drawing.Icon) (resources.GetObject("OUNL4WHCdEYDeVtYSvs.cs!Icon")));
      this.MaximizeBox = false;
      this.MinimizeBox = false;
      this.Name = "OUNL4WHCdEYDeVtYSvs.cs";
      this.ShowInTaskbar = false;
      this.Text = "Line Style";
      this.ResumeLayout(false);
    }


    private void OnCancelClick(object sender, System.EventArgs e)
    {
      this.DialogResult = DialogResult.Cancel;
      this.Close();
    }

    /// <summary>
    /// Reads the same instance that the EditedProperties setter handed to the style picker, then
    /// invalidates the sample so it repaints with the new values.
    /// </summary>
    private void OnLineStyleChanged(object sender, EventArgs e)
    {
      this.samplePicker.zK69zesODb( this.lineProperties.Color );
      this.samplePicker.PZPGbgCKcN( this.lineProperties.Width );
      this.samplePicker.O0vG2YUNJY( (ushort) this.lineProperties.Pattern );
      this.samplePicker.GI7GYKHTIS( (ushort) this.lineProperties.Factor );
      this.samplePicker.Invalidate();
    }

    private void OnOkClick(object sender, System.EventArgs e)
    {
      this.DialogResult = DialogResult.OK;
      this.Close();
    }
  }
}
