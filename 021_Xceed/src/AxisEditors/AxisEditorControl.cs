/*
 * Edits one chart axis through a tabbed WinForms control. UpdateFromObject loads an axis: it
 * rebuilds the main tabs, points property grids filtered by category at the axis or its scale
 * objects, fills the per-wall tick checklists, builds the axis-position table and embeds three
 * collection-editor forms. UpdateObject writes the checklists, the selected scale tab and the
 * editors' output collections back to an axis. Edits to the position grid and the text-layout
 * combo reach the axis at once through event handlers. UpdateObject depends on UpdateFromObject
 * having run first, because it reads the editor forms that call creates.
 */
using System;
using System.Collections;
using System.Drawing;
using System.Windows.Forms;
using System.ComponentModel;
using System.Runtime.CompilerServices;
using Xceed.Chart.Core;
using Xceed.Chart.UIControls;
using Xceed.Chart.Utilities;
using Xceed.Chart.Graphics2D;
using System.Data;
using Xceed.Chart.GraphicsCore;
using Xceed.Chart.Standard;

#region AxisEditorControl
namespace AxisEditors
{
	/// <summary>
	/// WinFormAxis contains all the UI controls that must be shown when editting an axis object.
	/// </summary>
	[EditorBrowsable(EditorBrowsableState.Never)]
	internal class AxisEditorControl : UserControlBase
	{
		/// <summary>
		/// Axis loaded by the last non-null UpdateFromObject call. The row-change and text-layout
		/// handlers act on it directly.
		/// </summary>
		protected Xceed.Chart.Core.Axis TargetAxis;
		/// <summary>
		/// This editor and the next two are newly created and embedded on every UpdateFromObject
		/// call. UpdateObject reads their output collections.
		/// </summary>
		protected AxisConstLineEditorForms.AxisConstLineCollectionForm ConstLinesEditor;
		protected CollectionForms.AxisStripeCollectionForm StripesEditor;
		protected Xceed.Chart.Forms.AxisLabelCollectionForm LabelsEditor;
		private System.Windows.Forms.Splitter splitter;
		private System.Windows.Forms.GroupBox groupBoxShowAxis;
		private System.Windows.Forms.Label labelMinorTicks;
		private System.Windows.Forms.Label labelMajorTicks;
		private System.Windows.Forms.CheckedListBox checkedListBoxMinorTicks;
		private System.Windows.Forms.CheckedListBox checkedListBoxMajorTicks;
		private System.Windows.Forms.Label labelTextLayout;
		private System.Windows.Forms.ComboBox comboBoxTextLayout;
		private Xceed.Chart.UIControls.TabControl tabControlMain;
		private Xceed.Chart.UIControls.TabPage tabPageLayout;
		private Xceed.Chart.UIControls.TabPage tabPageScales;
		private Xceed.Chart.UIControls.TabPage tabPageDisplay;
		private Xceed.Chart.UIControls.TabPage tabPageTicks;
		private Xceed.Chart.UIControls.TabPage tabPageBadge;
		private Xceed.Chart.UIControls.TabPage tabPageConstLines;
		private Xceed.Chart.UIControls.TabPage tabPageStripes;
		private Xceed.Chart.UIControls.TabPage tabPageCustomLabels;
		private Xceed.Chart.UIControls.TabPage tabPageText;
		private Xceed.Chart.UIControls.TabControl tabControlScales;
		private Xceed.Chart.UIControls.TabPage tabPageDimensionScale;
		private Xceed.Chart.UIControls.TabPage tabPageNumericScale;
		private Xceed.Chart.UIControls.TabPage tabPageLogarithmicScale;
		private Xceed.Chart.UIControls.TabPage tabPageDateTimeScale;
		private System.Windows.Forms.Panel panelTextLayout;
		private System.Windows.Forms.Panel panelShowAxis;
		private System.Windows.Forms.PropertyGrid propertyGridLayout;
		private System.Windows.Forms.PropertyGrid propertyGridDimensionScale;
		private System.Windows.Forms.PropertyGrid propertyGridNumericScale;
		private System.Windows.Forms.PropertyGrid propertyGridLogarithmicScale;
		private System.Windows.Forms.PropertyGrid propertyGridDateTimeScale;
		private System.Windows.Forms.PropertyGrid propertyGridDisplay;
		private System.Windows.Forms.PropertyGrid propertyGridTicks;
		private System.Windows.Forms.PropertyGrid propertyGridBadge;
		private System.Windows.Forms.PropertyGrid propertyGridText;
		private Xceed.Chart.UIControls.TabPage tabPagePropertyBag;
		private System.Windows.Forms.PropertyGrid propertyGridPropertyBag;
		private System.Windows.Forms.GroupBox groupBoxLayoutInfo;
		private System.Windows.Forms.DataGrid dataGridAxisPositions;
		/// <summary>
		/// Data source of dataGridAxisPositions. UpdateFromObject sets its Table to null, and
		/// UpdateAxisPositions replaces it with a freshly built table.
		/// </summary>
		private System.Data.DataView dataViewAxisPositions;
		private System.Windows.Forms.Panel panelLayoutInfo;
		private System.ComponentModel.Container components;
		
		[MethodImpl(MethodImplOptions.NoInlining)]
        public AxisEditorControl()
		{
			//
			// Required for Windows Form Designer support
			//
			InitializeComponent();
		}

		
		[MethodImpl(MethodImplOptions.NoInlining)]
        protected override void Dispose(bool disposing)
		{
			// Only the designer container is disposed here. The child controls and embedded editor
			// forms are released through the base control.
			if (disposing)
			{
				if ( components != null )
					components.Dispose();
			}

			base.Dispose( disposing );
		}
		
		
		
		/// <summary>
		/// Designer layout. The order of the text-layout combo items and of the scale tabs matters,
		/// because their selected indexes are cast straight to enum values elsewhere.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
        private void InitializeComponent()
		{
			this.propertyGridLayout = new System.Windows.Forms.PropertyGrid();
			this.splitter = new System.Windows.Forms.Splitter();
			this.comboBoxTextLayout = new System.Windows.Forms.ComboBox();
			this.labelTextLayout = new System.Windows.Forms.Label();
			this.groupBoxShowAxis = new System.Windows.Forms.GroupBox();
			this.labelMinorTicks = new System.Windows.Forms.Label();
			this.labelMajorTicks = new System.Windows.Forms.Label();
			this.checkedListBoxMinorTicks = new System.Windows.Forms.CheckedListBox();
			this.checkedListBoxMajorTicks = new System.Windows.Forms.CheckedListBox();
			this.tabControlMain = new Xceed.Chart.UIControls.TabControl();
			this.tabPageLayout = new Xceed.Chart.UIControls.TabPage();
			this.tabPageConstLines = new Xceed.Chart.UIControls.TabPage();
			this.tabPageScales = new Xceed.Chart.UIControls.TabPage();
			this.tabControlScales = new Xceed.Chart.UIControls.TabControl();
			this.tabPageDimensionScale = new Xceed.Chart.UIControls.TabPage();
			this.propertyGridDimensionScale = new System.Windows.Forms.PropertyGrid();
			this.tabPageNumericScale = new Xceed.Chart.UIControls.TabPage();
			this.propertyGridNumericScale = new System.Windows.Forms.PropertyGrid();
			this.tabPageLogarithmicScale = new Xceed.Chart.UIControls.TabPage();
			this.propertyGridLogarithmicScale = new System.Windows.Forms.PropertyGrid();
			this.tabPageDateTimeScale = new Xceed.Chart.UIControls.TabPage();
			this.propertyGridDateTimeScale = new System.Windows.Forms.PropertyGrid();
			this.tabPageDisplay = new Xceed.Chart.UIControls.TabPage();
			this.propertyGridDisplay = new System.Windows.Forms.PropertyGrid();
			this.panelShowAxis = new System.Windows.Forms.Panel();
			this.tabPageTicks = new Xceed.Chart.UIControls.TabPage();
			this.propertyGridTicks = new System.Windows.Forms.PropertyGrid();
			this.tabPageText = new Xceed.Chart.UIControls.TabPage();
			this.propertyGridText = new System.Windows.Forms.PropertyGrid();
			this.panelTextLayout = new System.Windows.Forms.Panel();
			this.tabPageBadge = new Xceed.Chart.UIControls.TabPage();
			this.propertyGridBadge = new System.Windows.Forms.PropertyGrid();
			this.panelLayoutInfo = new System.Windows.Forms.Panel();
			this.groupBoxLayoutInfo = new System.Windows.Forms.GroupBox();
			this.tabPagePropertyBag = new Xceed.Chart.UIControls.TabPage();
			this.propertyGridPropertyBag = new System.Windows.Forms.PropertyGrid();
			this.tabPageStripes = new Xceed.Chart.UIControls.TabPage();
			this.tabPageCustomLabels = new Xceed.Chart.UIControls.TabPage();
			this.dataGridAxisPositions = new System.Windows.Forms.DataGrid();
			this.dataViewAxisPositions = new System.Data.DataView();
			this.groupBoxShowAxis.SuspendLayout();
			this.tabControlMain.SuspendLayout();
			this.tabPageLayout.SuspendLayout();
			this.tabPageScales.SuspendLayout();
			this.tabControlScales.SuspendLayout();
			this.tabPageDimensionScale.SuspendLayout();
			this.tabPageNumericScale.SuspendLayout();
			this.tabPageLogarithmicScale.SuspendLayout();
			this.tabPageDateTimeScale.SuspendLayout();
			this.tabPageDisplay.SuspendLayout();
			this.panelShowAxis.SuspendLayout();
			this.tabPageTicks.SuspendLayout();
			this.tabPageText.SuspendLayout();
			this.panelTextLayout.SuspendLayout();
			this.tabPageBadge.SuspendLayout();
			this.panelLayoutInfo.SuspendLayout();
			this.groupBoxLayoutInfo.SuspendLayout();
			this.tabPagePropertyBag.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)(this.dataGridAxisPositions)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.dataViewAxisPositions)).BeginInit();
			this.SuspendLayout();
			// 
			// propertyGridLayout
			// 
			this.propertyGridLayout.CommandsVisibleIfAvailable = true;
			this.propertyGridLayout.Dock = System.Windows.Forms.DockStyle.Fill;
			this.propertyGridLayout.HelpVisible = false;
			this.propertyGridLayout.LargeButtons = false;
			this.propertyGridLayout.LineColor = System.Drawing.SystemColors.ScrollBar;
			this.propertyGridLayout.Name = "propertyGridLayout";
			this.propertyGridLayout.Size = new System.Drawing.Size(365, 297);
			this.propertyGridLayout.TabIndex = 2;
			this.propertyGridLayout.Text = "propertyGrid";
			this.propertyGridLayout.ToolbarVisible = false;
			this.propertyGridLayout.ViewBackColor = System.Drawing.SystemColors.Window;
			this.propertyGridLayout.ViewForeColor = System.Drawing.SystemColors.WindowText;
			// 
			// splitter
			// 
			this.splitter.Dock = System.Windows.Forms.DockStyle.Bottom;
			this.splitter.Location = new System.Drawing.Point(0, 341);
			this.splitter.Name = "splitter";
			this.splitter.Size = new System.Drawing.Size(373, 1);
			this.splitter.TabIndex = 4;
			this.splitter.TabStop = false;
			// 
			// comboBoxTextLayout
			// 
			this.comboBoxTextLayout.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
				| System.Windows.Forms.AnchorStyles.Right)));
			this.comboBoxTextLayout.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			this.comboBoxTextLayout.Items.AddRange(new object[] {
															"NormalNoAxis",
															"NormalXAxis",
															"NormalYAxis",
															"Oriented",
															"RadialAxis",
															"RadialWithLineAxis"});
			this.comboBoxTextLayout.Location = new System.Drawing.Point(8, 29);
			this.comboBoxTextLayout.Name = "comboBoxTextLayout";
			this.comboBoxTextLayout.Size = new System.Drawing.Size(346, 21);
			this.comboBoxTextLayout.TabIndex = 5;
			this.comboBoxTextLayout.SelectedIndexChanged += new System.EventHandler(this.OnTextLayoutSelectedIndexChanged);
			// 
			// labelTextLayout
			// 
			this.labelTextLayout.Location = new System.Drawing.Point(8, 8);
			this.labelTextLayout.Name = "labelTextLayout";
			this.labelTextLayout.Size = new System.Drawing.Size(146, 13);
			this.labelTextLayout.TabIndex = 4;
			this.labelTextLayout.Text = "Predefined Text Layout:";
			// 
			// groupBoxShowAxis
			// 
			this.groupBoxShowAxis.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
				| System.Windows.Forms.AnchorStyles.Left) 
				| System.Windows.Forms.AnchorStyles.Right)));
			this.groupBoxShowAxis.Controls.AddRange(new System.Windows.Forms.Control[] {
																					 this.labelMinorTicks,
																					 this.labelMajorTicks,
																					 this.checkedListBoxMinorTicks,
																					 this.checkedListBoxMajorTicks});
			this.groupBoxShowAxis.Location = new System.Drawing.Point(8, 8);
			this.groupBoxShowAxis.Name = "groupBoxShowAxis";
			this.groupBoxShowAxis.Size = new System.Drawing.Size(349, 102);
			this.groupBoxShowAxis.TabIndex = 3;
			this.groupBoxShowAxis.TabStop = false;
			this.groupBoxShowAxis.Text = "Show axis on...";
			// 
			// labelMinorTicks
			// 
			this.labelMinorTicks.Location = new System.Drawing.Point(183, 15);
			this.labelMinorTicks.Name = "labelMinorTicks";
			this.labelMinorTicks.Size = new System.Drawing.Size(116, 14);
			this.labelMinorTicks.TabIndex = 2;
			this.labelMinorTicks.Text = "Minor Axis Ticks";
			// 
			// labelMajorTicks
			// 
			this.labelMajorTicks.Location = new System.Drawing.Point(7, 16);
			this.labelMajorTicks.Name = "labelMajorTicks";
			this.labelMajorTicks.Size = new System.Drawing.Size(121, 14);
			this.labelMajorTicks.TabIndex = 1;
			this.labelMajorTicks.Text = "Major Axis Ticks + Labels";
			// 
			// checkedListBoxMinorTicks
			// 
			this.checkedListBoxMinorTicks.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
				| System.Windows.Forms.AnchorStyles.Right)));
			this.checkedListBoxMinorTicks.CheckOnClick = true;
			this.checkedListBoxMinorTicks.Location = new System.Drawing.Point(183, 32);
			this.checkedListBoxMinorTicks.Name = "checkedListBoxMinorTicks";
			this.checkedListBoxMinorTicks.Size = new System.Drawing.Size(159, 64);
			this.checkedListBoxMinorTicks.TabIndex = 0;
			// 
			// checkedListBoxMajorTicks
			// 
			this.checkedListBoxMajorTicks.CheckOnClick = true;
			this.checkedListBoxMajorTicks.Location = new System.Drawing.Point(7, 32);
			this.checkedListBoxMajorTicks.Name = "checkedListBoxMajorTicks";
			this.checkedListBoxMajorTicks.Size = new System.Drawing.Size(168, 64);
			this.checkedListBoxMajorTicks.TabIndex = 2;
			// 
			// tabControlMain
			// 
			this.tabControlMain.Controls.AddRange(new System.Windows.Forms.Control[] {
																					 this.tabPageLayout,
																					 this.tabPageConstLines,
																					 this.tabPageScales,
																					 this.tabPageDisplay,
																					 this.tabPageTicks,
																					 this.tabPageText,
																					 this.tabPageBadge,
																					 this.tabPagePropertyBag,
																					 this.tabPageStripes,
																					 this.tabPageCustomLabels});
			this.tabControlMain.Dock = System.Windows.Forms.DockStyle.Fill;
			this.tabControlMain.Name = "tabControlMain";
			this.tabControlMain.SelectedIndex = 0;
			this.tabControlMain.Size = new System.Drawing.Size(373, 341);
			this.tabControlMain.TabIndex = 6;
			this.tabControlMain.SelectedTabChanged += new System.EventHandler(this.OnSelectedTabChanged);
			// 
			// tabPageLayout
			// 
			this.tabPageLayout.Controls.AddRange(new System.Windows.Forms.Control[] {
																					 this.propertyGridLayout});
			this.tabPageLayout.Location = new System.Drawing.Point(4, 40);
			this.tabPageLayout.Name = "tabPageLayout";
			this.tabPageLayout.Size = new System.Drawing.Size(365, 297);
			this.tabPageLayout.TabIndex = 0;
			this.tabPageLayout.Caption = "Layout";
			// 
			// tabPageConstLines
			// 
			this.tabPageConstLines.Location = new System.Drawing.Point(4, 40);
			this.tabPageConstLines.Name = "tabPageConstLines";
			this.tabPageConstLines.Size = new System.Drawing.Size(365, 297);
			this.tabPageConstLines.TabIndex = 5;
			this.tabPageConstLines.Caption = "Constant Lines";
			// 
			// tabPageScales
			// 
			this.tabPageScales.Controls.AddRange(new System.Windows.Forms.Control[] {
																					 this.tabControlScales});
			this.tabPageScales.Location = new System.Drawing.Point(4, 40);
			this.tabPageScales.Name = "tabPageScales";
			this.tabPageScales.Size = new System.Drawing.Size(365, 297);
			this.tabPageScales.TabIndex = 1;
			this.tabPageScales.Caption = "Scales";
			// 
			// tabControlScales
			// 
			this.tabControlScales.Controls.AddRange(new System.Windows.Forms.Control[] {
																					 this.tabPageDimensionScale,
																					 this.tabPageNumericScale,
																					 this.tabPageLogarithmicScale,
																					 this.tabPageDateTimeScale});
			this.tabControlScales.Dock = System.Windows.Forms.DockStyle.Fill;
			this.tabControlScales.Name = "tabControlScales";
			this.tabControlScales.SelectedIndex = 0;
			this.tabControlScales.Size = new System.Drawing.Size(365, 297);
			this.tabControlScales.TabIndex = 0;
			// 
			// tabPageDimensionScale
			// 
			this.tabPageDimensionScale.Controls.AddRange(new System.Windows.Forms.Control[] {
																					 this.propertyGridDimensionScale});
			this.tabPageDimensionScale.Location = new System.Drawing.Point(4, 22);
			this.tabPageDimensionScale.Name = "tabPageDimensionScale";
			this.tabPageDimensionScale.Size = new System.Drawing.Size(357, 271);
			this.tabPageDimensionScale.TabIndex = 0;
			this.tabPageDimensionScale.Caption = "DimensionScale";
			// 
			// propertyGridDimensionScale
			// 
			this.propertyGridDimensionScale.CommandsVisibleIfAvailable = true;
			this.propertyGridDimensionScale.Dock = System.Windows.Forms.DockStyle.Fill;
			this.propertyGridDimensionScale.HelpVisible = false;
			this.propertyGridDimensionScale.LargeButtons = false;
			this.propertyGridDimensionScale.LineColor = System.Drawing.SystemColors.ScrollBar;
			this.propertyGridDimensionScale.Name = "propertyGridDimensionScale";
			this.propertyGridDimensionScale.Size = new System.Drawing.Size(357, 271);
			this.propertyGridDimensionScale.TabIndex = 3;
			this.propertyGridDimensionScale.Text = "propertyGrid2";
			this.propertyGridDimensionScale.ToolbarVisible = false;
			this.propertyGridDimensionScale.ViewBackColor = System.Drawing.SystemColors.Window;
			this.propertyGridDimensionScale.ViewForeColor = System.Drawing.SystemColors.WindowText;
			// 
			// tabPageNumericScale
			// 
			this.tabPageNumericScale.Controls.AddRange(new System.Windows.Forms.Control[] {
																					 this.propertyGridNumericScale});
			this.tabPageNumericScale.Location = new System.Drawing.Point(4, 22);
			this.tabPageNumericScale.Name = "tabPageNumericScale";
			this.tabPageNumericScale.Size = new System.Drawing.Size(357, 271);
			this.tabPageNumericScale.TabIndex = 1;
			this.tabPageNumericScale.Caption = "NumericScale";
			// 
			// propertyGridNumericScale
			// 
			this.propertyGridNumericScale.CommandsVisibleIfAvailable = true;
			this.propertyGridNumericScale.Dock = System.Windows.Forms.DockStyle.Fill;
			this.propertyGridNumericScale.HelpVisible = false;
			this.propertyGridNumericScale.LargeButtons = false;
			this.propertyGridNumericScale.LineColor = System.Drawing.SystemColors.ScrollBar;
			this.propertyGridNumericScale.Name = "propertyGridNumericScale";
			this.propertyGridNumericScale.Size = new System.Drawing.Size(357, 271);
			this.propertyGridNumericScale.TabIndex = 4;
			this.propertyGridNumericScale.Text = "propertyGrid3";
			this.propertyGridNumericScale.ToolbarVisible = false;
			this.propertyGridNumericScale.ViewBackColor = System.Drawing.SystemColors.Window;
			this.propertyGridNumericScale.ViewForeColor = System.Drawing.SystemColors.WindowText;
			// 
			// tabPageLogarithmicScale
			// 
			this.tabPageLogarithmicScale.Controls.AddRange(new System.Windows.Forms.Control[] {
																					 this.propertyGridLogarithmicScale});
			this.tabPageLogarithmicScale.Location = new System.Drawing.Point(4, 22);
			this.tabPageLogarithmicScale.Name = "tabPageLogarithmicScale";
			this.tabPageLogarithmicScale.Size = new System.Drawing.Size(357, 271);
			this.tabPageLogarithmicScale.TabIndex = 2;
			this.tabPageLogarithmicScale.Caption = "LogarithmicScale";
			// 
			// propertyGridLogarithmicScale
			// 
			this.propertyGridLogarithmicScale.CommandsVisibleIfAvailable = true;
			this.propertyGridLogarithmicScale.Dock = System.Windows.Forms.DockStyle.Fill;
			this.propertyGridLogarithmicScale.HelpVisible = false;
			this.propertyGridLogarithmicScale.LargeButtons = false;
			this.propertyGridLogarithmicScale.LineColor = System.Drawing.SystemColors.ScrollBar;
			this.propertyGridLogarithmicScale.Name = "propertyGridLogarithmicScale";
			this.propertyGridLogarithmicScale.Size = new System.Drawing.Size(357, 271);
			this.propertyGridLogarithmicScale.TabIndex = 5;
			this.propertyGridLogarithmicScale.Text = "propertyGrid4";
			this.propertyGridLogarithmicScale.ToolbarVisible = false;
			this.propertyGridLogarithmicScale.ViewBackColor = System.Drawing.SystemColors.Window;
			this.propertyGridLogarithmicScale.ViewForeColor = System.Drawing.SystemColors.WindowText;
			// 
			// tabPageDateTimeScale
			// 
			this.tabPageDateTimeScale.Controls.AddRange(new System.Windows.Forms.Control[] {
																					 this.propertyGridDateTimeScale});
			this.tabPageDateTimeScale.Location = new System.Drawing.Point(4, 22);
			this.tabPageDateTimeScale.Name = "tabPageDateTimeScale";
			this.tabPageDateTimeScale.Size = new System.Drawing.Size(357, 271);
			this.tabPageDateTimeScale.TabIndex = 3;
			this.tabPageDateTimeScale.Caption = "DateTimeScale";
			// 
			// propertyGridDateTimeScale
			// 
			this.propertyGridDateTimeScale.CommandsVisibleIfAvailable = true;
			this.propertyGridDateTimeScale.Dock = System.Windows.Forms.DockStyle.Fill;
			this.propertyGridDateTimeScale.HelpVisible = false;
			this.propertyGridDateTimeScale.LargeButtons = false;
			this.propertyGridDateTimeScale.LineColor = System.Drawing.SystemColors.ScrollBar;
			this.propertyGridDateTimeScale.Name = "propertyGridDateTimeScale";
			this.propertyGridDateTimeScale.Size = new System.Drawing.Size(357, 271);
			this.propertyGridDateTimeScale.TabIndex = 6;
			this.propertyGridDateTimeScale.Text = "propertyGrid5";
			this.propertyGridDateTimeScale.ToolbarVisible = false;
			this.propertyGridDateTimeScale.ViewBackColor = System.Drawing.SystemColors.Window;
			this.propertyGridDateTimeScale.ViewForeColor = System.Drawing.SystemColors.WindowText;
			// 
			// tabPageDisplay
			// 
			this.tabPageDisplay.Controls.AddRange(new System.Windows.Forms.Control[] {
																					 this.propertyGridDisplay,
																					 this.panelShowAxis});
			this.tabPageDisplay.Location = new System.Drawing.Point(4, 40);
			this.tabPageDisplay.Name = "tabPageDisplay";
			this.tabPageDisplay.Size = new System.Drawing.Size(365, 297);
			this.tabPageDisplay.TabIndex = 2;
			this.tabPageDisplay.Caption = "Display";
			// 
			// propertyGridDisplay
			// 
			this.propertyGridDisplay.CommandsVisibleIfAvailable = true;
			this.propertyGridDisplay.Dock = System.Windows.Forms.DockStyle.Fill;
			this.propertyGridDisplay.HelpVisible = false;
			this.propertyGridDisplay.LargeButtons = false;
			this.propertyGridDisplay.LineColor = System.Drawing.SystemColors.ScrollBar;
			this.propertyGridDisplay.Name = "propertyGridDisplay";
			this.propertyGridDisplay.Size = new System.Drawing.Size(365, 182);
			this.propertyGridDisplay.TabIndex = 7;
			this.propertyGridDisplay.Text = "propertyGrid6";
			this.propertyGridDisplay.ToolbarVisible = false;
			this.propertyGridDisplay.ViewBackColor = System.Drawing.SystemColors.Window;
			this.propertyGridDisplay.ViewForeColor = System.Drawing.SystemColors.WindowText;
			// 
			// panelShowAxis
			// 
			this.panelShowAxis.Controls.AddRange(new System.Windows.Forms.Control[] {
																					 this.groupBoxShowAxis});
			this.panelShowAxis.Dock = System.Windows.Forms.DockStyle.Bottom;
			this.panelShowAxis.Location = new System.Drawing.Point(0, 182);
			this.panelShowAxis.Name = "panelShowAxis";
			this.panelShowAxis.Size = new System.Drawing.Size(365, 115);
			this.panelShowAxis.TabIndex = 4;
			// 
			// tabPageTicks
			// 
			this.tabPageTicks.Controls.AddRange(new System.Windows.Forms.Control[] {
																					 this.propertyGridTicks});
			this.tabPageTicks.Location = new System.Drawing.Point(4, 40);
			this.tabPageTicks.Name = "tabPageTicks";
			this.tabPageTicks.Size = new System.Drawing.Size(365, 297);
			this.tabPageTicks.TabIndex = 3;
			this.tabPageTicks.Caption = "Tics";
			// 
			// propertyGridTicks
			// 
			this.propertyGridTicks.CommandsVisibleIfAvailable = true;
			this.propertyGridTicks.Dock = System.Windows.Forms.DockStyle.Fill;
			this.propertyGridTicks.HelpVisible = false;
			this.propertyGridTicks.LargeButtons = false;
			this.propertyGridTicks.LineColor = System.Drawing.SystemColors.ScrollBar;
			this.propertyGridTicks.Name = "propertyGridTicks";
			this.propertyGridTicks.Size = new System.Drawing.Size(365, 297);
			this.propertyGridTicks.TabIndex = 7;
			this.propertyGridTicks.Text = "propertyGrid9";
			this.propertyGridTicks.ToolbarVisible = false;
			this.propertyGridTicks.ViewBackColor = System.Drawing.SystemColors.Window;
			this.propertyGridTicks.ViewForeColor = System.Drawing.SystemColors.WindowText;
			// 
			// tabPageText
			// 
			this.tabPageText.Controls.AddRange(new System.Windows.Forms.Control[] {
																					 this.propertyGridText,
																					 this.panelTextLayout});
			this.tabPageText.Location = new System.Drawing.Point(4, 40);
			this.tabPageText.Name = "tabPageText";
			this.tabPageText.Size = new System.Drawing.Size(365, 297);
			this.tabPageText.TabIndex = 8;
			this.tabPageText.Caption = "Text";
			// 
			// propertyGridText
			// 
			this.propertyGridText.CommandsVisibleIfAvailable = true;
			this.propertyGridText.Dock = System.Windows.Forms.DockStyle.Fill;
			this.propertyGridText.HelpVisible = false;
			this.propertyGridText.LargeButtons = false;
			this.propertyGridText.LineColor = System.Drawing.SystemColors.ScrollBar;
			this.propertyGridText.Name = "propertyGridText";
			this.propertyGridText.Size = new System.Drawing.Size(365, 236);
			this.propertyGridText.TabIndex = 9;
			this.propertyGridText.Text = "propertyGrid7";
			this.propertyGridText.ToolbarVisible = false;
			this.propertyGridText.ViewBackColor = System.Drawing.SystemColors.Window;
			this.propertyGridText.ViewForeColor = System.Drawing.SystemColors.WindowText;
			// 
			// panelTextLayout
			// 
			this.panelTextLayout.Controls.AddRange(new System.Windows.Forms.Control[] {
																					  this.comboBoxTextLayout,
																					  this.labelTextLayout});
			this.panelTextLayout.Dock = System.Windows.Forms.DockStyle.Bottom;
			this.panelTextLayout.Location = new System.Drawing.Point(0, 236);
			this.panelTextLayout.Name = "panelTextLayout";
			this.panelTextLayout.Size = new System.Drawing.Size(365, 61);
			this.panelTextLayout.TabIndex = 6;
			// 
			// tabPageBadge
			// 
			this.tabPageBadge.Controls.AddRange(new System.Windows.Forms.Control[] {
																					 this.propertyGridBadge,
																					 this.panelLayoutInfo});
			this.tabPageBadge.Location = new System.Drawing.Point(4, 40);
			this.tabPageBadge.Name = "tabPageBadge";
			this.tabPageBadge.Size = new System.Drawing.Size(365, 297);
			this.tabPageBadge.TabIndex = 4;
			this.tabPageBadge.Caption = "Badge";
			// 
			// propertyGridBadge
			// 
			this.propertyGridBadge.CommandsVisibleIfAvailable = true;
			this.propertyGridBadge.Dock = System.Windows.Forms.DockStyle.Fill;
			this.propertyGridBadge.HelpVisible = false;
			this.propertyGridBadge.LargeButtons = false;
			this.propertyGridBadge.LineColor = System.Drawing.SystemColors.ScrollBar;
			this.propertyGridBadge.Name = "propertyGridBadge";
			this.propertyGridBadge.Size = new System.Drawing.Size(365, 182);
			this.propertyGridBadge.TabIndex = 8;
			this.propertyGridBadge.Text = "propertyGrid8";
			this.propertyGridBadge.ToolbarVisible = false;
			this.propertyGridBadge.ViewBackColor = System.Drawing.SystemColors.Window;
			this.propertyGridBadge.ViewForeColor = System.Drawing.SystemColors.WindowText;
			// 
			// panelLayoutInfo
			// 
			this.panelLayoutInfo.Controls.AddRange(new System.Windows.Forms.Control[] {
																					  this.groupBoxLayoutInfo});
			this.panelLayoutInfo.Dock = System.Windows.Forms.DockStyle.Bottom;
			this.panelLayoutInfo.Location = new System.Drawing.Point(0, 182);
			this.panelLayoutInfo.Name = "panelLayoutInfo";
			this.panelLayoutInfo.Size = new System.Drawing.Size(365, 115);
			this.panelLayoutInfo.TabIndex = 9;
			// 
			// groupBoxLayoutInfo
			// 
			this.groupBoxLayoutInfo.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
				| System.Windows.Forms.AnchorStyles.Left) 
				| System.Windows.Forms.AnchorStyles.Right)));
			this.groupBoxLayoutInfo.Controls.AddRange(new System.Windows.Forms.Control[] {
																					 this.dataGridAxisPositions});
			this.groupBoxLayoutInfo.Location = new System.Drawing.Point(8, 8);
			this.groupBoxLayoutInfo.Name = "groupBoxLayoutInfo";
			this.groupBoxLayoutInfo.Size = new System.Drawing.Size(350, 102);
			this.groupBoxLayoutInfo.TabIndex = 3;
			this.groupBoxLayoutInfo.TabStop = false;
			this.groupBoxLayoutInfo.Text = "Layout Info";
			// 
			// tabPagePropertyBag
			// 
			this.tabPagePropertyBag.Controls.AddRange(new System.Windows.Forms.Control[] {
																					 this.propertyGridPropertyBag});
			this.tabPagePropertyBag.Location = new System.Drawing.Point(4, 40);
			this.tabPagePropertyBag.Name = "tabPagePropertyBag";
			this.tabPagePropertyBag.Size = new System.Drawing.Size(365, 297);
			this.tabPagePropertyBag.TabIndex = 9;
			this.tabPagePropertyBag.Caption = "Property Bag";
			// 
			// propertyGridPropertyBag
			// 
			this.propertyGridPropertyBag.CommandsVisibleIfAvailable = true;
			this.propertyGridPropertyBag.Dock = System.Windows.Forms.DockStyle.Fill;
			this.propertyGridPropertyBag.HelpVisible = false;
			this.propertyGridPropertyBag.LargeButtons = false;
			this.propertyGridPropertyBag.LineColor = System.Drawing.SystemColors.ScrollBar;
			this.propertyGridPropertyBag.Name = "propertyGridPropertyBag";
			this.propertyGridPropertyBag.Size = new System.Drawing.Size(365, 297);
			this.propertyGridPropertyBag.TabIndex = 10;
			this.propertyGridPropertyBag.Text = "propertyGrid10";
			this.propertyGridPropertyBag.ToolbarVisible = false;
			this.propertyGridPropertyBag.ViewBackColor = System.Drawing.SystemColors.Window;
			this.propertyGridPropertyBag.ViewForeColor = System.Drawing.SystemColors.WindowText;
			// 
			// tabPageStripes
			// 
			this.tabPageStripes.Location = new System.Drawing.Point(4, 40);
			this.tabPageStripes.Name = "tabPageStripes";
			this.tabPageStripes.Size = new System.Drawing.Size(365, 297);
			this.tabPageStripes.TabIndex = 6;
			this.tabPageStripes.Caption = "Stripes";
			// 
			// tabPageCustomLabels
			// 
			this.tabPageCustomLabels.Location = new System.Drawing.Point(4, 40);
			this.tabPageCustomLabels.Name = "tabPageCustomLabels";
			this.tabPageCustomLabels.Size = new System.Drawing.Size(365, 297);
			this.tabPageCustomLabels.TabIndex = 7;
			this.tabPageCustomLabels.Caption = "Custom Tic Label";
			// 
			// dataGridAxisPositions
			// 
			this.dataGridAxisPositions.AllowSorting = false;
			this.dataGridAxisPositions.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
				| System.Windows.Forms.AnchorStyles.Left) 
				| System.Windows.Forms.AnchorStyles.Right)));
			this.dataGridAxisPositions.CaptionVisible = false;
			this.dataGridAxisPositions.DataMember = "";
			this.dataGridAxisPositions.DataSource = this.dataViewAxisPositions;
			this.dataGridAxisPositions.HeaderForeColor = System.Drawing.SystemColors.ControlText;
			this.dataGridAxisPositions.Location = new System.Drawing.Point(8, 19);
			this.dataGridAxisPositions.Name = "dataGridAxisPositions";
			this.dataGridAxisPositions.Size = new System.Drawing.Size(334, 75);
			this.dataGridAxisPositions.TabIndex = 0;
			// 
			// dataViewAxisPositions
			// 
			this.dataViewAxisPositions.AllowDelete = false;
			this.dataViewAxisPositions.AllowNew = false;
			// 
			// WinFormAxis
			// 
			this.Controls.AddRange(new System.Windows.Forms.Control[] {
																		  this.tabControlMain,
																		  this.splitter});
			this.Name = "WinFormAxis";
			this.Size = new System.Drawing.Size(373, 342);
			this.Load += new System.EventHandler(this.OnControlLoad);
			this.groupBoxShowAxis.ResumeLayout(false);
			this.tabControlMain.ResumeLayout(false);
			this.tabPageLayout.ResumeLayout(false);
			this.tabPageScales.ResumeLayout(false);
			this.tabControlScales.ResumeLayout(false);
			this.tabPageDimensionScale.ResumeLayout(false);
			this.tabPageNumericScale.ResumeLayout(false);
			this.tabPageLogarithmicScale.ResumeLayout(false);
			this.tabPageDateTimeScale.ResumeLayout(false);
			this.tabPageDisplay.ResumeLayout(false);
			this.panelShowAxis.ResumeLayout(false);
			this.tabPageTicks.ResumeLayout(false);
			this.tabPageText.ResumeLayout(false);
			this.panelTextLayout.ResumeLayout(false);
			this.tabPageBadge.ResumeLayout(false);
			this.panelLayoutInfo.ResumeLayout(false);
			this.groupBoxLayoutInfo.ResumeLayout(false);
			this.tabPagePropertyBag.ResumeLayout(false);
			((System.ComponentModel.ISupportInitialize)(this.dataGridAxisPositions)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.dataViewAxisPositions)).EndInit();
			this.ResumeLayout(false);

		}



		
		[MethodImpl(MethodImplOptions.NoInlining)]
        public override void UpdateObject( ref object obj )
		{
			// A null target writes nothing back.
			if ( obj == null )
				return;

			Xceed.Chart.Core.Axis axis = (Xceed.Chart.Core.Axis)obj;

			// Position i in both checklists stands for WallTypeList[i], the order in which
			// UpdateFromObject added the items. For example, with two walls and only item 1
			// checked in the major list, wall 0 hides major ticks and wall 1 shows them.
			for ( int i = 0; i < axis.WallTypeList.Count; i++ )
			{
				Xceed.Chart.Core.ChartWallType wallType = (Xceed.Chart.Core.ChartWallType)axis.WallTypeList[i];
				bool b1 = checkedListBoxMajorTicks.CheckedIndices.Contains( i );
				bool b2 = checkedListBoxMinorTicks.CheckedIndices.Contains( i );
				axis.SetMajorShowAtWall( wallType, b1 );
				axis.SetMinorShowAtWall( wallType, b2 );
			}

			// The selected scale sub-tab index becomes the scale mode. Choosing the third tab
			// gives (AxisScaleMode)2, which reverses the assignment made in UpdateFromObject.
			axis.ScaleMode = (AxisScaleMode)tabControlScales.SelectedIndex;

			// UpdateOutCollection must run before m_CollectionOut is read so that the editor's
			// current rows are taken. Each editor must already exist from UpdateFromObject.
			ConstLinesEditor.UpdateOutCollection();
			axis.ConstLines = (Xceed.Chart.Core.AxisConstLineCollection)ConstLinesEditor.m_CollectionOut;
			StripesEditor.UpdateOutCollection();
			axis.Stripes = (Xceed.Chart.Core.AxisStripeCollection)StripesEditor.m_CollectionOut;
			LabelsEditor.UpdateOutCollection();
			axis.CustomLabels = (Xceed.Chart.Core.AxisLabelCollection)LabelsEditor.m_CollectionOut;
		}


		
		[MethodImpl(MethodImplOptions.NoInlining)]
        public override void UpdateFromObject( object obj )
		{
			// Clearing first keeps repeated loads from stacking duplicate tabs. For a null target
			// the control is left with no tabs and no position table.
			tabControlMain.TabPages.Clear();			

			dataViewAxisPositions.Table = null;

			if ( obj == null )
				return;

			TargetAxis = (Xceed.Chart.Core.Axis)obj;
			
			// Hidden and layout-suspended while the tabs are rebuilt, then shown again at the end.
			tabControlMain.Visible = false;
			tabControlMain.SuspendLayout();

			tabPageLayout.Caption = "Layout";
			tabControlMain.TabPages.Add( tabPageLayout );

			// BrowsableAttributes limits the grid to properties whose category matches one of
			// these, so each tab shows its own slice of the same axis object.
			AttributeCollection browsableAttributes = new AttributeCollection( new Attribute[]
				{
					new CategoryAttribute( "Dimension" ) , new CategoryAttribute( "Layout" ) ,
					new CategoryAttribute( "Layout - Wall Information" ) , new CategoryAttribute( "LayoutInfo" ) }
				);

			propertyGridLayout.BrowsableAttributes = browsableAttributes;
			
			propertyGridLayout.SelectedObject = TargetAxis;

			tabPageScales.Caption = "Scales";
			tabControlMain.TabPages.Add( tabPageScales );

			propertyGridDimensionScale.SelectedObject = TargetAxis.DimensionScale;
			propertyGridNumericScale.SelectedObject = TargetAxis.NumericScale;
			propertyGridLogarithmicScale.SelectedObject = TargetAxis.LogarithmicScale;
			propertyGridDateTimeScale.SelectedObject = TargetAxis.DateTimeScale;

			// Opens the scale sub-tab whose index equals the axis's current scale mode.
			tabControlScales.SelectedIndex = (int)TargetAxis.ScaleMode;

			tabPageDisplay.Caption = "Display";
			tabControlMain.TabPages.Add( tabPageDisplay );

			browsableAttributes = new AttributeCollection( new Attribute[]
				{	new CategoryAttribute( "Display" )	}	);

			propertyGridDisplay.BrowsableAttributes = browsableAttributes;

			propertyGridDisplay.SelectedObject = TargetAxis;


			// Polar and radar axes get no wall panel. The checklists keep whatever items they had
			// before.
			if ( TargetAxis is PolarAxis || TargetAxis is RadarAxis )
			{
				panelShowAxis.Visible = false;
			}
			else
			{
				panelShowAxis.Visible = true;
				checkedListBoxMajorTicks.Items.Clear();
				checkedListBoxMinorTicks.Items.Clear();
				Xceed.Chart.Core.Chart chart = TargetAxis.OwnerChart;
				for ( int i = 0; i < TargetAxis.WallTypeList.Count; i++ )
				{
					// Each wall type in the axis's list is shown by its wall's name, checked
					// according to the axis's current major or minor setting.
					ChartWall wall = chart.Walls.GetWall( (ChartWallType)TargetAxis.WallTypeList[i] );
					bool majorTicks = TargetAxis.GetMajorShowAtWall( wall.WallType2 );
					bool minorTicks = TargetAxis.GetMinorShowAtWall( wall.WallType2 );
					checkedListBoxMajorTicks.Items.Add( wall.GetWallTypeName(), majorTicks );
					checkedListBoxMinorTicks.Items.Add( wall.GetWallTypeName(), minorTicks );
				}
			}

			tabPageTicks.Caption ="Tics";
			tabControlMain.TabPages.Add( tabPageTicks );

			browsableAttributes = new AttributeCollection( new Attribute[]
				{	new CategoryAttribute( "Layout" ), new CategoryAttribute( "Layout - Wall Information" ) }	);
			
			propertyGridTicks.BrowsableAttributes = browsableAttributes;

			propertyGridTicks.SelectedObject = TargetAxis;

			// The Text tab keeps its designer caption and is not renamed here.
			tabControlMain.TabPages.Add( tabPageText );

			browsableAttributes = new AttributeCollection( new Attribute[]
				{	new CategoryAttribute( "Layout" )	}	);
			
			propertyGridText.BrowsableAttributes = browsableAttributes;

			propertyGridText.SelectedObject = TargetAxis;

			tabPageBadge.Caption = "Badge";
			tabControlMain.TabPages.Add( tabPageBadge );

			browsableAttributes = new AttributeCollection( new Attribute[]
				{	new CategoryAttribute( "Layout" )	}	);
			
			propertyGridBadge.BrowsableAttributes = browsableAttributes;

			propertyGridBadge.SelectedObject = TargetAxis;

			// Builds or hides the Layout Info table shown on the Badge tab.
			UpdateAxisPositions();

			tabPagePropertyBag.Caption = "Property Bag";
			tabControlMain.TabPages.Add( tabPagePropertyBag );
			propertyGridPropertyBag.SelectedObject = TargetAxis.RulerInstance;


			tabPageConstLines.Caption = "Constant Lines";
			tabControlMain.TabPages.Add( tabPageConstLines );
			// Removing the previous editor form before adding a new one keeps exactly one editor
			// per tab. The form is given its input collection, loaded, made borderless, docked to
			// fill and shown, so it acts as an embedded child.
			tabPageConstLines.Controls.Clear();
			ConstLinesEditor = new AxisConstLineEditorForms.AxisConstLineCollectionForm( false );
			tabPageConstLines.Controls.Add( ConstLinesEditor );
			ConstLinesEditor.m_CollectionIn = TargetAxis.ConstLineStore;
			ConstLinesEditor.UpdateFromInCollection();
			ConstLinesEditor.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None;
			ConstLinesEditor.Dock = DockStyle.Fill;
			ConstLinesEditor.Show();
			
			tabPageStripes.Caption = "Stripes";
			tabControlMain.TabPages.Add( tabPageStripes );
			tabPageStripes.Controls.Clear();
			StripesEditor = new CollectionForms.AxisStripeCollectionForm( false );
			tabPageStripes.Controls.Add( StripesEditor );
			StripesEditor.m_CollectionIn = TargetAxis.StripeStore;
			StripesEditor.UpdateFromInCollection();
			StripesEditor.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None;
			StripesEditor.Dock = DockStyle.Fill;
			StripesEditor.Show();

			tabPageCustomLabels.Caption = "Custom Tic Label";
			tabControlMain.TabPages.Add( tabPageCustomLabels );
			tabPageCustomLabels.Controls.Clear();
			LabelsEditor = new Xceed.Chart.Forms.AxisLabelCollectionForm( false );
			tabPageCustomLabels.Controls.Add( LabelsEditor );
			LabelsEditor.m_CollectionIn = TargetAxis.LabelStore;
			LabelsEditor.UpdateFromInCollection();
			LabelsEditor.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None;
			LabelsEditor.Dock = DockStyle.Fill;
			LabelsEditor.Show();

			tabControlMain.ResumeLayout();
			tabControlMain.Visible = true;
		}

		
		/// <summary>
		/// Lists the chart's other axes that could position this one and lets the user set position
		/// and reversal per axis.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
        private void UpdateAxisPositions()
		{
			if ( TargetAxis is PolarAxis || TargetAxis is RadarAxis )
			{
				panelLayoutInfo.Visible = false;
			}
			else
			{
				panelLayoutInfo.Visible = true;
				DataTable tbl = new DataTable( "Axis Positions" );
				// Id and Name are read-only. Only Position and Reversed can be edited in the grid.
				DataColumn col = tbl.Columns.Add( "Id", typeof( int ) );
				col.ReadOnly = true;
				col = tbl.Columns.Add( "Name", typeof( string ) );
				col.ReadOnly = true;
				tbl.Columns.Add( "Position", typeof( double ) );
				tbl.Columns.Add( "Reversed", typeof( bool ) );

				foreach ( Xceed.Chart.Core.Axis axis in TargetAxis.OwnerChart.AxisList )
				{
					// Skips the axis itself and any axis of the same orientation. For example,
					// when editing a horizontal axis in a chart with two horizontal axes and one
					// vertical, only the vertical axis gets a row.
					if ( axis.AxisId != TargetAxis.AxisId && axis.OrientationValue != TargetAxis.OrientationValue )
					{
						Xceed.Chart.Steps.TickStep syncRequest = TargetAxis.SyncRequests.FindByAxisId( axis.AxisId );
						double axisPosition;
						bool axisReversed;
						// With no sync request for that axis, the row shows position 0 and not
						// reversed. Otherwise the request's interval and enabled fields fill those
						// two columns.
						if ( syncRequest == null )
						{
							axisPosition = 0;
							axisReversed = false;
						}
						else
						{
							axisPosition = syncRequest.interval;
							axisReversed = syncRequest.enabled;
						}

						object[] row = new object[]
							{ axis.AxisId, axis.GetName(), axisPosition, axisReversed };
						tbl.Rows.Add( row );
					}
				}

				this.dataViewAxisPositions.Table = tbl;

				// Column styles apply only because the style's MappingName matches the table name
				// "Axis Positions".
				DataGridTableStyle dgts = new DataGridTableStyle();
				DataGridColumnStyle dgcs = null;
				dgcs = new DataGridTextBoxColumn();
				( (DataGridTextBoxColumn)dgcs ).HeaderText = "Id";
				( (DataGridTextBoxColumn)dgcs ).MappingName = "Id";
				dgts.GridColumnStyles.Add( dgcs );
				dgcs = new DataGridTextBoxColumn();
				( (DataGridTextBoxColumn)dgcs ).HeaderText = "Name";
				( (DataGridTextBoxColumn)dgcs ).MappingName = "Name";
				dgts.GridColumnStyles.Add( dgcs );
				dgcs = new DataGridTextBoxColumn();
				( (DataGridTextBoxColumn)dgcs ).HeaderText = "Position";
				( (DataGridTextBoxColumn)dgcs ).MappingName = "Position";
				dgts.GridColumnStyles.Add( dgcs );
				dgcs = new DataGridBoolColumn();
				( (DataGridBoolColumn)dgcs ).AllowNull = false;
				( (DataGridBoolColumn)dgcs ).HeaderText = "Reversed";
				( (DataGridBoolColumn)dgcs ).MappingName = "Reversed";
				dgts.GridColumnStyles.Add( dgcs );
				dataGridAxisPositions.TableStyles.Clear();
				dgts.DataGrid = dataGridAxisPositions;
				dgts.MappingName = "Axis Positions";
				dataGridAxisPositions.TableStyles.Add( dgts );
				// The row-change handler below is attached to the newly built table, so edits from
				// this call are sent to OnDataRowChanged.
				dataGridAxisPositions.AllowSorting = false;

				( (DataView)dataGridAxisPositions.DataSource ).Table.RowChanged += new DataRowChangeEventHandler(
					this.OnDataRowChanged );
			}
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
        protected void OnDataRowChanged(object sender, DataRowChangeEventArgs e)
		{
			// Reads the columns by position: 0 is Id, 2 is Position and 3 is Reversed, the order
			// set in UpdateAxisPositions.
			int axId = (int)e.Row[0];
			double position = CommonFunctions.ToDouble(e.Row[2]);
			bool reversed = (bool)e.Row[3];
			try
			{
				// Applies the edit to the axis immediately instead of waiting for UpdateObject.
				TargetAxis.PositionAxis( axId, position, reversed );
			}
				catch( Exception ex )
					{
                // On failure the error is shown and Reversed is set back to false. The handler is
                // detached around that write so the reset does not run this method again, then the
                // grid is redrawn.
                System.Windows.Forms.MessageBox.Show( ex.Message );
                        e.Row.Table.RowChanged -= new DataRowChangeEventHandler( this.OnDataRowChanged );
                        e.Row[3] = false;
                        e.Row.Table.RowChanged += new DataRowChangeEventHandler( this.OnDataRowChanged );
                        dataGridAxisPositions.Refresh();
					}
		}


		[MethodImpl(MethodImplOptions.NoInlining)]
        private void OnTextLayoutSelectedIndexChanged(object sender, System.EventArgs e)
		{
			// SelectedIndex is -1 when nothing is selected, and then the axis is left alone.
			if ( comboBoxTextLayout.SelectedIndex != -1 )
			{
				// The combo index is cast to the layout enum, so the combo item order and the enum
				// order must agree. The Layout grid is refreshed to show the changed values.
				TargetAxis.SetPredefinedTextLayout( (Xceed.Chart.Core.PredefinedTextLayout)comboBoxTextLayout.SelectedIndex );
				propertyGridLayout.Refresh();
			}
		}

		
		/// <summary>
		/// On load, the toolbar and help pane are switched on for every property grid, replacing
		/// the designer's off settings, and the scroll arrows are removed from the scale sub-tabs.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
        private void OnControlLoad(object sender, System.EventArgs e)
		{
			tabControlScales.HasArrows = false;

			ArrayList ax = new ArrayList();
			ax.Add( propertyGridLayout );
			ax.Add( propertyGridDimensionScale );
			ax.Add( propertyGridNumericScale );
			ax.Add( propertyGridLogarithmicScale );
			ax.Add( propertyGridDateTimeScale );
			ax.Add( propertyGridDisplay );
			ax.Add( propertyGridTicks );
			ax.Add( propertyGridBadge );
			ax.Add( propertyGridText );
			ax.Add( propertyGridPropertyBag );

			foreach( PropertyGrid x in ax )
			{
				x.ToolbarVisible = true;
				x.HelpVisible = true;
			}
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
        private void OnSelectedTabChanged(object sender, System.EventArgs e)
        {
		
        }

	}
}
#endregion
