/*
 * Pairs a DataSeriesGrid with a ChartControl: two drop-down lists pick a chart and one of its
 * series, and a toolbar moves data between the grid and that series. Assigning ChartControl fills
 * the chart list and selects its first entry. Through the SelectedIndexChanged handlers, that
 * selection fills the series list, selects its first series and loads it into the grid. The
 * indices m_nCurChart and m_nCurSeries are the shared state, and GetSelectedSeries resolves them
 * against the chart control on each call. When the grid's source is a DataView, row edits and
 * deletions in its table are written back to the series while BindToChart is on.
 */
namespace Xceed.Chart
{
	using System;
	using System.Drawing;
	using System.ComponentModel;
	using System.Windows.Forms;
	using System.Data;
	
	using System.Runtime.InteropServices;

	using Xceed.Chart.Core;


	/// <summary>
	/// AutoDual makes COM generate a dual class interface exposing the public members of this
	/// control.
	/// </summary>
	[ClassInterface(ClassInterfaceType.AutoDual), ToolboxBitmap(typeof(ChartGridControl))]
	[ToolboxItem(true)]
	public class ChartGridControl : System.Windows.Forms.UserControl
	{
		/// <summary>
		/// Bit flags tested in UpdateControls_; the value All shows every combo box and button.
		/// </summary>
		protected ChartGridButtonsMask m_ChartGridButtonsMask;
		protected bool m_bToolbarVisible;

		/// <summary>
		/// -1 means nothing selected; m_nCurChart indexes m_ChartControl.Charts and m_nCurSeries
		/// indexes that chart's Series collection.
		/// </summary>
		protected int m_nCurChart;
		protected int m_nCurSeries;
		protected ChartControl m_ChartControl;
		protected ContextMenu SeriesMenu;
		/// <summary>
		/// When true, row changes in the grid's DataView table are pushed into the selected series,
		/// and the two manual update buttons are disabled.
		/// </summary>
		protected bool m_bBindToChart;
		protected System.Windows.Forms.ImageList ImageList;
		protected Xceed.Chart.Core.DataSeriesGrid Grid;
		private System.Windows.Forms.Splitter Splitter3;
		private System.Windows.Forms.Panel panel1;
		protected System.Windows.Forms.ToolBar GridToolBar;
		private System.Windows.Forms.Splitter Splitter1;
		private System.Windows.Forms.ComboBox ChartsBox;
		private System.Windows.Forms.Splitter Splitter2;
		private System.Windows.Forms.ComboBox SeriesBox;
		protected System.Windows.Forms.ToolBarButton ShowAppearanceButton;
		protected System.Windows.Forms.ToolBarButton ShowInteractivityButton;
		protected System.Windows.Forms.ToolBarButton UpdateFromSeriesButton;
		protected System.Windows.Forms.ToolBarButton UpdateSeriesButton;
		protected System.Windows.Forms.ToolBarButton BindToChartButton;
		/// <summary>
		/// Docked strip that hosts a control supplied by the selected series; its height is 0 when
		/// the series supplies none.
		/// </summary>
		private System.Windows.Forms.Panel m_pnlUserControl;
		private System.ComponentModel.IContainer components;


	// ============================================================
	// Constructor
	// ============================================================

		public ChartGridControl ()
			: base()
		{
			// Must run first, since the following lines and the event hookup use Grid and the
			// toolbar buttons.
			this.InitializeComponent();

			m_ChartControl					= null;
			m_nCurChart = m_nCurSeries = -1;
			m_bToolbarVisible = true;
			m_ChartGridButtonsMask = ChartGridButtonsMask.All;
			m_bBindToChart = false;

			// Lets OnDataSourceChanged hook row events whenever the grid gets a new DataView
			// source.
			this.Grid.DataSourceChanged += new System.EventHandler(this.OnDataSourceChangedEvent);
		}


	// ============================================================
	// Properties
	// ============================================================

		[Category("Xceed ChartGrid")]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
		[Description("The ChartControl attached to the grid")]
		public ChartControl  ChartControl
		{
			get	{ return m_ChartControl; }
			// Rebuilds the chart list at once; assigning null clears both lists and hands the grid
			// null.
			set	{ m_ChartControl = value; UpdateFromChart_(); }
		}


		[Category("Xceed ChartGrid")]
		[Description("Updates the grid control from the specified chart")]
		public void  UpdateFromChart ()
		{
			UpdateFromChart_();
		}


		[Category("Xceed ChartGrid")]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
		[Description("Controls the displayed buttons")]
		public ChartGridButtonsMask  ChartGridButtonsMask
		{
			get { return m_ChartGridButtonsMask; }	
			// Visibility of the combo boxes and buttons is recomputed on every assignment.
			set	{ m_ChartGridButtonsMask = value; UpdateControls_(); }
		}


		[Category("Xceed ChartGrid")]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
		[Description("Controls the visibility of the grid toolbar")]
		public bool  ToolbarVisible
		{
			get	{ return m_bToolbarVisible; }
			set { m_bToolbarVisible = value; UpdateControls_(); }
		}


		[Category("Xceed ChartGrid")]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
		[Description("Gives you access to the data series grid")]
		public Xceed.Chart.Core.DataSeriesGrid  DataSeriesGrid
		{
			get { return Grid; }
			// The handler moves from the old grid to the new one, and the controls are re-added in
			// the same order as at initialization, m_pnlUserControl included.
			set { Grid.DataSourceChanged -= new System.EventHandler(this.OnDataSourceChangedEvent); Grid = value; Grid.Dock = DockStyle.Fill; Grid.DataSourceChanged += new System.EventHandler(this.OnDataSourceChangedEvent); Controls.Clear(); Controls.AddRange(new System.Windows.Forms.Control[] { Grid, m_pnlUserControl, Splitter3, panel1 }); }
		}

	
		[Category("Xceed ChartGrid")]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
		[Description("Binds the Grid to the Chart control")]
		public bool  BindToChart
		{
			get { return m_bBindToChart; }
			// The setter keeps the toolbar in step: the manual update buttons are disabled while
			// bound, and the bind button shows as pushed.
			set	{ m_bBindToChart = value; UpdateSeriesButton.Enabled = ! m_bBindToChart; UpdateFromSeriesButton.Enabled = ! m_bBindToChart; BindToChartButton.Pushed = m_bBindToChart; }
		}


		protected override void Dispose(bool disposing)
		{
			if (disposing)
				if (components != null)
					components.Dispose();

			base.Dispose(disposing);
		}
	

	// ============================================================
	// Initialization of the GUI & Events
	// ============================================================	
		#region Initialization

		private void InitializeComponent()
		{
            this.components = new System.ComponentModel.Container();
            System.Resources.ResourceManager resources = new System.Resources.ResourceManager(typeof(ChartGridControl));
            this.ImageList = new System.Windows.Forms.ImageList(this.components);
            this.SeriesMenu = new System.Windows.Forms.ContextMenu();
            this.Grid = new Xceed.Chart.Core.DataSeriesGrid();
            this.Splitter3 = new System.Windows.Forms.Splitter();
            this.panel1 = new System.Windows.Forms.Panel();
            this.GridToolBar = new System.Windows.Forms.ToolBar();
            this.ShowAppearanceButton = new System.Windows.Forms.ToolBarButton();
            this.ShowInteractivityButton = new System.Windows.Forms.ToolBarButton();
            this.UpdateFromSeriesButton = new System.Windows.Forms.ToolBarButton();
            this.UpdateSeriesButton = new System.Windows.Forms.ToolBarButton();
            this.BindToChartButton = new System.Windows.Forms.ToolBarButton();
            this.Splitter1 = new System.Windows.Forms.Splitter();
            this.SeriesBox = new System.Windows.Forms.ComboBox();
            this.Splitter2 = new System.Windows.Forms.Splitter();
            this.ChartsBox = new System.Windows.Forms.ComboBox();
            this.m_pnlUserControl = new System.Windows.Forms.Panel();
            ((System.ComponentModel.ISupportInitialize)(this.Grid)).BeginInit();
            this.panel1.SuspendLayout();
            this.SuspendLayout();
            // 
            // ImageList
            // 
            this.ImageList.ImageSize = new System.Drawing.Size(16, 16);
            this.ImageList.ImageStream = ((System.Windows.Forms.ImageListStreamer)(resources.GetObject("ImageList.ImageStream")));
            this.ImageList.TransparentColor = System.Drawing.Color.Transparent;
            // 
            // Grid
            // 
            this.Grid.DataMember = "";
            this.Grid.Dock = System.Windows.Forms.DockStyle.Fill;
            this.Grid.ExcludedSeries = ((Xceed.Chart.Core.DataSeriesMask)(2));
            this.Grid.HeaderForeColor = System.Drawing.SystemColors.ControlText;
            this.Grid.IncludedSeries = ((Xceed.Chart.Core.DataSeriesMask)(1));
            this.Grid.Location = new System.Drawing.Point(0, 30);
            this.Grid.Name = "Grid";
            this.Grid.Size = new System.Drawing.Size(403, 256);
            this.Grid.TabIndex = 0;
            // 
            // Splitter3
            // 
            this.Splitter3.Dock = System.Windows.Forms.DockStyle.Top;
            this.Splitter3.Enabled = false;
            this.Splitter3.Location = new System.Drawing.Point(0, 25);
            this.Splitter3.Name = "Splitter3";
            this.Splitter3.Size = new System.Drawing.Size(403, 5);
            this.Splitter3.TabIndex = 7;
            this.Splitter3.TabStop = false;
            // 
            // panel1
            // 
            this.panel1.Controls.Add(this.GridToolBar);
            this.panel1.Controls.Add(this.Splitter1);
            this.panel1.Controls.Add(this.SeriesBox);
            this.panel1.Controls.Add(this.Splitter2);
            this.panel1.Controls.Add(this.ChartsBox);
            this.panel1.Dock = System.Windows.Forms.DockStyle.Top;
            this.panel1.Location = new System.Drawing.Point(0, 0);
            this.panel1.Name = "panel1";
            this.panel1.Size = new System.Drawing.Size(403, 25);
            this.panel1.TabIndex = 6;
            // 
            // GridToolBar
            // 
            this.GridToolBar.Appearance = System.Windows.Forms.ToolBarAppearance.Flat;
            this.GridToolBar.Buttons.AddRange(new System.Windows.Forms.ToolBarButton[] {
            this.ShowAppearanceButton,
            this.ShowInteractivityButton,
            this.UpdateFromSeriesButton,
            this.UpdateSeriesButton,
            this.BindToChartButton});
            this.GridToolBar.Dock = System.Windows.Forms.DockStyle.Fill;
            this.GridToolBar.DropDownArrows = true;
            this.GridToolBar.ImageList = this.ImageList;
            this.GridToolBar.Location = new System.Drawing.Point(200, 0);
            this.GridToolBar.Name = "GridToolBar";
            this.GridToolBar.ShowToolTips = true;
            this.GridToolBar.Size = new System.Drawing.Size(203, 28);
            this.GridToolBar.TabIndex = 3;
            this.GridToolBar.ButtonClick += new System.Windows.Forms.ToolBarButtonClickEventHandler(this.OnButtonClicked);
            // 
            // ShowAppearanceButton
            // 
            this.ShowAppearanceButton.ImageIndex = 0;
            this.ShowAppearanceButton.Style = System.Windows.Forms.ToolBarButtonStyle.ToggleButton;
            this.ShowAppearanceButton.ToolTipText = "Show Appearance Properties";
            // 
            // ShowInteractivityButton
            // 
            this.ShowInteractivityButton.ImageIndex = 1;
            this.ShowInteractivityButton.Style = System.Windows.Forms.ToolBarButtonStyle.ToggleButton;
            this.ShowInteractivityButton.ToolTipText = "Show Interactivity Properties";
            // 
            // UpdateFromSeriesButton
            // 
            this.UpdateFromSeriesButton.ImageIndex = 2;
            this.UpdateFromSeriesButton.ToolTipText = "Update Data Series grid from the Series data";
            // 
            // UpdateSeriesButton
            // 
            this.UpdateSeriesButton.ImageIndex = 3;
            this.UpdateSeriesButton.ToolTipText = "Update Series from Data Series grid data";
            // 
            // BindToChartButton
            // 
            this.BindToChartButton.ImageIndex = 4;
            this.BindToChartButton.ToolTipText = "Binds the Data Series grid to the series";
            // 
            // Splitter1
            // 
            this.Splitter1.Location = new System.Drawing.Point(197, 0);
            this.Splitter1.Name = "Splitter1";
            this.Splitter1.Size = new System.Drawing.Size(3, 25);
            this.Splitter1.TabIndex = 7;
            this.Splitter1.TabStop = false;
            // 
            // SeriesBox
            // 
            this.SeriesBox.Dock = System.Windows.Forms.DockStyle.Left;
            this.SeriesBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.SeriesBox.Location = new System.Drawing.Point(100, 0);
            this.SeriesBox.Name = "SeriesBox";
            this.SeriesBox.Size = new System.Drawing.Size(97, 21);
            this.SeriesBox.TabIndex = 4;
            this.SeriesBox.SelectedIndexChanged += new System.EventHandler(this.OnSeriesChange);
            // 
            // Splitter2
            // 
            this.Splitter2.Location = new System.Drawing.Point(97, 0);
            this.Splitter2.Name = "Splitter2";
            this.Splitter2.Size = new System.Drawing.Size(3, 25);
            this.Splitter2.TabIndex = 6;
            this.Splitter2.TabStop = false;
            // 
            // ChartsBox
            // 
            this.ChartsBox.Dock = System.Windows.Forms.DockStyle.Left;
            this.ChartsBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.ChartsBox.Location = new System.Drawing.Point(0, 0);
            this.ChartsBox.Name = "ChartsBox";
            this.ChartsBox.Size = new System.Drawing.Size(97, 21);
            this.ChartsBox.TabIndex = 5;
            this.ChartsBox.SelectedIndexChanged += new System.EventHandler(this.OnChartChange);
            // 
            // m_pnlUserControl
            // 
            this.m_pnlUserControl.Dock = System.Windows.Forms.DockStyle.Top;
            this.m_pnlUserControl.Location = new System.Drawing.Point(0, 30);
            this.m_pnlUserControl.Name = "m_pnlUserControl";
            this.m_pnlUserControl.Size = new System.Drawing.Size(403, 0);
            this.m_pnlUserControl.TabIndex = 8;
            // 
            // ChartGridControl
            // 
            this.Controls.Add(this.Grid);
            this.Controls.Add(this.m_pnlUserControl);
            this.Controls.Add(this.Splitter3);
            this.Controls.Add(this.panel1);
            this.Name = "ChartGridControl";
            this.Size = new System.Drawing.Size(403, 286);
            this.Load += new System.EventHandler(this.ChartGridControl_Load);
            ((System.ComponentModel.ISupportInitialize)(this.Grid)).EndInit();
            this.panel1.ResumeLayout(false);
            this.ResumeLayout(false);

		}

		#endregion


		#region Event Handlers

		private void OnButtonClicked (System.Object sender, ToolBarButtonClickEventArgs args)
		{
			// Writes the grid's data into the selected series and redraws; this path needs a
			// non-null m_ChartControl.
			if (args.Button == UpdateSeriesButton)
			{
				Grid.UpdateSeries(GetSelectedSeries());
				m_ChartControl.Refresh();
				return;
			}
			else if (args.Button == UpdateFromSeriesButton)
			{
				Grid.UpdateFromSeries(GetSelectedSeries());
				return;
			}
			else if (args.Button == ShowAppearanceButton)
			{
				// Grid edits are saved into the series first, then the excluded columns are
				// recomputed, then the grid is reloaded so its columns match the new mask.
				Grid.UpdateSeries(GetSelectedSeries());
				UpdateExcludedCategories_();
				Grid.UpdateFromSeries(GetSelectedSeries());
				return;
			}
			else if (args.Button == ShowInteractivityButton)
			{
				Grid.UpdateSeries(GetSelectedSeries());
				UpdateExcludedCategories_();
				Grid.UpdateFromSeries(GetSelectedSeries());
				return;
			}
			else if (args.Button == BindToChartButton)
			{
				// Goes through the property so the button states follow the new value.
				BindToChart = ! m_bBindToChart;
				return;
			}
		}


		private void ChartGridControl_Load (object sender, System.EventArgs e)
		{
		
		}


		// Ensures the appropriate controls are displayed.
		private void  UpdateControls_ ()
		{
			// Hiding the toolbar hides the whole top panel, combo boxes included, regardless of
			// the mask.
			if (! m_bToolbarVisible)
			{
				panel1.Visible		= false;
				this.Invalidate();

				return;
			}

			panel1.Visible		= true;

			if (m_ChartGridButtonsMask == ChartGridButtonsMask.All)
			{
				ChartsBox.Visible					= true;
				SeriesBox.Visible					= true;
				ShowAppearanceButton.Visible		= true;
				ShowInteractivityButton.Visible		= true;
				UpdateSeriesButton.Visible			= true;
				UpdateFromSeriesButton.Visible		= true;
				BindToChartButton.Visible			= true;
				this.Invalidate();
				return;
			}

			// Each flag is tested on its own; for example, SelectChart | SelectSeries shows only
			// the two combo boxes.
			ChartsBox.Visible						= (m_ChartGridButtonsMask & ChartGridButtonsMask.SelectChart) != 0;
			SeriesBox.Visible						= (m_ChartGridButtonsMask & ChartGridButtonsMask.SelectSeries) != 0;
			ShowAppearanceButton.Visible			= (m_ChartGridButtonsMask & ChartGridButtonsMask.ShowAppearance) != 0;
			ShowInteractivityButton.Visible			= (m_ChartGridButtonsMask & ChartGridButtonsMask.ShowInteractivity) != 0;
			UpdateSeriesButton.Visible				= (m_ChartGridButtonsMask & ChartGridButtonsMask.UpdateSeriesFromGrid) != 0;
			UpdateFromSeriesButton.Visible			= (m_ChartGridButtonsMask & ChartGridButtonsMask.UpdateGridFromSeries) != 0;
			BindToChartButton.Visible				= (m_ChartGridButtonsMask & ChartGridButtonsMask.BindToChart) != 0;

			this.Invalidate();
		}


		// Initializes the comboboxes.
		private void UpdateFromChart_ ()
		{
			// With no chart control, m_nCurChart is reset so UpdateSeriesBox_ clears the series
			// list and the grid.
			if (m_ChartControl == null)
			{
				ChartsBox.Items.Clear();
				m_nCurChart = -1;
				UpdateSeriesBox_();
				return;
			}

			ChartsBox.Items.Clear();
			foreach (Xceed.Chart.Core.Chart c in m_ChartControl.Charts)
				ChartsBox.Items.Add(c.Name);

			// Setting SelectedIndex raises SelectedIndexChanged, which runs OnChartChange and so
			// refills the series list.
			if (ChartsBox.Items.Count != 0)
				ChartsBox.SelectedIndex = 0;
		}


		// Updates the series combobox.
		private void UpdateSeriesBox_ ()
		{
			// -1 means no chart is selected, so the grid is given null instead of a series.
			if (m_nCurChart == -1)
			{
				SeriesBox.Items.Clear();
				Grid.UpdateFromSeries(null);
			}
			else
			{
				SeriesBox.Items.Clear();
				Xceed.Chart.Core.Chart chart = m_ChartControl.Charts[m_nCurChart];
				foreach (Xceed.Chart.Core.SeriesBase s in chart.Series)
					SeriesBox.Items.Add(s.Name);

				// As with the chart list, this selection triggers OnSeriesChange, which loads the
				// first series into the grid.
				if (SeriesBox.Items.Count != 0)
					SeriesBox.SelectedIndex = 0;
			}
		}


		// Adjusts the excluded Datagrid columns according to the appearance and interactivity buttons
		private void UpdateExcludedCategories_ ()
		{
			// While the toolbar is hidden the toggle buttons are ignored and ExcludedSeries keeps
			// its current value.
			if (! ToolbarVisible)
				return;

			// Starts from InternalDataSeries and OR-s in each hidden category, so
			// InternalDataSeries is always excluded.
			Xceed.Chart.Core.DataSeriesMask exclCat = Xceed.Chart.Core.DataSeriesMask.InternalDataSeries;

			// Example: Appearance pushed and Interactivity not gives InternalDataSeries |
			// Interactivity.
			if (! ShowAppearanceButton.Pushed)
				exclCat |= Xceed.Chart.Core.DataSeriesMask.Appearance;

			if (! ShowInteractivityButton.Pushed)
				exclCat |= Xceed.Chart.Core.DataSeriesMask.Interactivity;
			
			Grid.ExcludedSeries = exclCat;
		}


		// Handles selection changes of the chart combobox.
		private void  OnChartChange (int nSel)
		{
			m_nCurChart = nSel;
			UpdateSeriesBox_();
		}

		
		// Handles selection changes of the series combobox.
		private void  OnSeriesChange (int nSel)
		{
			// nSel is -1 after the list is cleared; GetSelectedSeries then returns null.
			m_nCurSeries = nSel;
			Xceed.Chart.Core.SeriesBase	ds		= GetSelectedSeries();
			
			// clear any user control
			this.m_pnlUserControl.Controls.Clear();
			// Shrinking to zero leaves no empty strip when the new series supplies no control.
			this.m_pnlUserControl.Size	= new Size(0, 0);


			// A series implementing IDataUserControl supplies a control tied to Grid; the
			// top-docked panel takes that control's size so the control fits.
			if (ds is Xceed.Chart.Core.IDataUserControl)
			{
				UserControl	ctrl	= ((Xceed.Chart.Core.IDataUserControl)ds).GetUserControl(Grid);
				ctrl.Dock			= DockStyle.Fill;

				this.m_pnlUserControl.Size	= ctrl.Size;
				this.m_pnlUserControl.Controls.Add(ctrl);
			}

			// Exclusions are set before the grid is loaded so it is built with the current mask;
			// then the caption and chart are refreshed.
			UpdateExcludedCategories_();
			Grid.UpdateFromSeries(ds);
			SetCaption_();
			m_ChartControl.Refresh();
		}

		
		private void  SetCaption_ ()
		{
			// Assumes a valid chart index and a non-null selected series, since both names are
			// read directly.
			Xceed.Chart.Core.Chart chart	= m_ChartControl.Charts[m_nCurChart];
			Xceed.Chart.Core.SeriesBase	ds	= GetSelectedSeries();
			Grid.CaptionText = "Chart: " + chart.Name + " - Series " + ds.Name;
		}
		
		
		private Xceed.Chart.Core.SeriesBase  GetSelectedSeries ()
		{
			// Any exception raised while resolving the two indices is turned into null, including
			// the NullReferenceException when no chart control is attached, so callers test for
			// null instead.
			try
			{
				Xceed.Chart.Core.Chart chart	= m_ChartControl.Charts[m_nCurChart];
				Xceed.Chart.Core.SeriesBase s	= chart.Series[m_nCurSeries];
				return s;
			}
			catch (System.Exception)
			{
				return null;
			}
		}


		private void  OnChartChange (System.Object sender, System.EventArgs args)
		{
			// Adapter from the combo box event; SelectedIndex is -1 when nothing is selected.
			OnChartChange(ChartsBox.SelectedIndex);
		}


		private void  OnSeriesChange (System.Object sender, System.EventArgs args)
		{
			OnSeriesChange(SeriesBox.SelectedIndex);
		}


		private void  OnDataSourceChangedEvent (System.Object sender, System.EventArgs args)
		{
			OnDataSourceChanged(args);
		}


		protected void  OnDataSourceChanged (System.EventArgs args)
		{
			// Only DataView sources are hooked; both RowChanged and RowDeleted on its underlying
			// table route to OnRowChanged.
			if (Grid.DataSource is DataView)
			{
				DataView dView = ((DataView)Grid.DataSource);
				dView.Table.RowChanged += new DataRowChangeEventHandler(this.OnRowChangedEvent);
				dView.Table.RowDeleted += new DataRowChangeEventHandler(this.OnRowChangedEvent);
			}
		}


		private void OnRowChangedEvent (Object sender, DataRowChangeEventArgs args)
		{
			OnRowChanged(args);
		}


		
		protected void  OnRowChanged (DataRowChangeEventArgs args)
		{
			// Row events are ignored unless binding is on.
			if (!m_bBindToChart)
				return;

			// apply the grid change directly to the selected series and redraw the chart
			Grid.UpdateSeries(GetSelectedSeries());
			// Refreshes only when a chart control is attached.
			if (m_ChartControl != null)
				m_ChartControl.Refresh();
		}

		#endregion
	}
}
