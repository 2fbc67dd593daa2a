/*
 * Lets a user choose the chart background's frame from a list box and, for image frames, a frame
 * colour, then writes that choice to a chart control. SetChartControl must supply the chart before
 * any selection reaches UpdateChartFromPage. Both selection changes and colour clicks go through
 * UpdateChartFromPage, which refreshes the chart only when autoRefresh is set. The updating flag
 * stops the selection handler while the panel sets its own defaults.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using System.ComponentModel;
using System.Data;

namespace PageFrameStyling {
[System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.AutoDual)]
[System.ComponentModel.ToolboxItem(false)] internal class FrameStylePanel :
 System.Windows.Forms.UserControl, ChartBinding.IChartPanel {

    // Méthodes

    [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
public FrameStylePanel() {
ChartBootstrap.Bootstrapper.Initialize();
this.InitializeComponent();
// The updating flag keeps the SelectedIndexChanged raised by the next line from writing to a chart
// control that has not been supplied yet.
this.updating = true;
this.frameStyleListBox.SelectedIndex = 2;
this.frameColor = System.Drawing.Color.White;
this.updating = false;
return;
}


     [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
protected override void Dispose(bool disposing) {
if (disposing)
if (this.components != null)
{
this.components.Dispose();
}

base.Dispose(disposing);
return;
}


     [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
private void InitializeComponent() {
this.frameStyleListBox = new System.Windows.Forms.ListBox();
this.colorButton = new System.Windows.Forms.Button();
this.colorDialog = new System.Windows.Forms.ColorDialog();
this.frameStyleLabel = new System.Windows.Forms.Label();
this.SuspendLayout();
System.Windows.Forms.ListBox.ObjectCollection items = this.frameStyleListBox.Items;
System.Object[] entries = new System.Object[17];
entries[0] = Resources2.StringTable.GetString(13160);
entries[1] = Resources2.StringTable.GetString(13172);
entries[2] = Resources2.StringTable.GetString(13200);
entries[3] = Resources2.StringTable.GetString(13216);
entries[4] = Resources2.StringTable.GetString(13232);
entries[5] = Resources2.StringTable.GetString(13262);
entries[6] = Resources2.StringTable.GetString(13292);
entries[7] = Resources2.StringTable.GetString(13336);
entries[8] = Resources2.StringTable.GetString(13378);
entries[9] = Resources2.StringTable.GetString(13422);
entries[10] = Resources2.StringTable.GetString(13468);
entries[11] = Resources2.StringTable.GetString(13526);
entries[12] = Resources2.StringTable.GetString(13580);
entries[13] = Resources2.StringTable.GetString(13620);
entries[14] = Resources2.StringTable.GetString(13662);
entries[15] = Resources2.StringTable.GetString(13718);
entries[16] = Resources2.StringTable.GetString(13766);
items.AddRange(entries);
this.frameStyleListBox.Location = new System.Drawing.Point(7, 23);
this.frameStyleListBox.Name = Resources2.StringTable.GetString(13816);
this.frameStyleListBox.Size = new System.Drawing.Size(180, 238);
this.frameStyleListBox.TabIndex = 0;
this.frameStyleListBox.SelectedIndexChanged += new System.EventHandler(this.FrameStyleListBox_SelectedIndexChanged);
this.colorButton.Location = new System.Drawing.Point(197, 23);
this.colorButton.Name = Resources2.StringTable.GetString(13846);
this.colorButton.Size = new System.Drawing.Size(107, 26);
this.colorButton.TabIndex = 1;
this.colorButton.Text = Resources2.StringTable.GetString(13880);
this.colorButton.Click += new System.EventHandler(this.ColorButton_Click);
this.frameStyleLabel.Location = new System.Drawing.Point(6, 6);
this.frameStyleLabel.Name = Resources2.StringTable.GetString(13912);
this.frameStyleLabel.Size = new System.Drawing.Size(207, 15);
this.frameStyleLabel.TabIndex = 2;
this.frameStyleLabel.Text = Resources2.StringTable.GetString(13928);
this.Controls.Add(this.frameStyleLabel);
this.Controls.Add(this.colorButton);
this.Controls.Add(this.frameStyleListBox);
this.Name = Resources2.StringTable.GetString(13980);
this.Size = new System.Drawing.Size(350, 340);
this.ResumeLayout(false);
return;
}


     [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
public void SetChartControl(Xceed.Chart.Core.ChartControlBase chartControl, bool autoRefresh) {
this.chartControl = chartControl;
this.autoRefresh = autoRefresh;
return;
}


     [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
public void UpdateChartFromPage() {
// The list index picks the frame kind: 0 means no frame, 1 to 5 cast directly to a standard frame
// value, and 6 onward map to image frames.
if (this.frameStyleListBox.SelectedIndex == 0)
{
this.chartControl.Background.FrameType = Xceed.Chart.GraphicsCore.FrameType.None;
}
else if (this.frameStyleListBox.SelectedIndex < FirstImageFrameIndex)
{
Xceed.Chart.Standard.PredefinedStandardFrame standardFrame = (Xceed.Chart.Standard.PredefinedStandardFrame)this.frameStyleListBox.SelectedIndex;
this.chartControl.Background.StandardFrame.SetPredefinedFrameStyle(standardFrame);
this.chartControl.Background.FrameType = Xceed.Chart.GraphicsCore.FrameType.Standard;
}
else
{
// The index is shifted by FirstImageFrameIndex, so list index 8 gives image frame value 2.
System.Int32 imageFrameIndex = this.frameStyleListBox.SelectedIndex - FirstImageFrameIndex;
Xceed.Chart.Standard.PredefinedImageFrame imageFrame = (Xceed.Chart.Standard.PredefinedImageFrame)imageFrameIndex;
this.chartControl.Background.ImageFrame.SetPredefinedFrameStyle(imageFrame);
// Only image frames use frameColor, as their solid fill.
this.chartControl.Background.ImageFrame.FillEffect.SetSolidColor(this.frameColor);
this.chartControl.Background.FrameType = Xceed.Chart.GraphicsCore.FrameType.Image;
}

if (this.autoRefresh)
{
this.chartControl.Refresh();
}

return;
}


     [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
public void UpdatePageFromChart() {
this.updating = true;
// Resets the list to index 1 and the colour to white without reading the chart, and updating keeps
// this from writing back.
this.frameStyleListBox.SelectedIndex = 1;
this.frameColor = System.Drawing.Color.White;
this.updating = false;
return;
}


     [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
private void FrameStyleListBox_SelectedIndexChanged(System.Object sender, System.EventArgs e) {
// This runs even while updating, so the button stays enabled only for image frames when the code
// sets the selection.
if (this.frameStyleListBox.SelectedIndex < FirstImageFrameIndex)
{
this.colorButton.Enabled = false;
} else
{
this.colorButton.Enabled = true;
}

if (this.updating)
{
return;
}

this.UpdateChartFromPage();
return;
}


     [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
private void ColorButton_Click(System.Object sender, System.EventArgs e) {
// Seeding the dialog makes it open on the current colour, and the chart is updated after it
// closes.
this.colorDialog.Color = this.frameColor;
this.colorDialog.ShowDialog();
this.frameColor = this.colorDialog.Color;
this.UpdateChartFromPage();
return;
}


   
    
        // Champs

        private const int FirstImageFrameIndex = 6;
        /// <summary>
        /// UpdateChartFromPage uses this without a null check.
        /// </summary>
        private Xceed.Chart.Core.ChartControlBase chartControl;
        private System.Drawing.Color frameColor;
        private bool autoRefresh;
        private bool updating;
        private System.Windows.Forms.ListBox frameStyleListBox;
        private System.Windows.Forms.Button colorButton;
        private System.Windows.Forms.ColorDialog colorDialog;
        private System.Windows.Forms.Label frameStyleLabel;
        private System.ComponentModel.Container components;
    }
}
