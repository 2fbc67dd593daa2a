/*
 * Gathers the editors for a chart control into one dialog. Each editor is a form embedded without
 * a border and docked into a tab page. The top-level tabs edit the control's charts, legends,
 * labels, watermarks, settings, background and, when present, interactivity operations. The
 * Elements tabs edit the series, axes, walls, light model and view of the chart that is active in
 * the chart editor. Opening the Elements tab writes the previous chart's element edits back and
 * rebinds those editors to the newly active chart. OK commits every editor's output to the control
 * and then refreshes it. m_ChartControl must be assigned before the form loads, because the Load
 * handler reads from it.
 */
using System;
using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;

using Xceed.Chart.Utilities;
using Xceed.Chart.GraphicsCore;
using Xceed.Chart.UIControls;
using Xceed.Chart.Standard;
using Xceed.Chart.Core;

namespace App.ChartEditor
{
	/// <summary>
	/// ChartEditorForm allows you to edit all defined charts in a XceedChartControl
	/// at one place.
	/// </summary>
	[EditorBrowsable( EditorBrowsableState.Never )]
	internal class ChartEditorForm: Form
	{
		#region public methods

		/// <summary>
		/// Creates a new ChartEditorForm.
		/// </summary>
		public ChartEditorForm()
		{
			// Required for Windows Form Designer support
			InitializeComponent();

			// No chart is bound to the element editors until the Elements tab is first selected.
			m_currentChart = null;
		#endregion public methods

		}

		/// <summary>
		/// Cleans up any resources being used.
		/// </summary>
		protected override void Dispose(bool disposing)
		{
			// Designer components are released only on an explicit Dispose, not when called from a
			// finalizer.
			if(disposing)
			{
				if(components != null)
				{
					components.Dispose();
				}
			}
			base.Dispose(disposing);
		}

		#region private methods

		#region Windows Form Designer generated code
		/// <summary>
		/// Required method for Designer support - do not modify 
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
			System.Resources.ResourceManager resources = new System.Resources.ResourceManager(typeof(ChartEditorForm));
			this.m_TabControl = new Xceed.Chart.UIControls.TabControl();
			this.m_ChartsPage = new Xceed.Chart.UIControls.TabPage();
			this.m_LegendsPage = new Xceed.Chart.UIControls.TabPage();
			this.m_LabelsPage = new Xceed.Chart.UIControls.TabPage();
			this.m_WatermarksPage = new Xceed.Chart.UIControls.TabPage();
			this.m_SettingsPage = new Xceed.Chart.UIControls.TabPage();
			this.m_BackgroundPage = new Xceed.Chart.UIControls.TabPage();
			this.m_InteractivityOperationsPage = new Xceed.Chart.UIControls.TabPage();
			this.m_AdvancedChartsTabControl = new Xceed.Chart.UIControls.TabControl();
			this.m_AdvancedChartPage = new Xceed.Chart.UIControls.TabPage();
			this.m_ElementsPage = new Xceed.Chart.UIControls.TabPage();
			this.m_AdvancedTabControl = new Xceed.Chart.UIControls.TabControl();
			this.m_SeriesPage = new Xceed.Chart.UIControls.TabPage();
			this.m_AxesPage = new Xceed.Chart.UIControls.TabPage();
			this.m_WallsPage = new Xceed.Chart.UIControls.TabPage();
			this.m_ViewPage = new Xceed.Chart.UIControls.TabPage();
			this.m_LightPage = new Xceed.Chart.UIControls.TabPage();
			this.m_okButton = new System.Windows.Forms.Button();
			this.m_cancelButton = new System.Windows.Forms.Button();
			this.m_bottomPanel = new System.Windows.Forms.Panel();
			this.m_sourcePropertiesSplitter = new System.Windows.Forms.Splitter();
			this.m_TabControl.SuspendLayout();
			this.m_AdvancedChartsTabControl.SuspendLayout();
			this.m_AdvancedChartPage.SuspendLayout();
			this.m_ElementsPage.SuspendLayout();
			this.m_AdvancedTabControl.SuspendLayout();
			this.SuspendLayout();
			// 
			// m_chartTabControl
			// 
			this.m_TabControl.AllowTabReorder = false;
			this.m_TabControl.Controls.AddRange(new System.Windows.Forms.Control[] {
																					   this.m_ChartsPage,
																					   this.m_LegendsPage,
																					   this.m_LabelsPage,
																					   this.m_WatermarksPage,
																					   this.m_SettingsPage,
																					   this.m_BackgroundPage,
																					   this.m_InteractivityOperationsPage});
			this.m_TabControl.Cursor = System.Windows.Forms.Cursors.Arrow;
			this.m_TabControl.Dock = System.Windows.Forms.DockStyle.Fill;
			this.m_TabControl.Location = new System.Drawing.Point(0, 0);
			this.m_TabControl.Name = "m_chartTabControl";
			this.m_TabControl.SelectedIndex = 0;
			this.m_TabControl.SelectedTab = this.m_ChartsPage;
			this.m_TabControl.Size = new System.Drawing.Size(730, 412);
			this.m_TabControl.TabIndex = 0;
			this.m_TabControl.SelectedTabChanged += new System.EventHandler(this.OnSelectedTabChanged_chartTabControl);
			// 
			// m_ChartsPage
			// 
			this.m_ChartsPage.Caption = "Chart";
			this.m_ChartsPage.Name = "m_dataPage";
			this.m_ChartsPage.TabIndex = 6;
			// 
			// m_LegendsPage
			// 
			this.m_LegendsPage.Caption = "Header,footnote,...";
			this.m_LegendsPage.Name = "m_titlesPage";
			this.m_LegendsPage.TabIndex = 1;
			// 
			// m_LabelsPage
			// 
			this.m_LabelsPage.Caption = "Labels";
			this.m_LabelsPage.Name = "m_chartPage";
			this.m_LabelsPage.TabIndex = 4;
			// 
			// m_WatermarksPage
			// 
			this.m_WatermarksPage.Caption = "Watermarks";
			this.m_WatermarksPage.Name = "m_labelsPage";
			this.m_WatermarksPage.TabIndex = 5;
			// 
			// m_SettingsPage
			// 
			this.m_SettingsPage.Caption = "Settings";
			this.m_SettingsPage.Name = "m_watermarksPage";
			this.m_SettingsPage.TabIndex = 3;
			// 
			// m_BackgroundPage
			// 
			this.m_BackgroundPage.Caption = "Background";
			this.m_BackgroundPage.Name = "m_settingsPage";
			this.m_BackgroundPage.TabIndex = 0;
			// 
			// m_InteractivityOperationsPage
			// 
			this.m_InteractivityOperationsPage.Caption = "Interactivity Operations";
			this.m_InteractivityOperationsPage.Name = "m_interactivityOperationsPage";
			this.m_InteractivityOperationsPage.TabIndex = 2;
			// 
			// m_AdvancedChartsTabControl
			// 
			this.m_AdvancedChartsTabControl.AllowTabReorder = false;
			this.m_AdvancedChartsTabControl.Controls.AddRange(new System.Windows.Forms.Control[] {
																									 this.m_AdvancedChartPage,
																									 this.m_ElementsPage});
			this.m_AdvancedChartsTabControl.Dock = System.Windows.Forms.DockStyle.Fill;
			this.m_AdvancedChartsTabControl.Location = new System.Drawing.Point(0, 0);
			this.m_AdvancedChartsTabControl.Name = "m_advancedChartsTabControl";
			this.m_AdvancedChartsTabControl.SelectedIndex = 0;
			this.m_AdvancedChartsTabControl.SelectedTab = this.m_AdvancedChartPage;
			this.m_AdvancedChartsTabControl.Size = new System.Drawing.Size(735, 439);
			this.m_AdvancedChartsTabControl.TabIndex = 1;
			this.m_AdvancedChartsTabControl.SelectedTabChanged += new System.EventHandler(this.OnSelectedTabChanged_advancedChartsTabControl);
			// 
			// m_AdvancedChartPage
			// 
			this.m_AdvancedChartPage.Caption = "Advanced";
			this.m_AdvancedChartPage.Controls.AddRange(new System.Windows.Forms.Control[] {
																							  this.m_TabControl
																						  });
			this.m_AdvancedChartPage.Name = "m_advancedChartPage";
			this.m_AdvancedChartPage.TabIndex = 0;
			// 
			// m_ElementsPage
			// 
			this.m_ElementsPage.Caption = "Elements";
			this.m_ElementsPage.Controls.AddRange(new System.Windows.Forms.Control[] {
																						  this.m_AdvancedTabControl});
			this.m_ElementsPage.Name = "m_elementsPage";
			this.m_ElementsPage.TabIndex = 1;
			// 
			// m_AdvancedTabControl
			// 
			this.m_AdvancedTabControl.AllowTabReorder = false;
			this.m_AdvancedTabControl.Controls.AddRange(new System.Windows.Forms.Control[] {
																							   this.m_SeriesPage,
																							   this.m_AxesPage,
																							   this.m_WallsPage,
																							   this.m_ViewPage,
																							   this.m_LightPage});
			this.m_AdvancedTabControl.Dock = System.Windows.Forms.DockStyle.Fill;
			this.m_AdvancedTabControl.Location = new System.Drawing.Point(0, 0);
			this.m_AdvancedTabControl.Name = "m_advancedTabControl";
			this.m_AdvancedTabControl.SelectedIndex = 0;
			this.m_AdvancedTabControl.SelectedTab = this.m_SeriesPage;
			this.m_AdvancedTabControl.Size = new System.Drawing.Size(730, 412);
			this.m_AdvancedTabControl.TabIndex = 0;
			this.m_AdvancedTabControl.SelectedTabChanged += new System.EventHandler(this.OnSelectedTabChanged_advancedTabControl);
			// 
			// m_SeriesPage
			// 
			this.m_SeriesPage.Caption = "Series";
			this.m_SeriesPage.Name = "m_seriesPage";
			this.m_SeriesPage.TabIndex = 0;
			// 
			// m_AxesPage
			// 
			this.m_AxesPage.Caption = "Axes";
			this.m_AxesPage.Name = "m_axesPage";
			this.m_AxesPage.TabIndex = 1;
			// 
			// m_WallsPage
			// 
			this.m_WallsPage.Caption = "Walls";
			this.m_WallsPage.Name = "m_wallsPage";
			this.m_WallsPage.TabIndex = 2;
			// 
			// m_ViewPage
			// 
			this.m_ViewPage.Caption = "View";
			this.m_ViewPage.Name = "m_viewPage";
			this.m_ViewPage.TabIndex = 4;
			// 
			// m_LightPage
			// 
			this.m_LightPage.Caption = "Light";
			this.m_LightPage.Name = "m_lightPage";
			this.m_LightPage.TabIndex = 3;
			// 
			// m_okButton
			// 
			this.m_okButton.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
			this.m_okButton.DialogResult = System.Windows.Forms.DialogResult.OK;
			this.m_okButton.Location = new System.Drawing.Point(572, 447);
			this.m_okButton.Name = "m_okButton";
			this.m_okButton.TabIndex = 3;
			this.m_okButton.Text = "OK";
			this.m_okButton.Click += new System.EventHandler(this.OnClick_okButton);
			// 
			// m_cancelButton
			// 
			this.m_cancelButton.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
			this.m_cancelButton.DialogResult = System.Windows.Forms.DialogResult.Cancel;
			this.m_cancelButton.Location = new System.Drawing.Point(654, 447);
			this.m_cancelButton.Name = "m_cancelButton";
			this.m_cancelButton.TabIndex = 4;
			this.m_cancelButton.Text = "Cancel";
			// 
			// m_bottomPanel
			// 
			this.m_bottomPanel.Dock = System.Windows.Forms.DockStyle.Bottom;
			this.m_bottomPanel.Location = new System.Drawing.Point(0, 440);
			this.m_bottomPanel.Name = "m_bottomPanel";
			this.m_bottomPanel.Size = new System.Drawing.Size(735, 35);
			this.m_bottomPanel.TabIndex = 5;
			this.m_bottomPanel.Paint += new System.Windows.Forms.PaintEventHandler(this.OnPaint_m_bottomPanel);
			// 
			// m_sourcePropertiesSplitter
			// 
			this.m_sourcePropertiesSplitter.Dock = System.Windows.Forms.DockStyle.Bottom;
			this.m_sourcePropertiesSplitter.Enabled = false;
			this.m_sourcePropertiesSplitter.Location = new System.Drawing.Point(0, 439);
			this.m_sourcePropertiesSplitter.Name = "m_sourcePropertiesSplitter";
			this.m_sourcePropertiesSplitter.Size = new System.Drawing.Size(735, 1);
			this.m_sourcePropertiesSplitter.TabIndex = 6;
			this.m_sourcePropertiesSplitter.TabStop = false;
			// 
			// ChartForm
			// 
			this.AutoScaleBaseSize = new System.Drawing.Size(5, 13);
			this.ClientSize = new System.Drawing.Size(735, 475);
			this.Controls.AddRange(new System.Windows.Forms.Control[] {
																		  this.m_okButton,
																		  this.m_cancelButton,
																		  this.m_AdvancedChartsTabControl,
																		  this.m_sourcePropertiesSplitter,
																		  this.m_bottomPanel});
			this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
			this.Name = "ChartForm";
			this.ShowInTaskbar = false;
			this.Text = "Chart Editor";
			this.Load += new System.EventHandler(this.OnLoad_ChartForm);
			this.m_TabControl.ResumeLayout(false);
			this.m_AdvancedChartsTabControl.ResumeLayout(false);
			this.m_AdvancedChartPage.ResumeLayout(false);
			this.m_ElementsPage.ResumeLayout(false);
			this.m_AdvancedTabControl.ResumeLayout(false);
			this.ResumeLayout(false);
		}
		#endregion Windows Form Designer generated code

		/// <summary>
		/// Every embedded editor is set up in the same order: create it, add it to its page, assign
		/// its input, remove the border and dock it, then show it. The five element editors get no
		/// input here; the Elements tab handler binds them to a chart later.
		/// </summary>
		private void OnLoad_ChartForm( object sender, System.EventArgs e )
		{
			m_AdvancedChartsTabControl.HasArrows = false;
			m_TabControl.HasArrows = false;
			m_AdvancedTabControl.HasArrows = false;
			// Keeps UpdateChartFromForms and the Chart-tab settings write-back inactive until a
			// chart has actually been bound to the element editors.
			m_ChartSelected = false;

			this.m_chartCollectionForm = new ChartCollectionForm( false );
			m_ChartsPage.Controls.Add( this.m_chartCollectionForm );
			this.m_chartCollectionForm.m_CollectionIn = this.m_ChartControl.Charts;
			this.m_chartCollectionForm.FormBorderStyle = FormBorderStyle.None;
			this.m_chartCollectionForm.Dock = DockStyle.Fill;
			this.m_chartCollectionForm.Show();

			this.m_legendsCollectionForm = new LegendCollectionForms.LegendCollectionForm( false );
			m_LegendsPage.Controls.Add( this.m_legendsCollectionForm );
			this.m_legendsCollectionForm.m_CollectionIn = this.m_ChartControl.Legends;
			this.m_legendsCollectionForm.FormBorderStyle = FormBorderStyle.None;
			this.m_legendsCollectionForm.Dock = DockStyle.Fill;
			this.m_legendsCollectionForm.Show();

			this.m_labelsCollectionForm = new ChartLabelCollectionForm( false );
			m_LabelsPage.Controls.Add( this.m_labelsCollectionForm );
			this.m_labelsCollectionForm.m_CollectionIn = this.m_ChartControl.Labels;
			this.m_labelsCollectionForm.FormBorderStyle = FormBorderStyle.None;
			this.m_labelsCollectionForm.Dock = DockStyle.Fill;
			this.m_labelsCollectionForm.Show();

			this.m_watermarksCollectionForm = new WatermarkCollectionForm( false );
			m_WatermarksPage.Controls.Add( this.m_watermarksCollectionForm );
			this.m_watermarksCollectionForm.m_CollectionIn = this.m_ChartControl.Watermarks;
			this.m_watermarksCollectionForm.FormBorderStyle = FormBorderStyle.None;
			this.m_watermarksCollectionForm.Dock = DockStyle.Fill;
			this.m_watermarksCollectionForm.Show();

			this.m_settingsForm = new ObjectForm( false );
			m_SettingsPage.Controls.Add( this.m_settingsForm );
			this.m_settingsForm.m_ObjectIn = this.m_ChartControl.Settings;
			this.m_settingsForm.FormBorderStyle = FormBorderStyle.None;
			this.m_settingsForm.Dock = DockStyle.Fill;
			// ObjectForm editors must be told to reload after m_ObjectIn is assigned; the
			// collection editors here get no such call.
			this.m_settingsForm.UpdateFromInObject();
			this.m_settingsForm.Show();

			this.m_backgroundEditorForm = new ObjectForm( false );
			m_BackgroundPage.Controls.Add( this.m_backgroundEditorForm );
			this.m_backgroundEditorForm.m_ObjectIn = this.m_ChartControl.Background;
			this.m_backgroundEditorForm.FormBorderStyle = FormBorderStyle.None;
			this.m_backgroundEditorForm.Dock = DockStyle.Fill;
			this.m_backgroundEditorForm.UpdateFromInObject();
			this.m_backgroundEditorForm.Show();

			// Interactivity is optional on the control. Without it the page is removed, and
			// m_InteractivityPresent keeps the OK handler from touching a form that was never
			// created.
			if( this.m_ChartControl.InteractivityOperations == null )
			{
				m_InteractivityPresent = false;
				m_TabControl.TabPages.Remove( m_InteractivityOperationsPage );
				m_TabControl.SelectedIndex = 0;
			}
			else
			{
				m_InteractivityPresent = true;
				m_interactivityOperationsCollectionForm = new InteractivityOperationsCollectionForm( false );
				m_InteractivityOperationsPage.Controls.Add( this.m_interactivityOperationsCollectionForm );
				this.m_interactivityOperationsCollectionForm.m_CollectionIn = this.m_ChartControl.InteractivityOperations;
				this.m_interactivityOperationsCollectionForm.FormBorderStyle = FormBorderStyle.None;
				this.m_interactivityOperationsCollectionForm.Dock = DockStyle.Fill;
				this.m_interactivityOperationsCollectionForm.Show();
			}


			// The series, axes and walls editors start unbound; their collections come from
			// whichever chart is active when the Elements tab opens.
			this.m_seriesCollectionForm = new SeriesForms.SeriesCollectionForm( false );
			m_SeriesPage.Controls.Add( this.m_seriesCollectionForm );
			this.m_seriesCollectionForm.FormBorderStyle = FormBorderStyle.None;
			this.m_seriesCollectionForm.Dock = DockStyle.Fill;
			this.m_seriesCollectionForm.Show();

			this.m_axesCollectionForm = new Bef1krTRuEkY0D32o2.AxesCollectionForm( false );
			m_AxesPage.Controls.Add( this.m_axesCollectionForm );
			this.m_axesCollectionForm.FormBorderStyle = FormBorderStyle.None;
			this.m_axesCollectionForm.Dock = DockStyle.Fill;
			this.m_axesCollectionForm.Show();

			this.m_wallsCollectionForm = new WallCollectionDialogs.ChartWallCollectionForm( false );
			m_WallsPage.Controls.Add( this.m_wallsCollectionForm );
			this.m_wallsCollectionForm.FormBorderStyle = FormBorderStyle.None;
			this.m_wallsCollectionForm.Dock = DockStyle.Fill;
			this.m_wallsCollectionForm.Show();

			this.m_lightModelForm = new ObjectForm( false );
			m_LightPage.Controls.Add( this.m_lightModelForm );
			this.m_lightModelForm.FormBorderStyle = FormBorderStyle.None;
			this.m_lightModelForm.Dock = DockStyle.Fill;
			// The light model and view editors reload here with no input object assigned; their
			// real objects arrive with the active chart.
			this.m_lightModelForm.UpdateFromInObject();
			this.m_lightModelForm.Show();

			this.m_viewForm = new ObjectForm( false );
			m_ViewPage.Controls.Add( this.m_viewForm );
			this.m_viewForm.FormBorderStyle = FormBorderStyle.None;
			this.m_viewForm.Dock = DockStyle.Fill;
			this.m_viewForm.UpdateFromInObject();
			this.m_viewForm.Show();
		}

		/// <summary>
		/// Returns the chart at the collection's ActiveChart index, or null when the collection is
		/// empty or the index is out of range. For example, with Count 3, ActiveChart 1 yields the
		/// second chart, while ActiveChart 3 or -1 yields null.
		/// </summary>
		private Chart GetCurrentChart( ChartCollection IN_Source )
		{
			if( IN_Source.Count == 0 )
				return null;

			int activeChartIndex = IN_Source.ActiveChart;
			if( (activeChartIndex < 0) || (activeChartIndex >= IN_Source.Count) )
				return null;

			return IN_Source[activeChartIndex];
		}

		/// <summary>
		/// Runs only when the Elements page becomes selected. The active chart is looked up in the
		/// chart editor's m_Collection rather than in m_ChartControl.Charts.
		/// </summary>
		private void OnSelectedTabChanged_advancedChartsTabControl( object sender, System.EventArgs e )
		{
			if( m_AdvancedChartsTabControl.SelectedTab != m_ElementsPage )
				return;
			Chart lActiveChart = GetCurrentChart( (ChartCollection)this.m_chartCollectionForm.m_Collection );

			// The Elements page is disabled whenever there is no active chart to edit.
			this.m_ElementsPage.Enabled = ( lActiveChart != null );

			// Writes the element edits into the previously bound chart before m_currentChart is
			// replaced. If this ran after the assignment, the old chart's edits would be written
			// into the newly active chart.
			UpdateChartFromForms( m_currentChart );
			m_currentChart = lActiveChart;
			// Without an active chart, all five element editors are unbound and cleared. Clearing
			// m_ChartSelected makes later write-backs skip.
			if( m_currentChart == null )
			{
				this.m_seriesCollectionForm.m_CollectionIn = null;
				this.m_seriesCollectionForm.UpdateFromInCollection();

				this.m_axesCollectionForm.m_CollectionIn = null;
				this.m_axesCollectionForm.UpdateFromInCollection();

				this.m_wallsCollectionForm.m_CollectionIn = null;
				this.m_wallsCollectionForm.UpdateFromInCollection();

				this.m_lightModelForm.m_ObjectIn = null;
				this.m_lightModelForm.UpdateFromInObject();

				this.m_viewForm.m_ObjectIn = null;
				this.m_viewForm.UpdateFromInObject();

				m_ChartSelected = false;
				return;
			}

			this.m_seriesCollectionForm.m_CollectionIn = this.m_currentChart.Series;
			this.m_seriesCollectionForm.UpdateFromInCollection();

			this.m_axesCollectionForm.m_CollectionIn = this.m_currentChart.Axes;
			this.m_axesCollectionForm.UpdateFromInCollection();

			this.m_wallsCollectionForm.m_CollectionIn = this.m_currentChart.Walls;
			this.m_wallsCollectionForm.UpdateFromInCollection();

			this.m_lightModelForm.m_ObjectIn = this.m_currentChart.LightModel;
			this.m_lightModelForm.UpdateFromInObject();

			this.m_viewForm.m_ObjectIn = m_currentChart.View;
			this.m_viewForm.UpdateFromInObject();

			// initialize preview control
			Settings lSettings = (Settings)this.m_settingsForm.m_Object;
			// The light model, view and background editors each hold a preview. A preview gets a
			// new render device only when its device type differs from the RenderDevice in the
			// settings editor's m_Object. That keeps each preview matched to the render device
			// chosen in the dialog.
			LightModelEditorUC lLightModelEditor = (LightModelEditorUC)this.m_lightModelForm.m_UserControl;
			ViewEditorUC lViewEditor = (ViewEditorUC)this.m_viewForm.m_UserControl;
			BackgroundEditorUC lBackgroundEditor = (BackgroundEditorUC)this.m_backgroundEditorForm.m_UserControl;

			if( lSettings.RenderDevice != lLightModelEditor.m_Preview.GetDeviceType() )
			{
				GraphicsDeviceBase lDevice = ChartControlBase.CreateRenderDevice( lSettings.RenderDevice );
				lLightModelEditor.UpdatePreviewDevice( lDevice );
			}
			if( lSettings.RenderDevice != lViewEditor.m_Preview.GetDeviceType() )
			{
				GraphicsDeviceBase lDevice = ChartControlBase.CreateRenderDevice( lSettings.RenderDevice );
				lViewEditor.UpdatePreviewDevice( lDevice );
			}
			if( lSettings.RenderDevice != lBackgroundEditor.m_Preview.GetDeviceType() )
			{
				GraphicsDeviceBase lDevice = ChartControlBase.CreateRenderDevice( lSettings.RenderDevice );
				lBackgroundEditor.UpdatePreviewDevice( lDevice );
			}

			// From here on, UpdateChartFromForms and the Chart-tab handler treat the element
			// editors as bound to m_currentChart.
			m_ChartSelected = true;
		}

		/// <summary>
		/// Copies the output of each element editor into the given chart, calling the editor's
		/// UpdateOut method before reading its output. It does nothing when the chart is null or
		/// when no chart has been bound since the last rebinding.
		/// </summary>
		private void UpdateChartFromForms( Chart IN_Chart )
		{
			if( (IN_Chart == null) || (!m_ChartSelected) )
				return;
			this.m_seriesCollectionForm.UpdateOutCollection();
			IN_Chart.Series = (SeriesCollection)this.m_seriesCollectionForm.m_CollectionOut;

			this.m_wallsCollectionForm.UpdateOutCollection();
			IN_Chart.Walls = (ChartWallCollection)this.m_wallsCollectionForm.m_CollectionOut;

			this.m_axesCollectionForm.UpdateOutCollection();
			IN_Chart.Axes = (AxisCollection)this.m_axesCollectionForm.m_CollectionOut;

			this.m_lightModelForm.UpdateOutObject();
			IN_Chart.LightModel = (LightModel)this.m_lightModelForm.m_ObjectOut;

			this.m_viewForm.UpdateOutObject();
			IN_Chart.View = (Xceed.Chart.Standard.View)this.m_viewForm.m_ObjectOut;
		}

		/// <summary>
		/// First every top-level editor builds its output; only outputs that are not null are then
		/// assigned to the control. The interactivity editor is touched only if it was created at
		/// load.
		/// </summary>
		private void OnClick_okButton( object sender, System.EventArgs e )
		{
			m_chartCollectionForm.UpdateOutCollection();
			m_legendsCollectionForm.UpdateOutCollection();
			m_labelsCollectionForm.UpdateOutCollection();
			m_watermarksCollectionForm.UpdateOutCollection();
			m_settingsForm.UpdateOutObject();
			m_backgroundEditorForm.UpdateOutObject();

			if( m_InteractivityPresent )
				m_interactivityOperationsCollectionForm.UpdateOutCollection();

			if( m_chartCollectionForm.m_CollectionOut != null )
				m_ChartControl.Charts = (ChartCollection)m_chartCollectionForm.m_CollectionOut;
			if( m_legendsCollectionForm.m_CollectionOut != null )
				this.m_ChartControl.Legends = (LegendCollection)this.m_legendsCollectionForm.m_CollectionOut;
			if( m_watermarksCollectionForm.m_CollectionOut != null )
				this.m_ChartControl.Watermarks = (WatermarkCollection)this.m_watermarksCollectionForm.m_CollectionOut;
			if( m_labelsCollectionForm.m_CollectionOut != null )
				this.m_ChartControl.Labels = (ChartLabelCollection)this.m_labelsCollectionForm.m_CollectionOut;

			if( m_InteractivityPresent && m_interactivityOperationsCollectionForm.m_CollectionOut != null )
				this.m_ChartControl.InteractivityOperations = (InteractivityOperationsCollection)this.m_interactivityOperationsCollectionForm.m_CollectionOut;

			if( m_settingsForm.m_ObjectOut != null )
				this.m_ChartControl.Settings = (Settings)this.m_settingsForm.m_ObjectOut;
			if( m_backgroundEditorForm.m_ObjectOut != null )
				this.m_ChartControl.Background = (Background)this.m_backgroundEditorForm.m_ObjectOut;

			// Runs after Charts is reassigned, so the element edits land in the chart that is
			// active in the committed collection.
			UpdateChartFromForms( GetCurrentChart( this.m_ChartControl.Charts ) );

			// Redraws the control with the newly assigned objects.
			this.m_ChartControl.Refresh();
		}

		/// <summary>
		/// When the Series tab is selected, the axes and series edits are committed into
		/// m_currentChart. The series editor is then rebound to the chart's series, so its data
		/// fields reflect the committed state.
		/// </summary>
		private void OnSelectedTabChanged_advancedTabControl( object sender, System.EventArgs e )
		{
			if( m_AdvancedTabControl.SelectedTab == m_SeriesPage )
			{
				// Axes are committed before series, so the series rebinding happens against the
				// chart's updated axes.
				this.m_axesCollectionForm.UpdateOutCollection();
				m_currentChart.Axes = (AxisCollection)this.m_axesCollectionForm.m_CollectionOut;

				// The series selection is saved before rebinding and restored afterwards, so the
				// same entry stays selected.
				int selectedIndex = this.m_seriesCollectionForm.m_nSelObj;
				this.m_seriesCollectionForm.UpdateOutCollection();
				m_currentChart.Series = (SeriesCollection)this.m_seriesCollectionForm.m_CollectionOut;
				// data fields synchronization
				this.m_seriesCollectionForm.m_CollectionIn = m_currentChart.Series;
				this.m_seriesCollectionForm.UpdateFromInCollection();

				this.m_seriesCollectionForm.SelectObject( selectedIndex );
			}
		}

		private void OnPaint_m_bottomPanel( object sender, System.Windows.Forms.PaintEventArgs e )
		{
		
		}

		/// <summary>
		/// When the first page of the inner tab control is selected while a chart is bound, the
		/// settings editor's output is refreshed.
		/// </summary>
		private void OnSelectedTabChanged_chartTabControl( object sender, System.EventArgs e )
		{
			if( m_TabControl.SelectedIndex == 0 )
			{
				if ( m_ChartSelected )
					this.m_settingsForm.UpdateOutObject();
			}
		}
		#endregion private methods

		#region private fields

		// ChartEditorForm needs to control various objects, and even in some cases
		// create new objects (such as Chart).  Therefore, it needs direct
		// reference to some members of XceedChartControl:
		public ChartControlBase m_ChartControl;
		/// <summary>
		/// The chart whose elements the Elements editors currently show. It is null before the
		/// Elements tab is first opened and whenever the collection has no valid active chart.
		/// </summary>
		Xceed.Chart.Core.Chart		m_currentChart;
		/// <summary>
		/// Set at load from whether the control has InteractivityOperations. When false, the
		/// interactivity editor is never created and OK skips it.
		/// </summary>
		bool						m_InteractivityPresent;
		/// <summary>
		/// True only while the element editors are bound to m_currentChart; it gates every
		/// write-back from those editors.
		/// </summary>
		bool						m_ChartSelected;

		//For the CollectionForm
		ChartCollectionForm	m_chartCollectionForm;
		Xceed.Chart.Standard.ChartLabelCollectionForm	m_labelsCollectionForm;
		Xceed.Chart.Standard.WatermarkCollectionForm	m_watermarksCollectionForm;
		Xceed.Chart.Core.InteractivityOperationsCollectionForm m_interactivityOperationsCollectionForm;
		LegendCollectionForms.LegendCollectionForm m_legendsCollectionForm;

		//For the CollectionForm
		WallCollectionDialogs.ChartWallCollectionForm	m_wallsCollectionForm;
		Bef1krTRuEkY0D32o2.AxesCollectionForm	m_axesCollectionForm;
		SeriesForms.SeriesCollectionForm	m_seriesCollectionForm;

		//For the ObjectForm
		Xceed.Chart.Utilities.ObjectForm		m_lightModelForm;
		Xceed.Chart.Utilities.ObjectForm		m_viewForm;
		Xceed.Chart.Utilities.ObjectForm		m_settingsForm;
		Xceed.Chart.Utilities.ObjectForm		m_backgroundEditorForm;

		#region - Control Declarations -
		private Xceed.Chart.UIControls.TabPage m_ChartsPage;
		private Xceed.Chart.UIControls.TabPage m_LegendsPage;
		private Xceed.Chart.UIControls.TabPage m_LabelsPage;
		private Xceed.Chart.UIControls.TabPage m_WatermarksPage;
		private Xceed.Chart.UIControls.TabPage m_SettingsPage;
		private Xceed.Chart.UIControls.TabPage m_BackgroundPage;
		private Xceed.Chart.UIControls.TabPage m_InteractivityOperationsPage;
		private System.Windows.Forms.Panel m_bottomPanel;
		private System.Windows.Forms.Splitter m_sourcePropertiesSplitter;
		private Xceed.Chart.UIControls.TabControl m_AdvancedChartsTabControl;
		private Xceed.Chart.UIControls.TabPage m_AdvancedChartPage;
		private Xceed.Chart.UIControls.TabPage m_ElementsPage;
		private Xceed.Chart.UIControls.TabControl m_AdvancedTabControl;
		private Xceed.Chart.UIControls.TabPage m_SeriesPage;
		private Xceed.Chart.UIControls.TabPage m_AxesPage;
		private Xceed.Chart.UIControls.TabPage m_WallsPage;
		private Xceed.Chart.UIControls.TabPage m_ViewPage;
		private Xceed.Chart.UIControls.TabPage m_LightPage;
		private System.Windows.Forms.Button m_okButton;
		private System.Windows.Forms.Button m_cancelButton;
		private Xceed.Chart.UIControls.TabControl m_TabControl;
		#endregion - Control Declarations -
		/// <summary>
		/// Designer component container, disposed in Dispose when it is not null.
		/// </summary>
		private System.ComponentModel.Container components = null;

		#endregion private fields
	}
}
