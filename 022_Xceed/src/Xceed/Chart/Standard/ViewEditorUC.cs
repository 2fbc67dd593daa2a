/*
 * A user control for editing a chart View. A property grid fills the left side and shows the View
 * held by the preview; a right-hand panel holds the preview, an interactivity-mode list and a
 * predefined-projection list. UpdateFromObject loads a clone of the caller's View, and
 * UpdateObject returns a fresh clone, so the caller's object is never edited in place. Grid edits
 * and projection choices redraw the preview, and releasing the mouse over the preview refreshes
 * the grid. The constructor only assigns the device; it is initialised later in the Load handler
 * or in UpdatePreviewDevice.
 */
using System;
using System.Windows.Forms;
using System.ComponentModel;
using Xceed.Chart.GraphicsCore;
using System.Drawing;

namespace Xceed.Chart.Standard
{
	[ToolboxItem(false)]
	[EditorBrowsable(EditorBrowsableState.Never)]
	public class ViewEditorUC : Utilities.UserControlBase
	{
		/// <summary>
		/// Constructor
		/// </summary>
		public ViewEditorUC(GraphicsDeviceBase device)
		{
			InitializeComponent();

			// the preview will be manually refreshed.
			m_Preview.SetDevice(device);			
		}
		/// <summary>
		/// Unlike the constructor, this initialises the new device at once, because Load has
		/// already run by the time a device is swapped.
		/// </summary>
		public void UpdatePreviewDevice(GraphicsDeviceBase device)
		{
			// the preview will be manually refreshed.
			m_Preview.SetDevice(device);				
			m_Preview.InitDevice();
		}

		#region Windows Form Designer generated code

		private System.Windows.Forms.PropertyGrid m_pgrdProperties;
		private System.Windows.Forms.ComboBox m_cmbPredefinedView;
		private System.Windows.Forms.GroupBox m_grpPreview;
		public Preview m_Preview;
		private System.Windows.Forms.Panel panel1;
		private System.Windows.Forms.Label m_lblPredefinedViews;
		private System.Windows.Forms.Label label1;
		private System.Windows.Forms.ComboBox m_cmbPreviewInteractivityMode;
		
		/// <summary> 
		/// Required designer variable.
		/// </summary>
		private System.ComponentModel.Container components = null;
		/// <summary> 
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			if(disposing)
			{
				if(components != null)
				{
					components.Dispose();
				}
				m_Preview.Dispose();
			}
			base.Dispose(disposing);
		}

		#region private void InitializeComponent()
		private void InitializeComponent()
		{
			this.m_pgrdProperties = new System.Windows.Forms.PropertyGrid();
			this.m_cmbPredefinedView = new System.Windows.Forms.ComboBox();
			this.m_Preview = new Xceed.Chart.GraphicsCore.Preview();
			this.m_grpPreview = new System.Windows.Forms.GroupBox();
			this.m_cmbPreviewInteractivityMode = new System.Windows.Forms.ComboBox();
			this.label1 = new System.Windows.Forms.Label();
			this.panel1 = new System.Windows.Forms.Panel();
			this.m_lblPredefinedViews = new System.Windows.Forms.Label();
			this.m_grpPreview.SuspendLayout();
			this.panel1.SuspendLayout();
			this.SuspendLayout();
			// 
			// m_pgrdProperties
			// 
			this.m_pgrdProperties.CommandsVisibleIfAvailable = true;
			this.m_pgrdProperties.Dock = System.Windows.Forms.DockStyle.Fill;
			this.m_pgrdProperties.LargeButtons = false;
			this.m_pgrdProperties.LineColor = System.Drawing.SystemColors.ScrollBar;
			this.m_pgrdProperties.Name = "m_pgrdProperties";
			this.m_pgrdProperties.Size = new System.Drawing.Size(271, 376);
			this.m_pgrdProperties.TabIndex = 6;
			this.m_pgrdProperties.Text = "propertyGrid1";
			this.m_pgrdProperties.ViewBackColor = System.Drawing.SystemColors.Window;
			this.m_pgrdProperties.ViewForeColor = System.Drawing.SystemColors.WindowText;
			this.m_pgrdProperties.PropertyValueChanged += new System.Windows.Forms.PropertyValueChangedEventHandler(this.propertyGrid1_PropertyValueChanged);
			// 
			// m_cmbPredefinedView
			// 
			this.m_cmbPredefinedView.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			this.m_cmbPredefinedView.ItemHeight = 13;
			this.m_cmbPredefinedView.Items.AddRange(new object[] {
																	 "Isometric Top Right",
																	 "Isometric Bottom Right",
																	 "Isometric Bottom Left",
																	 "Isometric Top Left",
																	 "Top",
																	 "Bottom",
																	 "Left",
																	 "Right",
																	 "Front",
																	 "Back",
																	 "OpenGL",
																	 "2D",
																	 "Service (Top Right)",
																	 "Id Chart",
																	 "Axis2D",
																	 "Axis3D"});
			this.m_cmbPredefinedView.Location = new System.Drawing.Point(17, 272);
			this.m_cmbPredefinedView.Name = "m_cmbPredefinedView";
			this.m_cmbPredefinedView.Size = new System.Drawing.Size(167, 21);
			this.m_cmbPredefinedView.TabIndex = 0;
			this.m_cmbPredefinedView.SelectedIndexChanged += new System.EventHandler(this.predefinedView_SelectedIndexChanged);
			// 
			// m_Preview
			// 
			this.m_Preview.Location = new System.Drawing.Point(17, 27);
			this.m_Preview.Name = "m_Preview";
			this.m_Preview.Size = new System.Drawing.Size(165, 153);
			this.m_Preview.TabIndex = 8;
			this.m_Preview.TabStop = false;
			// 
			// m_grpPreview
			// 
			this.m_grpPreview.Controls.AddRange(new System.Windows.Forms.Control[] {
																					   this.m_cmbPreviewInteractivityMode,
																					   this.label1});
			this.m_grpPreview.Location = new System.Drawing.Point(8, 8);
			this.m_grpPreview.Name = "m_grpPreview";
			this.m_grpPreview.Size = new System.Drawing.Size(184, 235);
			this.m_grpPreview.TabIndex = 9;
			this.m_grpPreview.TabStop = false;
			this.m_grpPreview.Text = "Preview";
			// 
			// m_cmbPreviewInteractivityMode
			// 
			this.m_cmbPreviewInteractivityMode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			this.m_cmbPreviewInteractivityMode.Items.AddRange(new object[] {
																			   "Move",
																			   "Zoom",
																			   "Rotate"});
			this.m_cmbPreviewInteractivityMode.Location = new System.Drawing.Point(8, 200);
			this.m_cmbPreviewInteractivityMode.Name = "m_cmbPreviewInteractivityMode";
			this.m_cmbPreviewInteractivityMode.Size = new System.Drawing.Size(167, 21);
			this.m_cmbPreviewInteractivityMode.TabIndex = 1;
			this.m_cmbPreviewInteractivityMode.SelectedIndexChanged += new System.EventHandler(this.m_cmbPreviewInteractivityMode_SelectedIndexChanged);
			// 
			// label1
			// 
			this.label1.Location = new System.Drawing.Point(7, 179);
			this.label1.Name = "label1";
			this.label1.Size = new System.Drawing.Size(96, 15);
			this.label1.TabIndex = 0;
			this.label1.Text = "Interactivity Mode :";
			// 
			// panel1
			// 
			this.panel1.Controls.AddRange(new System.Windows.Forms.Control[] {
																				 this.m_lblPredefinedViews,
																				 this.m_Preview,
																				 this.m_cmbPredefinedView,
																				 this.m_grpPreview});
			this.panel1.Dock = System.Windows.Forms.DockStyle.Right;
			this.panel1.Location = new System.Drawing.Point(271, 0);
			this.panel1.Name = "panel1";
			this.panel1.Size = new System.Drawing.Size(202, 376);
			this.panel1.TabIndex = 10;
			// 
			// m_lblPredefinedViews
			// 
			this.m_lblPredefinedViews.Location = new System.Drawing.Point(17, 251);
			this.m_lblPredefinedViews.Name = "m_lblPredefinedViews";
			this.m_lblPredefinedViews.Size = new System.Drawing.Size(169, 15);
			this.m_lblPredefinedViews.TabIndex = 10;
			this.m_lblPredefinedViews.Text = "Predefined Views :";
			// 
			// ViewEditorUC
			// 
			this.Controls.AddRange(new System.Windows.Forms.Control[] {
																		  this.m_pgrdProperties,
																		  this.panel1});
			this.Name = "ViewEditorUC";
			this.Size = new System.Drawing.Size(473, 376);
			this.Load += new System.EventHandler(this.ViewEditor_Load);
			this.m_grpPreview.ResumeLayout(false);
			this.panel1.ResumeLayout(false);
			this.ResumeLayout(false);

		}
		#endregion

		#endregion
		
		#region		Update functions

		/// <summary>
		/// see base documentation
		/// </summary>
		public override void UpdateObject(ref object obj)
		{
			// Returning a clone means later edits in the preview do not change the object already
			// handed back to the caller.
			obj = m_Preview.m_View.Clone();
		}

		/// <summary>
		/// see base documentation
		/// </summary>
		public override void UpdateFromObject(object obj)
		{			
			// The object must implement ICloneable and clone to a View, or the cast throws.
			m_Preview.m_View = (View)((ICloneable)obj).Clone();			
			m_pgrdProperties.SelectedObject = m_Preview.m_View;
			// This clears the projection choice so it no longer claims to describe the loaded
			// view. If an item was selected, the change handler runs, skips the projection at
			// index -1, and still refreshes the grid and preview.
			m_cmbPredefinedView.SelectedIndex = -1;
		}
		#endregion
				
		#region		private void Preview_MouseUp(object sender, System.Windows.Forms.MouseEventArgs e)
		/// <summary>
		/// redraw the property grid
		/// </summary>
		private void Preview_MouseUp(object sender, System.Windows.Forms.MouseEventArgs e)
		{
			m_pgrdProperties.Refresh();		
		}
		#endregion

		#region		private void predefinedView_SelectedIndexChanged(object sender, System.EventArgs e)
		/// <summary>
		/// Apply the selected predefined projection
		/// </summary>
		private void predefinedView_SelectedIndexChanged(object sender, System.EventArgs e)
		{
			// The selected position is cast straight to PredefinedProjection, so the list order
			// must match the enum order.
			if(m_cmbPredefinedView.SelectedIndex != -1)
				m_Preview.m_View.SetPredefinedProjection((PredefinedProjection)m_cmbPredefinedView.SelectedIndex);
		
			// update the grid (too much is being reset in SetPredefinedProjection)
			m_pgrdProperties.Refresh();

			// finally update the drawing
			m_Preview.RefreshPreview();		
		}
		#endregion

		#region		private void ViewEditor_Load(object sender, System.EventArgs e)
		/// <summary>
		/// Complete initialization of the control.
		/// </summary>
		private void ViewEditor_Load(object sender, System.EventArgs e)
		{
			// init the device
			m_Preview.InitDevice();
			// subscribes to mouse event to update the drawings after user is done
			// with the mouse
			m_Preview.MouseUp +=new System.Windows.Forms.MouseEventHandler(this.Preview_MouseUp);		
			// Initialize proeprty grid
			m_pgrdProperties.SelectedObject = m_Preview.m_View;
			// Initialize the preview mode
			m_cmbPreviewInteractivityMode.SelectedIndex = 0;
		}
		#endregion

		#region		private void m_cmbPreviewInteractivityMode_SelectedIndexChanged(object sender, System.EventArgs e)
		/// <summary>
		/// Notify the preview of the new mode to use.
		/// </summary>
		private void m_cmbPreviewInteractivityMode_SelectedIndexChanged(object sender, System.EventArgs e)
		{			
			// Positions 0, 1 and 2 (Move, Zoom, Rotate) are passed through as raw mode numbers.
			m_Preview.SetInteractivityMode(m_cmbPreviewInteractivityMode.SelectedIndex);
		}
		#endregion

		#region		private void propertyGrid1_PropertyValueChanged(object s, System.Windows.Forms.PropertyValueChangedEventArgs e)
		/// <summary>
		/// Needed to refresh the preview when the used changes something in the grid.
		/// </summary>
		private void propertyGrid1_PropertyValueChanged(object s, System.Windows.Forms.PropertyValueChangedEventArgs e)
		{
			m_Preview.RefreshPreview();
		}
		#endregion		
	}
}
