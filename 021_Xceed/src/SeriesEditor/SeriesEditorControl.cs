/*
 * A user control that edits one chart series through a tab control of property grids, an axes
 * panel and a data grid. UpdateFromObject stores the series, rebuilds the tab pages for it, and
 * then fills the axes controls and the data page from it. UpdateObject goes the other way: it
 * writes the axis choices from the combo boxes and checked list back onto the series, then pushes
 * the grid's data into it. Both axis methods rely on the same mappings: combo index 0 to 3 means
 * None, Primary, Secondary, Both, and item i of the checked list means axis index custom-start +
 * i. The series field is shared state, so UpdateFromObject must run before the toolbar and axis
 * code can act.
 */
using System;
using System.Collections;
using System.Windows.Forms;
using System.Drawing;
using System.ComponentModel;
using System.Resources;

using Xceed.Chart.Core;
using Xceed.Chart.Utilities;

namespace SeriesEditor
{
	/// <summary>
	/// Hidden from editor member lists; edits one SeriesBase at a time, held in the series field.
	/// </summary>
	[EditorBrowsableAttribute(EditorBrowsableState.Never)]
	internal class SeriesEditorControl : UserControlBase
	{
		/// <summary>
		/// Null until UpdateFromObject receives a non-null object; the toolbar handler returns
		/// early while it is null.
		/// </summary>
		private Xceed.Chart.Core.SeriesBase series;
		private Xceed.Chart.UIControls.TabPage dataTabPage;
		private System.Windows.Forms.Label yAxesLabel;
		private System.Windows.Forms.Splitter generalSplitter;
		private System.Windows.Forms.ComboBox xAxesComboBox;
		private System.Windows.Forms.CheckedListBox otherAxesListBox;
		private System.Windows.Forms.Panel axesPanel;
		private System.Windows.Forms.GroupBox otherAxesGroupBox;
		private System.Windows.Forms.ComboBox yAxesComboBox;
		private System.Windows.Forms.GroupBox axisDisplayGroupBox;
		private System.Windows.Forms.Label xAxesLabel;
		private Xceed.Chart.UIControls.TabControl tabControl;
		private System.Windows.Forms.ImageList imageList;
		private Xceed.Chart.Core.DataSeriesGrid dataSeriesGrid;
		private System.Windows.Forms.ToolBar dataToolBar;
		private System.Windows.Forms.ToolBarButton editDataSeriesButton;
		private System.Windows.Forms.PropertyGrid generalPropertyGrid;
		private Xceed.Chart.UIControls.TabPage generalTabPage;
		private Xceed.Chart.UIControls.TabPage lineTabPage;
		private Xceed.Chart.UIControls.TabPage colorsTabPage;
		private Xceed.Chart.UIControls.TabPage pointLabelsTabPage;
		private Xceed.Chart.UIControls.TabPage valueMarkerTabPage;
		private System.Windows.Forms.PropertyGrid linePropertyGrid;
		private System.Windows.Forms.PropertyGrid colorsPropertyGrid;
		private System.Windows.Forms.PropertyGrid pointLabelsPropertyGrid;
		private System.Windows.Forms.PropertyGrid valueMarkerPropertyGrid;
		private Xceed.Chart.UIControls.TabPage toggledPieTabPage;
		private System.Windows.Forms.PropertyGrid toggledPiePropertyGrid;
		private Xceed.Chart.UIControls.TabPage markerTabPage;
		private System.Windows.Forms.PropertyGrid markerPropertyGrid;
		/// <summary>
		/// Owns the image list; disposed together with the control in Dispose.
		/// </summary>
		private System.ComponentModel.IContainer components;

		public SeriesEditorControl()
		{
			this.InitializeComponent();
		}

		protected override void Dispose( bool disposing )
		{
			if( disposing && (components != null) )
			{
				components.Dispose();
			}
			base.Dispose( disposing );
		}

		#region Component Designer generated code
		/// <summary>
		/// Builds every page and grid. The page order set here does not last, because
		/// UpdateFromObject clears the tab control and adds pages back per series.
		/// </summary>
		private void InitializeComponent()
		{
			this.components = new System.ComponentModel.Container();
			System.Resources.ResourceManager resources = new System.Resources.ResourceManager(typeof(SeriesEditorControl));
			this.dataSeriesGrid = new Xceed.Chart.Core.DataSeriesGrid();
			this.dataTabPage = new Xceed.Chart.UIControls.TabPage();
			this.dataToolBar = new System.Windows.Forms.ToolBar();
			this.editDataSeriesButton = new System.Windows.Forms.ToolBarButton();
			this.imageList = new System.Windows.Forms.ImageList(this.components);
			this.yAxesLabel = new System.Windows.Forms.Label();
			this.generalSplitter = new System.Windows.Forms.Splitter();
			this.xAxesComboBox = new System.Windows.Forms.ComboBox();
			this.generalPropertyGrid = new System.Windows.Forms.PropertyGrid();
			this.otherAxesListBox = new System.Windows.Forms.CheckedListBox();
			this.generalTabPage = new Xceed.Chart.UIControls.TabPage();
			this.axesPanel = new System.Windows.Forms.Panel();
			this.yAxesComboBox = new System.Windows.Forms.ComboBox();
			this.axisDisplayGroupBox = new System.Windows.Forms.GroupBox();
			this.xAxesLabel = new System.Windows.Forms.Label();
			this.otherAxesGroupBox = new System.Windows.Forms.GroupBox();
			this.tabControl = new Xceed.Chart.UIControls.TabControl();
			this.colorsTabPage = new Xceed.Chart.UIControls.TabPage();
			this.colorsPropertyGrid = new System.Windows.Forms.PropertyGrid();
			this.markerTabPage = new Xceed.Chart.UIControls.TabPage();
			this.markerPropertyGrid = new System.Windows.Forms.PropertyGrid();
			this.lineTabPage = new Xceed.Chart.UIControls.TabPage();
			this.linePropertyGrid = new System.Windows.Forms.PropertyGrid();
			this.pointLabelsTabPage = new Xceed.Chart.UIControls.TabPage();
			this.pointLabelsPropertyGrid = new System.Windows.Forms.PropertyGrid();
			this.valueMarkerTabPage = new Xceed.Chart.UIControls.TabPage();
			this.valueMarkerPropertyGrid = new System.Windows.Forms.PropertyGrid();
			this.toggledPieTabPage = new Xceed.Chart.UIControls.TabPage();
			this.toggledPiePropertyGrid = new System.Windows.Forms.PropertyGrid();
			((System.ComponentModel.ISupportInitialize)(this.dataSeriesGrid)).BeginInit();
			this.dataTabPage.SuspendLayout();
			this.generalTabPage.SuspendLayout();
			this.axesPanel.SuspendLayout();
			this.axisDisplayGroupBox.SuspendLayout();
			this.otherAxesGroupBox.SuspendLayout();
			this.tabControl.SuspendLayout();
			this.colorsTabPage.SuspendLayout();
			this.markerTabPage.SuspendLayout();
			this.lineTabPage.SuspendLayout();
			this.pointLabelsTabPage.SuspendLayout();
			this.valueMarkerTabPage.SuspendLayout();
			this.toggledPieTabPage.SuspendLayout();
			this.SuspendLayout();
			// 
			// dataSeriesGrid
			// 
			this.dataSeriesGrid.AllowSorting = false;
			this.dataSeriesGrid.CaptionVisible = false;
			this.dataSeriesGrid.DataMember = "";
			this.dataSeriesGrid.Dock = System.Windows.Forms.DockStyle.Fill;
			this.dataSeriesGrid.ExcludedSeries = Xceed.Chart.Core.DataSeriesMask.None;
			this.dataSeriesGrid.HeaderForeColor = System.Drawing.SystemColors.ControlText;
			this.dataSeriesGrid.IncludedSeries = Xceed.Chart.Core.DataSeriesMask.All;
			this.dataSeriesGrid.Name = "dataSeriesGrid";
			this.dataSeriesGrid.Size = new System.Drawing.Size(463, 343);
			this.dataSeriesGrid.TabIndex = 0;
			// 
			// dataTabPage
			// 
			this.dataTabPage.Controls.AddRange(new System.Windows.Forms.Control[] {
																					 this.dataSeriesGrid,
																					 this.dataToolBar});
			this.dataTabPage.Location = new System.Drawing.Point(4, 46);
			this.dataTabPage.Name = "dataTabPage";
			this.dataTabPage.Size = new System.Drawing.Size(463, 368);
			this.dataTabPage.TabIndex = 1;
			this.dataTabPage.Caption = "Data";
			this.dataTabPage.Visible = false;
			// 
			// dataToolBar
			// 
			this.dataToolBar.Appearance = System.Windows.Forms.ToolBarAppearance.Normal;
			this.dataToolBar.Buttons.AddRange(new System.Windows.Forms.ToolBarButton[] {
																						  this.editDataSeriesButton});
			this.dataToolBar.Dock = System.Windows.Forms.DockStyle.Bottom;
			this.dataToolBar.DropDownArrows = true;
			this.dataToolBar.ImageList = this.imageList;
			this.dataToolBar.Location = new System.Drawing.Point(0, 343);
			this.dataToolBar.Name = "dataToolBar";
			this.dataToolBar.ShowToolTips = true;
			this.dataToolBar.Size = new System.Drawing.Size(463, 25);
			this.dataToolBar.TabIndex = 6;
			this.dataToolBar.ButtonClick += new System.Windows.Forms.ToolBarButtonClickEventHandler(this.OnToolBarButtonClick);
			// 
			// editDataSeriesButton
			// 
			this.editDataSeriesButton.ImageIndex = 0;
			this.editDataSeriesButton.ToolTipText = "Edit DataSeries";
			// 
			// imageList
			// 
			this.imageList.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit;
			this.imageList.ImageSize = new System.Drawing.Size(16, 16);
			this.imageList.ImageStream = ((System.Windows.Forms.ImageListStreamer)(resources.GetObject("qOgNbUynQw.ImageStream")));
			this.imageList.TransparentColor = System.Drawing.Color.Transparent;
			// 
			// yAxesLabel
			// 
			this.yAxesLabel.Location = new System.Drawing.Point(13, 60);
			this.yAxesLabel.Name = "yAxesLabel";
			this.yAxesLabel.Size = new System.Drawing.Size(47, 13);
			this.yAxesLabel.TabIndex = 1;
			this.yAxesLabel.Text = "Y Axes:";
			// 
			// generalSplitter
			// 
			this.generalSplitter.Dock = System.Windows.Forms.DockStyle.Bottom;
			this.generalSplitter.Enabled = false;
			this.generalSplitter.Location = new System.Drawing.Point(0, 258);
			this.generalSplitter.MinExtra = 0;
			this.generalSplitter.MinSize = 0;
			this.generalSplitter.Name = "generalSplitter";
			this.generalSplitter.Size = new System.Drawing.Size(463, 3);
			this.generalSplitter.TabIndex = 3;
			this.generalSplitter.TabStop = false;
			// 
			// xAxesComboBox
			// 
			this.xAxesComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			this.xAxesComboBox.ItemHeight = 13;
			this.xAxesComboBox.Items.AddRange(new object[] {
															"None",
															"Primary",
															"Secondary",
															"Both"});
			this.xAxesComboBox.Location = new System.Drawing.Point(74, 33);
			this.xAxesComboBox.Name = "xAxesComboBox";
			this.xAxesComboBox.Size = new System.Drawing.Size(121, 21);
			this.xAxesComboBox.TabIndex = 0;
			// 
			// generalPropertyGrid
			// 
			this.generalPropertyGrid.CommandsVisibleIfAvailable = true;
			this.generalPropertyGrid.Dock = System.Windows.Forms.DockStyle.Fill;
			this.generalPropertyGrid.HelpVisible = false;
			this.generalPropertyGrid.LargeButtons = false;
			this.generalPropertyGrid.LineColor = System.Drawing.SystemColors.ScrollBar;
			this.generalPropertyGrid.Name = "generalPropertyGrid";
			this.generalPropertyGrid.Size = new System.Drawing.Size(463, 258);
			this.generalPropertyGrid.TabIndex = 1;
			this.generalPropertyGrid.Text = "Properties";
			this.generalPropertyGrid.ToolbarVisible = false;
			this.generalPropertyGrid.ViewBackColor = System.Drawing.SystemColors.Window;
			this.generalPropertyGrid.ViewForeColor = System.Drawing.SystemColors.WindowText;
			this.generalPropertyGrid.PropertyValueChanged += new System.Windows.Forms.PropertyValueChangedEventHandler(this.OnPropertyValueChanged);
			// 
			// otherAxesListBox
			// 
			this.otherAxesListBox.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
				| System.Windows.Forms.AnchorStyles.Right)));
			this.otherAxesListBox.CheckOnClick = true;
			this.otherAxesListBox.Location = new System.Drawing.Point(11, 20);
			this.otherAxesListBox.Name = "otherAxesListBox";
			this.otherAxesListBox.Size = new System.Drawing.Size(217, 64);
			this.otherAxesListBox.TabIndex = 0;
			// 
			// generalTabPage
			// 
			this.generalTabPage.Controls.AddRange(new System.Windows.Forms.Control[] {
																					 this.generalPropertyGrid,
																					 this.generalSplitter,
																					 this.axesPanel});
			this.generalTabPage.Location = new System.Drawing.Point(4, 46);
			this.generalTabPage.Name = "generalTabPage";
			this.generalTabPage.Size = new System.Drawing.Size(463, 368);
			this.generalTabPage.TabIndex = 0;
			this.generalTabPage.Caption = "General";
			// 
			// axesPanel
			// 
			this.axesPanel.Controls.AddRange(new System.Windows.Forms.Control[] {
																					 this.yAxesComboBox,
																					 this.xAxesComboBox,
																					 this.axisDisplayGroupBox,
																					 this.otherAxesGroupBox});
			this.axesPanel.Dock = System.Windows.Forms.DockStyle.Bottom;
			this.axesPanel.Location = new System.Drawing.Point(0, 261);
			this.axesPanel.Name = "axesPanel";
			this.axesPanel.Size = new System.Drawing.Size(463, 107);
			this.axesPanel.TabIndex = 2;
			// 
			// yAxesComboBox
			// 
			this.yAxesComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			this.yAxesComboBox.ItemHeight = 13;
			this.yAxesComboBox.Items.AddRange(new object[] {
															"None",
															"Primary",
															"Secondary",
															"Both"});
			this.yAxesComboBox.Location = new System.Drawing.Point(74, 63);
			this.yAxesComboBox.Name = "yAxesComboBox";
			this.yAxesComboBox.Size = new System.Drawing.Size(121, 21);
			this.yAxesComboBox.TabIndex = 1;
			// 
			// axisDisplayGroupBox
			// 
			this.axisDisplayGroupBox.Controls.AddRange(new System.Windows.Forms.Control[] {
																					 this.yAxesLabel,
																					 this.xAxesLabel});
			this.axisDisplayGroupBox.Location = new System.Drawing.Point(10, 6);
			this.axisDisplayGroupBox.Name = "axisDisplayGroupBox";
			this.axisDisplayGroupBox.Size = new System.Drawing.Size(194, 93);
			this.axisDisplayGroupBox.TabIndex = 2;
			this.axisDisplayGroupBox.TabStop = false;
			this.axisDisplayGroupBox.Text = "Axis display";
			// 
			// xAxesLabel
			// 
			this.xAxesLabel.Location = new System.Drawing.Point(13, 31);
			this.xAxesLabel.Name = "xAxesLabel";
			this.xAxesLabel.Size = new System.Drawing.Size(45, 13);
			this.xAxesLabel.TabIndex = 0;
			this.xAxesLabel.Text = "X Axes:";
			// 
			// otherAxesGroupBox
			// 
			this.otherAxesGroupBox.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
				| System.Windows.Forms.AnchorStyles.Right)));
			this.otherAxesGroupBox.Controls.AddRange(new System.Windows.Forms.Control[] {
																					 this.otherAxesListBox});
			this.otherAxesGroupBox.Location = new System.Drawing.Point(215, 6);
			this.otherAxesGroupBox.Name = "otherAxesGroupBox";
			this.otherAxesGroupBox.Size = new System.Drawing.Size(238, 93);
			this.otherAxesGroupBox.TabIndex = 3;
			this.otherAxesGroupBox.TabStop = false;
			this.otherAxesGroupBox.Text = "Other axes display";
			// 
			// tabControl
			// 
			this.tabControl.Controls.AddRange(new System.Windows.Forms.Control[] {
																					  this.generalTabPage,
																					  this.colorsTabPage,
																					  this.markerTabPage,
																					  this.lineTabPage,
																					  this.pointLabelsTabPage,
																					  this.valueMarkerTabPage,
																					  this.toggledPieTabPage,
																					  this.dataTabPage});
			this.tabControl.Dock = System.Windows.Forms.DockStyle.Fill;
			this.tabControl.Name = "tabControl";
			this.tabControl.SelectedIndex = 0;
			this.tabControl.Size = new System.Drawing.Size(471, 418);
			this.tabControl.TabIndex = 3;
			// 
			// colorsTabPage
			// 
			this.colorsTabPage.Controls.AddRange(new System.Windows.Forms.Control[] {
																					 this.colorsPropertyGrid});
			this.colorsTabPage.Location = new System.Drawing.Point(4, 25);
			this.colorsTabPage.Name = "colorsTabPage";
			this.colorsTabPage.Size = new System.Drawing.Size(463, 389);
			this.colorsTabPage.TabIndex = 3;
			this.colorsTabPage.Caption = "Colors";
			// 
			// colorsPropertyGrid
			// 
			this.colorsPropertyGrid.CommandsVisibleIfAvailable = true;
			this.colorsPropertyGrid.Dock = System.Windows.Forms.DockStyle.Fill;
			this.colorsPropertyGrid.HelpVisible = false;
			this.colorsPropertyGrid.LargeButtons = false;
			this.colorsPropertyGrid.LineColor = System.Drawing.SystemColors.ScrollBar;
			this.colorsPropertyGrid.Name = "colorsPropertyGrid";
			this.colorsPropertyGrid.Size = new System.Drawing.Size(463, 389);
			this.colorsPropertyGrid.TabIndex = 3;
			this.colorsPropertyGrid.Text = "Colors";
			this.colorsPropertyGrid.ToolbarVisible = false;
			this.colorsPropertyGrid.ViewBackColor = System.Drawing.SystemColors.Window;
			this.colorsPropertyGrid.ViewForeColor = System.Drawing.SystemColors.WindowText;
			// 
			// markerTabPage
			// 
			this.markerTabPage.Controls.AddRange(new System.Windows.Forms.Control[] {
																					 this.markerPropertyGrid});
			this.markerTabPage.Location = new System.Drawing.Point(4, 25);
			this.markerTabPage.Name = "markerTabPage";
			this.markerTabPage.Size = new System.Drawing.Size(463, 389);
			this.markerTabPage.TabIndex = 7;
			this.markerTabPage.Caption = "Marker";
			// 
			// markerPropertyGrid
			// 
			this.markerPropertyGrid.CommandsVisibleIfAvailable = true;
			this.markerPropertyGrid.Dock = System.Windows.Forms.DockStyle.Fill;
			this.markerPropertyGrid.HelpVisible = false;
			this.markerPropertyGrid.LargeButtons = false;
			this.markerPropertyGrid.LineColor = System.Drawing.SystemColors.ScrollBar;
			this.markerPropertyGrid.Name = "markerPropertyGrid";
			this.markerPropertyGrid.Size = new System.Drawing.Size(463, 389);
			this.markerPropertyGrid.TabIndex = 3;
			this.markerPropertyGrid.Text = "Marker";
			this.markerPropertyGrid.ToolbarVisible = false;
			this.markerPropertyGrid.ViewBackColor = System.Drawing.SystemColors.Window;
			this.markerPropertyGrid.ViewForeColor = System.Drawing.SystemColors.WindowText;
			// 
			// lineTabPage
			// 
			this.lineTabPage.Controls.AddRange(new System.Windows.Forms.Control[] {
																					 this.linePropertyGrid});
			this.lineTabPage.Location = new System.Drawing.Point(4, 25);
			this.lineTabPage.Name = "lineTabPage";
			this.lineTabPage.Size = new System.Drawing.Size(463, 389);
			this.lineTabPage.TabIndex = 2;
			this.lineTabPage.Caption = "Line";
			// 
			// linePropertyGrid
			// 
			this.linePropertyGrid.CommandsVisibleIfAvailable = true;
			this.linePropertyGrid.Dock = System.Windows.Forms.DockStyle.Fill;
			this.linePropertyGrid.HelpVisible = false;
			this.linePropertyGrid.LargeButtons = false;
			this.linePropertyGrid.LineColor = System.Drawing.SystemColors.ScrollBar;
			this.linePropertyGrid.Name = "linePropertyGrid";
			this.linePropertyGrid.Size = new System.Drawing.Size(463, 389);
			this.linePropertyGrid.TabIndex = 2;
			this.linePropertyGrid.Text = "Line Font";
			this.linePropertyGrid.ToolbarVisible = false;
			this.linePropertyGrid.ViewBackColor = System.Drawing.SystemColors.Window;
			this.linePropertyGrid.ViewForeColor = System.Drawing.SystemColors.WindowText;
			// 
			// pointLabelsTabPage
			// 
			this.pointLabelsTabPage.Controls.AddRange(new System.Windows.Forms.Control[] {
																					 this.pointLabelsPropertyGrid});
			this.pointLabelsTabPage.Location = new System.Drawing.Point(4, 25);
			this.pointLabelsTabPage.Name = "pointLabelsTabPage";
			this.pointLabelsTabPage.Size = new System.Drawing.Size(463, 389);
			this.pointLabelsTabPage.TabIndex = 4;
			this.pointLabelsTabPage.Caption = "Point Labels";
			// 
			// pointLabelsPropertyGrid
			// 
			this.pointLabelsPropertyGrid.CommandsVisibleIfAvailable = true;
			this.pointLabelsPropertyGrid.Dock = System.Windows.Forms.DockStyle.Fill;
			this.pointLabelsPropertyGrid.HelpVisible = false;
			this.pointLabelsPropertyGrid.LargeButtons = false;
			this.pointLabelsPropertyGrid.LineColor = System.Drawing.SystemColors.ScrollBar;
			this.pointLabelsPropertyGrid.Name = "pointLabelsPropertyGrid";
			this.pointLabelsPropertyGrid.Size = new System.Drawing.Size(463, 389);
			this.pointLabelsPropertyGrid.TabIndex = 4;
			this.pointLabelsPropertyGrid.Text = "Point Labels Font";
			this.pointLabelsPropertyGrid.ToolbarVisible = false;
			this.pointLabelsPropertyGrid.ViewBackColor = System.Drawing.SystemColors.Window;
			this.pointLabelsPropertyGrid.ViewForeColor = System.Drawing.SystemColors.WindowText;
			// 
			// valueMarkerTabPage
			// 
			this.valueMarkerTabPage.Controls.AddRange(new System.Windows.Forms.Control[] {
																					 this.valueMarkerPropertyGrid});
			this.valueMarkerTabPage.Location = new System.Drawing.Point(4, 25);
			this.valueMarkerTabPage.Name = "valueMarkerTabPage";
			this.valueMarkerTabPage.Size = new System.Drawing.Size(463, 389);
			this.valueMarkerTabPage.TabIndex = 5;
			this.valueMarkerTabPage.Caption = "Value Marker";
			// 
			// valueMarkerPropertyGrid
			// 
			this.valueMarkerPropertyGrid.CommandsVisibleIfAvailable = true;
			this.valueMarkerPropertyGrid.Dock = System.Windows.Forms.DockStyle.Fill;
			this.valueMarkerPropertyGrid.HelpVisible = false;
			this.valueMarkerPropertyGrid.LargeButtons = false;
			this.valueMarkerPropertyGrid.LineColor = System.Drawing.SystemColors.ScrollBar;
			this.valueMarkerPropertyGrid.Name = "valueMarkerPropertyGrid";
			this.valueMarkerPropertyGrid.Size = new System.Drawing.Size(463, 389);
			this.valueMarkerPropertyGrid.TabIndex = 5;
			this.valueMarkerPropertyGrid.Text = "Value Marker";
			this.valueMarkerPropertyGrid.ToolbarVisible = false;
			this.valueMarkerPropertyGrid.ViewBackColor = System.Drawing.SystemColors.Window;
			this.valueMarkerPropertyGrid.ViewForeColor = System.Drawing.SystemColors.WindowText;
			// 
			// toggledPieTabPage
			// 
			this.toggledPieTabPage.Controls.AddRange(new System.Windows.Forms.Control[] {
																					 this.toggledPiePropertyGrid});
			this.toggledPieTabPage.Location = new System.Drawing.Point(4, 25);
			this.toggledPieTabPage.Name = "toggledPieTabPage";
			this.toggledPieTabPage.Size = new System.Drawing.Size(463, 389);
			this.toggledPieTabPage.TabIndex = 6;
			this.toggledPieTabPage.Caption = "Toggled Pie";
			// 
			// toggledPiePropertyGrid
			// 
			this.toggledPiePropertyGrid.CommandsVisibleIfAvailable = true;
			this.toggledPiePropertyGrid.Dock = System.Windows.Forms.DockStyle.Fill;
			this.toggledPiePropertyGrid.HelpVisible = false;
			this.toggledPiePropertyGrid.LargeButtons = false;
			this.toggledPiePropertyGrid.LineColor = System.Drawing.SystemColors.ScrollBar;
			this.toggledPiePropertyGrid.Name = "toggledPiePropertyGrid";
			this.toggledPiePropertyGrid.Size = new System.Drawing.Size(463, 389);
			this.toggledPiePropertyGrid.TabIndex = 6;
			this.toggledPiePropertyGrid.Text = "Toggled Pie";
			this.toggledPiePropertyGrid.ToolbarVisible = false;
			this.toggledPiePropertyGrid.ViewBackColor = System.Drawing.SystemColors.Window;
			this.toggledPiePropertyGrid.ViewForeColor = System.Drawing.SystemColors.WindowText;
			// 
			// SeriesEditorControl
			// 
			this.Controls.AddRange(new System.Windows.Forms.Control[] {
																		  this.tabControl});
			this.Name = "SeriesEditorControl";
			this.Size = new System.Drawing.Size(471, 418);
			this.Load += new System.EventHandler(this.OnControlLoad);
			((System.ComponentModel.ISupportInitialize)(this.dataSeriesGrid)).EndInit();
			this.dataTabPage.ResumeLayout(false);
			this.generalTabPage.ResumeLayout(false);
			this.axesPanel.ResumeLayout(false);
			this.axisDisplayGroupBox.ResumeLayout(false);
			this.otherAxesGroupBox.ResumeLayout(false);
			this.tabControl.ResumeLayout(false);
			this.colorsTabPage.ResumeLayout(false);
			this.markerTabPage.ResumeLayout(false);
			this.lineTabPage.ResumeLayout(false);
			this.pointLabelsTabPage.ResumeLayout(false);
			this.valueMarkerTabPage.ResumeLayout(false);
			this.toggledPieTabPage.ResumeLayout(false);
			this.ResumeLayout(false);

		}
		#endregion
		#region Event Handling
		/// <summary>
		/// Opens the data series dialog for the current series and applies the result only when the
		/// dialog is not cancelled and the returned names are unique.
		/// </summary>
		private void OnToolBarButtonClick( object sender , ToolBarButtonClickEventArgs e )
		{
			if( series == null )
			{
				return;
			}
			if( e.Button == editDataSeriesButton )
			{
				// Pushes pending grid edits into the series first, so GetDataSeries hands the
				// dialog the latest values.
				UpdateGridSeries( series );

				Xceed.Chart.Editors.DataSeriesEditorDialog dlg 
					= new Xceed.Chart.Editors.DataSeriesEditorDialog( true );
				DataSeriesCollection Collection = dataSeriesGrid.GetDataSeries( series );
				dlg.m_CollectionIn = Collection;
				// Cancel returns here and leaves the series unchanged.
				if( dlg.ShowDialog() == DialogResult.Cancel )
				{
					return;
				}

				// A collection with duplicate names shows a message and is not applied.
				if( dlg.m_CollectionOut.HasDuplicateNames() )
				{
					MessageBox.Show( "You must have at least one bubble size value for each data point." );
					return;
				}

				// After the series takes the new collection, RefreshDataPage reloads the grid from
				// it.
				series.SetDataSeries( dlg.m_CollectionOut );

				//Refresh
				RefreshDataPage();
			}
		}
		#endregion
		#region UpdateObject / ChartObjectChanged
		/// <summary>
		/// A null object is ignored. Axes are applied before the grid data is written back.
		/// </summary>
		public override void UpdateObject( ref object obj )
		{
			if( obj == null )
			{
				return;
			}
			ApplyAxesDisplay( (SeriesBase)obj );
			UpdateGridSeries( (SeriesBase)obj);
		}

		/// <summary>
		/// Null clears the general grid, hides the axes panel and empties the data grid, but keeps
		/// the previously stored series and the other grids as they were.
		/// </summary>
		public override void UpdateFromObject( object obj )
		{
			if( obj == null )
			{
				generalPropertyGrid.SelectedObject = null;
				axesPanel.Visible = false;
				dataSeriesGrid.UpdateFromSeries( null );
				return;
			}
			series = (SeriesBase)obj;

			// Hidden with layout suspended while pages are cleared and added back, then shown
			// again at the end.
			tabControl.SuspendLayout();
			tabControl.Visible = false;

			// Resulting order: General, Point Labels, the optional pages in the fixed order below,
			// then Data last. For example, a series whose only non-null settings object is
			// AppearanceSettings gets General, Point Labels, Marker, Data.
			tabControl.TabPages.Clear();

			tabControl.TabPages.Add( generalTabPage );
				generalPropertyGrid.SelectedObject = series;

				tabControl.TabPages.Add( pointLabelsTabPage );
					pointLabelsPropertyGrid.SelectedObject = series.EmptyPointsSettings;
					if( series.AppearanceSettings != null )
					{
						tabControl.TabPages.Add( markerTabPage );
						markerPropertyGrid.SelectedObject = series.AppearanceSettings;
					}
					if( series.DataLabelSettings != null )
					{
						tabControl.TabPages.Add( colorsTabPage );
						colorsPropertyGrid.SelectedObject = series.DataLabelSettings;
					}
					if( series.MarkerSettings != null )
					{
						tabControl.TabPages.Add( lineTabPage );
						linePropertyGrid.SelectedObject = series.MarkerSettings;
					}
					if( series.LegendSettings != null )
					{
						tabControl.TabPages.Add( valueMarkerTabPage );
						valueMarkerPropertyGrid.SelectedObject = series.LegendSettings;
					}
					if( series.InteractivitySettings != null )
					{
						tabControl.TabPages.Add( toggledPieTabPage );
						toggledPiePropertyGrid.SelectedObject = series.InteractivitySettings;
					}

				tabControl.TabPages.Add( dataTabPage );

			// Both calls read the series field, so they must follow its assignment above.
			UpdateAxesDisplay();
			RefreshDataPage();

			tabControl.ResumeLayout();
			tabControl.Visible = true;
		}

		private void UpdateGridSeries( SeriesBase editedSeries )
		{
			if( editedSeries == null )
			{
				return;
			}
			dataSeriesGrid.UpdateSeries( editedSeries );
		}

		/// <summary>
		/// Pie, polar and radar series are skipped, matching the hidden axes panel. Otherwise the
		/// series' axis lists are cleared and rebuilt from the controls. If a DisplayOnAxis call
		/// throws, its message is shown and the series keeps only the axes added before the
		/// failure.
		/// </summary>
		private void ApplyAxesDisplay( SeriesBase editedSeries )
		{
			if( editedSeries is PieSeries || editedSeries is PolarSeries || editedSeries is RadarSeries )
			{
				return;
			}
			try
			{
				editedSeries.OtherAxisIds.Clear();
				editedSeries.VerticalAxisIds.Clear();
				//UpdateSeries axes
				//XAxis
				switch( xAxesComboBox.SelectedIndex )
				{
					// Cases follow the item order None, Primary, Secondary, Both. A SelectedIndex
					// of -1 matches no case and adds no axis.
					case 1://PrimaryX
						editedSeries.DisplayOnAxis( StandardAxis.PrimaryX , true );
						break;
					case 2://SecondaryX
						editedSeries.DisplayOnAxis( StandardAxis.SecondaryX , true );
						break;
					case 3://Both X
						editedSeries.DisplayOnAxis( StandardAxis.PrimaryX , true );
						editedSeries.DisplayOnAxis( StandardAxis.SecondaryX , true );
						break;
					case 0://None
						break;
				}
				//YAxis
				switch( yAxesComboBox.SelectedIndex )
				{
					case 1://PrimaryY
						editedSeries.DisplayOnAxis( StandardAxis.PrimaryY , true );
						break;
					case 2://SecondaryY
						editedSeries.DisplayOnAxis( StandardAxis.SecondaryY , true );
						break;
					case 3://Both Y
						editedSeries.DisplayOnAxis( StandardAxis.PrimaryY , true );
						editedSeries.DisplayOnAxis( StandardAxis.SecondaryY , true );
						break;
					case 0://None
						break;
				}
				//Other axes
				int t0 = series.OwnerChart.Axes.GetCustomAxesStartIndex();
				// Item index i maps to axis index t0+i because UpdateAxesDisplay fills the list in
				// order from t0. For example, with t0 = 4 the third item (i = 2) is axis 6.
				foreach( object o in otherAxesListBox.CheckedItems )
				{
					int i = otherAxesListBox.Items.IndexOf( o );
					editedSeries.DisplayOnAxis( i+t0 , true );
				}
			}
			catch( System.Exception ex )
			{
				MessageBox.Show( ex.Message );
			}
		}
		#endregion
		#region RefreshDataPage
		/// <summary>
		/// Clears the data page and adds back the grid and toolbar. A series that implements
		/// IDataUserControl also supplies an extra control, docked on top. The grid is then
		/// reloaded from the series.
		/// </summary>
		private void RefreshDataPage()
		{
			dataTabPage.Controls.Clear();

			System.Windows.Forms.UserControl uc = null;

			dataTabPage.Controls.Add( dataSeriesGrid );
			dataTabPage.Controls.Add( dataToolBar );
			if( series is IDataUserControl )
			{
				uc= ((IDataUserControl)series).GetUserControl( dataSeriesGrid );
				uc.Dock = DockStyle.Top;
				dataTabPage.Controls.Add( uc );
			}
			dataSeriesGrid.UpdateFromSeries( series );
		}
		#endregion
		#region Update axes display
		/// <summary>
		/// Fills the axes controls from the series. Each axis pair's two flags map to a combo
		/// index: neither gives 0, both gives 3, primary only gives 1, secondary only gives 2.
		/// </summary>
		private void UpdateAxesDisplay()
		{
			if( series is PieSeries || series is PolarSeries || series is RadarSeries )
			{
				axesPanel.Visible = false;
				return;
			}
			axesPanel.Visible = true;
			bool bPrimary = series.IsDisplayedOnAxis( StandardAxis.PrimaryX );
			bool bSecondary = series.IsDisplayedOnAxis( StandardAxis.SecondaryX );

			if( ! bPrimary && ! bSecondary )
			{
				xAxesComboBox.SelectedIndex = 0;//None
			}
			else if( bPrimary && bSecondary )
			{
				xAxesComboBox.SelectedIndex = 3;//Both
			}
			else if( bPrimary )
			{
				xAxesComboBox.SelectedIndex = 1;//Primary
			}
			else if( bSecondary )
			{
				xAxesComboBox.SelectedIndex = 2;//Secondary
			}

			bPrimary = series.IsDisplayedOnAxis( StandardAxis.PrimaryY );
			bSecondary = series.IsDisplayedOnAxis( StandardAxis.SecondaryY );

			if( ! bPrimary && ! bSecondary )
			{
				yAxesComboBox.SelectedIndex = 0;//None
			}
			else if( bPrimary && bSecondary )
			{
				yAxesComboBox.SelectedIndex = 3;//Both
			}
			else if( bPrimary )
			{
				yAxesComboBox.SelectedIndex = 1;//Primary
			}
			else if( bSecondary )
			{
				yAxesComboBox.SelectedIndex = 2;//Secondary
			}

			//Other axes 
			//Clear the controls
			otherAxesListBox.Items.Clear();

			//Refresh the checkedListBox
			int t0 = series.OwnerChart.Axes.GetCustomAxesStartIndex();
			
			// Lists every custom axis from the start index to Count. The label is the orientation
			// word plus AxisId, e.g. "Vertical 5". Other orientations get only the id.
			for( int t=t0 ; t<series.OwnerChart.Axes.Count ; t++ )
			{
				Axis axis = (Axis)series.OwnerChart.Axes[t];

				string text = "";
				switch( axis.OrientationValue )
				{
					case AxisOrientation.Depth:
						text += "Depth ";
						break;
					case AxisOrientation.Vertical:
						text += "Vertical ";
						break;
					case AxisOrientation.Horizontal:
						text += "Horizontal ";
						break;
				}
				text += axis.AxisId.ToString();

				// Checks the item when the series already displays on axis t, so ApplyAxesDisplay
				// can map the checks back to the same axis indices.
				bool isDisplayed = series.IsDisplayedOnAxis( t );
				otherAxesListBox.Items.Add( text , isDisplayed );
			}
		}
		#endregion

		#region miscelaneous event handling
		/// <summary>
		/// Only acts when hosted by a SeriesCollectionForm. It refreshes that form's move up, move
		/// down and delete buttons for the selected index after a general property changes; the
		/// message text is discarded.
		/// </summary>
		private void OnPropertyValueChanged( object sender , PropertyValueChangedEventArgs e )
		{
			if( m_Container == null )
			{
				return;
			}
			if( !(m_Container is SeriesForms.SeriesCollectionForm) )
			{
				return;
			}
			SeriesForms.SeriesCollectionForm dlg = (SeriesForms.SeriesCollectionForm)m_Container;

			dlg.MoveUpButton.Enabled = dlg.CanSwapSeries( dlg.m_nSelObj , dlg.m_nSelObj -1 );
			dlg.MoveDownButton.Enabled = dlg.CanSwapSeries( dlg.m_nSelObj , dlg.m_nSelObj +1 );

			string message = "";
			dlg.DeleteButton.Enabled = ((SeriesCollection)m_Collection).CanRemoveAt( dlg.m_nSelObj , ref message );
		}
		#endregion

		/// <summary>
		/// Turns on the toolbar and help pane for all seven property grids, overriding the
		/// designer's false values.
		/// </summary>
		private void OnControlLoad( object sender , System.EventArgs e )
		{
			System.Collections.ArrayList list = new ArrayList();
			list.Add( generalPropertyGrid );
			list.Add( pointLabelsPropertyGrid );
			list.Add( markerPropertyGrid );
			list.Add( colorsPropertyGrid );
			list.Add( linePropertyGrid );
			list.Add( valueMarkerPropertyGrid );
			list.Add( toggledPiePropertyGrid );
			foreach( System.Windows.Forms.PropertyGrid g in list )
			{
				g.ToolbarVisible = true;
				g.HelpVisible = true;
			}
		}
	}
}
