/*
 * A design-time dialog that manages the data components (DataSets and DbDataAdapters) in the host
 * designer container and maps a chart's series onto their columns. On load it lists the
 * container's data components, registers each with the chart control's DataBindingManager, and
 * then lists the control's charts. The first tab adds adapters through the designer, runs their
 * setup, removes them along with their command and connection, and can show a read-only grid
 * preview. The second tab picks a chart, a data scheme and a series, then builds one row of label,
 * column combo box and "Active" check box per data series, and edits write straight back to those
 * DataSeries objects. Index 0 of both combo boxes is "[None]", so each combo index is one more
 * than the chart index or scheme ID it stands for.
 */
using System;
using System.Data;
using System.Data.OleDb;
using System.Drawing;
using System.Collections;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.Windows.Forms;
using System.Data.SqlClient;
using System.Data.OracleClient;
using System.Data.Common;
using System.IO;
using Xceed.Chart.Utilities;

namespace Xceed.Chart.Core
{
	/// <summary>
	/// Summary description for DataBinding.
	/// </summary>
	[EditorBrowsable( EditorBrowsableState.Never )]
	public class DataBindingWizardForm : System.Windows.Forms.Form
	{
		#region ATTRIBUTES
		private System.ComponentModel.ISite m_site = null;
		/// <summary>
		/// Column combo boxes built by PopulateControlsOnView, one per data series and in the same
		/// order.
		/// </summary>
		private ArrayList m_arrlistDataSchemes = null;
		/// <summary>
		/// "Active" check boxes built alongside the combo boxes, in the same order.
		/// </summary>
		private ArrayList m_arrlistBindings = null;
		/// <summary>
		/// Dataset of the current chart's data scheme; GenerateColumns reads its first table for
		/// column names, and it may be null.
		/// </summary>
		private System.Data.DataSet m_dataset = null;
		/// <summary>
		/// Data series of the selected series, rebuilt on each series change; the row handlers find
		/// entries in it by name.
		/// </summary>
		private DataSeriesCollection m_dataseries = null;
		private Chart m_chart = null;
		private SeriesBase m_series = null;
		private ChartControlBase m_chartControlBase = null;
		/// <summary>
		/// Component picked in the Data Sources list, resolved by its site name in the designer
		/// container; null when nothing is selected or right after a removal.
		/// </summary>
		private System.ComponentModel.IComponent m_SelectedDataComponent = null;
		private System.ComponentModel.Design.IDesignerHost m_virtualIDesignerHost = null;
		private System.Windows.Forms.Label label2;
		private System.Windows.Forms.Label label3;
		private System.Windows.Forms.Label label4;
		// TabControl & tabpages
		private Xceed.Chart.UIControls.TabControl tabControlMain;
		private Xceed.Chart.UIControls.TabPage tabPageBindGrid;
		private Xceed.Chart.UIControls.TabPage tabPageBindChart;
		private System.Windows.Forms.Button buttonClose;
		private System.Windows.Forms.Button buttonAdd;
		// data source
		private System.Windows.Forms.ComboBox comboBoxCharts;
		private System.Windows.Forms.ListBox listBoxSeries;
		private System.Windows.Forms.DataGrid datagridData;
		private System.Windows.Forms.ComboBox comboBoxDataSchemes;
		private System.Windows.Forms.Label label5;
		private System.Windows.Forms.Label label6;
		private System.Windows.Forms.ListBox listBoxDataSources;
		private System.Windows.Forms.CheckBox checkBoxBindDataSource;
		private System.Windows.Forms.Panel panelDataSeries;
		private System.Windows.Forms.Label label9;
		private System.Windows.Forms.Button buttonRemove;
		private System.Windows.Forms.Button buttonSetup;
		private System.ComponentModel.Container components = null;
		#endregion

		#region CONTRUCTORS / INITIALIZATION METHODS
		[EditorBrowsable( EditorBrowsableState.Never )]
		public DataBindingWizardForm()
		{
			//
			// Required for Windows Form Designer support
			//
			InitializeComponent();
		}

		/// <summary>
		/// The site must be non-null because GetService is called on it directly; the designer host
		/// it returns is used to create, find and destroy components.
		/// </summary>
		public DataBindingWizardForm( ChartControlBase chartControlBase, System.ComponentModel.ISite site )
		{
			//
			// Required for Windows Form Designer support
			//
			InitializeComponent();

			// init all variables
			this.m_SelectedDataComponent = null;
			this.m_chart = null;
			this.m_series = null;
			this.m_dataset = null;
			this.m_arrlistDataSchemes = new ArrayList();
			this.m_arrlistBindings = new ArrayList();

			// set filed member variables
			this.m_chartControlBase = chartControlBase;
			this.m_site = site;
			this.m_virtualIDesignerHost = (System.ComponentModel.Design.IDesignerHost)m_site.GetService(typeof(System.ComponentModel.Design.IDesignerHost));
		}
		/// <summary>
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			if( disposing )
			{
				if(components != null)
				{
					components.Dispose();
				}
			}
			base.Dispose( disposing );
		}

		#region Windows Form Designer generated code
		/// <summary>
		/// Required method for Designer support - do not modify
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
			System.Resources.ResourceManager resources = new System.Resources.ResourceManager(typeof(DataBindingWizardForm));
			this.datagridData = new System.Windows.Forms.DataGrid();
			this.tabControlMain = new Xceed.Chart.UIControls.TabControl();
			this.tabPageBindGrid = new Xceed.Chart.UIControls.TabPage();
			this.buttonRemove = new System.Windows.Forms.Button();
			this.label4 = new System.Windows.Forms.Label();
			this.checkBoxBindDataSource = new System.Windows.Forms.CheckBox();
			this.listBoxDataSources = new System.Windows.Forms.ListBox();
			this.buttonSetup = new System.Windows.Forms.Button();
			this.buttonAdd = new System.Windows.Forms.Button();
			this.label2 = new System.Windows.Forms.Label();
			this.tabPageBindChart = new Xceed.Chart.UIControls.TabPage();
			this.label9 = new System.Windows.Forms.Label();
			this.panelDataSeries = new System.Windows.Forms.Panel();
			this.label3 = new System.Windows.Forms.Label();
			this.comboBoxDataSchemes = new System.Windows.Forms.ComboBox();
			this.label6 = new System.Windows.Forms.Label();
			this.listBoxSeries = new System.Windows.Forms.ListBox();
			this.comboBoxCharts = new System.Windows.Forms.ComboBox();
			this.label5 = new System.Windows.Forms.Label();
			this.buttonClose = new System.Windows.Forms.Button();
			((System.ComponentModel.ISupportInitialize)(this.datagridData)).BeginInit();
			this.tabControlMain.SuspendLayout();
			this.tabPageBindGrid.SuspendLayout();
			this.tabPageBindChart.SuspendLayout();
			this.SuspendLayout();
			// 
			// datagridData
			// 
			this.datagridData.CaptionVisible = false;
			this.datagridData.DataMember = "";
			this.datagridData.HeaderForeColor = System.Drawing.SystemColors.ControlText;
			this.datagridData.Location = new System.Drawing.Point(160, 35);
			this.datagridData.Name = "datagridData";
			this.datagridData.ReadOnly = true;
			this.datagridData.Size = new System.Drawing.Size(384, 293);
			this.datagridData.TabIndex = 6;
			// 
			// tabControlMain
			// 
			this.tabControlMain.AllowTabReorder = false;
			this.tabControlMain.Controls.Add(this.tabPageBindGrid);
			this.tabControlMain.Controls.Add(this.tabPageBindChart);
			this.tabControlMain.Location = new System.Drawing.Point(0, 0);
			this.tabControlMain.Name = "tabControlMain";
			this.tabControlMain.SelectedIndex = 0;
			this.tabControlMain.SelectedTab = this.tabPageBindGrid;
			this.tabControlMain.Size = new System.Drawing.Size(552, 384);
			this.tabControlMain.TabIndex = 1;
			// 
			// tabPageBindGrid
			// 
			this.tabPageBindGrid.Caption = "Bind to a Grid...";
			this.tabPageBindGrid.Controls.Add(this.buttonRemove);
			this.tabPageBindGrid.Controls.Add(this.label4);
			this.tabPageBindGrid.Controls.Add(this.checkBoxBindDataSource);
			this.tabPageBindGrid.Controls.Add(this.listBoxDataSources);
			this.tabPageBindGrid.Controls.Add(this.datagridData);
			this.tabPageBindGrid.Controls.Add(this.buttonSetup);
			this.tabPageBindGrid.Controls.Add(this.buttonAdd);
			this.tabPageBindGrid.Controls.Add(this.label2);
			this.tabPageBindGrid.Name = "tabPageBindGrid";
			this.tabPageBindGrid.TabIndex = 0;
			this.tabPageBindGrid.Text = "tabPage1";
			// 
			// buttonRemove
			// 
			this.buttonRemove.Enabled = false;
			this.buttonRemove.Location = new System.Drawing.Point(104, 328);
			this.buttonRemove.Name = "buttonInsert";
			this.buttonRemove.Size = new System.Drawing.Size(48, 21);
			this.buttonRemove.TabIndex = 4;
			this.buttonRemove.Text = "ab|cd";
			this.buttonRemove.Click += new System.EventHandler(this.OnRemoveClick);
			// 
			// label4
			// 
			this.label4.Location = new System.Drawing.Point(160, 8);
			this.label4.Name = "label4";
			this.label4.Size = new System.Drawing.Size(100, 21);
			this.label4.TabIndex = 5;
			this.label4.Text = "Source Data";
			this.label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
			// 
			// checkBoxBindDataSource
			// 
			this.checkBoxBindDataSource.Location = new System.Drawing.Point(160, 328);
			this.checkBoxBindDataSource.Name = "checkBoxBindDataSource";
			this.checkBoxBindDataSource.Size = new System.Drawing.Size(120, 21);
			this.checkBoxBindDataSource.TabIndex = 7;
			this.checkBoxBindDataSource.Text = "Bind Data";
			this.checkBoxBindDataSource.CheckedChanged += new System.EventHandler(this.OnBindCheckedChanged);
			// 
			// listBoxDataSources
			// 
			this.listBoxDataSources.Location = new System.Drawing.Point(8, 35);
			this.listBoxDataSources.Name = "listBoxDataSources";
			this.listBoxDataSources.Size = new System.Drawing.Size(144, 290);
			this.listBoxDataSources.TabIndex = 1;
			this.listBoxDataSources.SelectedIndexChanged += new System.EventHandler(this.OnDataSourceSelectedIndexChanged);
			// 
			// buttonSetup
			// 
			this.buttonSetup.Enabled = false;
			this.buttonSetup.Location = new System.Drawing.Point(56, 328);
			this.buttonSetup.Name = "buttonSetup";
			this.buttonSetup.Size = new System.Drawing.Size(48, 21);
			this.buttonSetup.TabIndex = 3;
			this.buttonSetup.Text = "Setup";
			this.buttonSetup.Click += new System.EventHandler(this.OnSetupClick);
			// 
			// buttonAdd
			// 
			this.buttonAdd.Location = new System.Drawing.Point(8, 328);
			this.buttonAdd.Name = "buttonRemove";
			this.buttonAdd.Size = new System.Drawing.Size(48, 21);
			this.buttonAdd.TabIndex = 2;
			this.buttonAdd.Text = "Remove";
			this.buttonAdd.Click += new System.EventHandler(this.OnAddClick);
			// 
			// label2
			// 
			this.label2.Location = new System.Drawing.Point(8, 8);
			this.label2.Name = "label2";
			this.label2.Size = new System.Drawing.Size(88, 21);
			this.label2.TabIndex = 0;
			this.label2.Text = "Data Sources";
			this.label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
			// 
			// tabPageBindChart
			// 
			this.tabPageBindChart.Caption = "Bind to a Chart...";
			this.tabPageBindChart.Controls.Add(this.label9);
			this.tabPageBindChart.Controls.Add(this.panelDataSeries);
			this.tabPageBindChart.Controls.Add(this.label3);
			this.tabPageBindChart.Controls.Add(this.comboBoxDataSchemes);
			this.tabPageBindChart.Controls.Add(this.label6);
			this.tabPageBindChart.Controls.Add(this.listBoxSeries);
			this.tabPageBindChart.Controls.Add(this.comboBoxCharts);
			this.tabPageBindChart.Controls.Add(this.label5);
			this.tabPageBindChart.Name = "tabPageBindChart";
			this.tabPageBindChart.TabIndex = 0;
			this.tabPageBindChart.Text = "tabPage1";
			// 
			// label9
			// 
			this.label9.Location = new System.Drawing.Point(160, 56);
			this.label9.Name = "label9";
			this.label9.Size = new System.Drawing.Size(88, 16);
			this.label9.TabIndex = 6;
			this.label9.Text = "Data mapping";
			this.label9.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
			// 
			// panelDataSeries
			// 
			this.panelDataSeries.AutoScroll = true;
			this.panelDataSeries.AutoScrollMargin = new System.Drawing.Size(0, 8);
			this.panelDataSeries.BackColor = System.Drawing.SystemColors.ControlLightLight;
			this.panelDataSeries.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
			this.panelDataSeries.Location = new System.Drawing.Point(160, 76);
			this.panelDataSeries.Name = "panelDataSeries";
			this.panelDataSeries.Size = new System.Drawing.Size(384, 277);
			this.panelDataSeries.TabIndex = 7;
			// 
			// label3
			// 
			this.label3.Location = new System.Drawing.Point(160, 24);
			this.label3.Name = "label3";
			this.label3.Size = new System.Drawing.Size(112, 21);
			this.label3.TabIndex = 4;
			this.label3.Text = "Underlying Data";
			this.label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
			// 
			// comboBoxDataSchemes
			// 
			this.comboBoxDataSchemes.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			this.comboBoxDataSchemes.Location = new System.Drawing.Point(272, 24);
			this.comboBoxDataSchemes.Name = "comboBoxDataSchemes";
			this.comboBoxDataSchemes.Size = new System.Drawing.Size(152, 21);
			this.comboBoxDataSchemes.TabIndex = 5;
			this.comboBoxDataSchemes.SelectedIndexChanged += new System.EventHandler(this.OnBindingManagerSelectionChanged);
			// 
			// label6
			// 
			this.label6.Location = new System.Drawing.Point(8, 56);
			this.label6.Name = "label6";
			this.label6.Size = new System.Drawing.Size(88, 16);
			this.label6.TabIndex = 2;
			this.label6.Text = "Series";
			// 
			// listBoxSeries
			// 
			this.listBoxSeries.BackColor = System.Drawing.SystemColors.ControlLightLight;
			this.listBoxSeries.Location = new System.Drawing.Point(8, 76);
			this.listBoxSeries.Name = "listBoxSeries";
			this.listBoxSeries.Size = new System.Drawing.Size(144, 277);
			this.listBoxSeries.TabIndex = 3;
			this.listBoxSeries.SelectedIndexChanged += new System.EventHandler(this.OnSeriesSelectedIndexChanged);
			// 
			// comboBoxCharts
			// 
			this.comboBoxCharts.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			this.comboBoxCharts.Location = new System.Drawing.Point(8, 24);
			this.comboBoxCharts.Name = "comboBoxCharts";
			this.comboBoxCharts.Size = new System.Drawing.Size(144, 21);
			this.comboBoxCharts.TabIndex = 1;
			this.comboBoxCharts.SelectedIndexChanged += new System.EventHandler(this.OnChartsSelectedIndexChanged);
			// 
			// label5
			// 
			this.label5.Location = new System.Drawing.Point(8, 8);
			this.label5.Name = "label5";
			this.label5.Size = new System.Drawing.Size(40, 16);
			this.label5.TabIndex = 0;
			this.label5.Text = "Charts";
			this.label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
			// 
			// buttonClose
			// 
			this.buttonClose.Location = new System.Drawing.Point(448, 392);
			this.buttonClose.Name = "buttonOK";
			this.buttonClose.Size = new System.Drawing.Size(104, 24);
			this.buttonClose.TabIndex = 0;
			this.buttonClose.Text = "Close";
			this.buttonClose.Click += new System.EventHandler(this.OnCloseClick);
			// 
			// DataBindingWizardForm
			// 
			this.AutoScaleBaseSize = new System.Drawing.Size(5, 13);
			this.ClientSize = new System.Drawing.Size(554, 423);
			this.Controls.Add(this.buttonClose);
			this.Controls.Add(this.tabControlMain);
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
			this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
			this.MaximizeBox = false;
			this.MinimizeBox = false;
			this.Name = "DataBindingWizardForm";
			this.ShowInTaskbar = false;
			this.Text = "Data binding wizard";
			this.Load += new System.EventHandler(this.OnLoad);
			((System.ComponentModel.ISupportInitialize)(this.datagridData)).EndInit();
			this.tabControlMain.ResumeLayout(false);
			this.tabPageBindGrid.ResumeLayout(false);
			this.tabPageBindChart.ResumeLayout(false);
			this.ResumeLayout(false);

		}
		#endregion
		#endregion		
		#region EVENTS 
		/// <summary>
		/// Data components are listed first, so the scheme combo box and the binding manager are
		/// filled before the chart list is built and its selection handlers run.
		/// </summary>
		private void OnLoad( object sender, System.EventArgs e)
		{
			this.InitDataAdapters();
			this.InitBindingMangers();
		}
		private void OnCloseClick( object sender, System.EventArgs e)
		{
			Close();
		}
		/// <summary>
		/// An OleDb adapter whose connection data source has the exact extension ".xls" opens the
		/// import form. Every other component runs its designer's first verb. The grid preview is
		/// refreshed on both paths.
		/// </summary>
		private void OnSetupClick( object sender, System.EventArgs e)
		{
			OleDbDataAdapter oleDbAd = null;

			if( m_SelectedDataComponent is OleDbDataAdapter )
			{
				oleDbAd = (OleDbDataAdapter)m_SelectedDataComponent;

				if( oleDbAd.SelectCommand != null && 
					oleDbAd.SelectCommand.Connection != null)
				{
					OleDbConnection connect = oleDbAd.SelectCommand.Connection;

					String ext = Path.GetExtension( connect.DataSource);
					if( ext == ".xls")
					{
						//excel file
						DialogSetupUserDefined( oleDbAd);
						BindDatagridToDatasource();
						return;
					}
				}
			}
			IDesigner iDesigner = m_virtualIDesignerHost.GetDesigner( m_SelectedDataComponent);
			iDesigner.Verbs[0].Invoke();	// fire the data adapter wizard

			BindDatagridToDatasource();
		}
		/// <summary>
		/// On success the list is rebuilt from the container and its last entry is selected.
		/// </summary>
		private void OnAddClick( object sender, System.EventArgs e)
		{
			SelectDataAdapterForm selectDAForm = new SelectDataAdapterForm();

			if( selectDAForm.ShowDialog() == DialogResult.OK)
			{
				if( AddDataSource( selectDAForm.GetDataAdapterType()))
				{
					InitDataAdapters();
					listBoxDataSources.SelectedIndex = listBoxDataSources.Items.Count - 1;
				}
			}
			selectDAForm.Dispose();
		}

		/// <summary>
		/// The Remove button is enabled only for DbDataAdapter selections, so the IDbDataAdapter
		/// cast succeeds here. The connection is destroyed only when no other listed adapter holds
		/// that same connection instance, compared by reference. The select command and the adapter
		/// itself are destroyed after it.
		/// </summary>
		private void OnRemoveClick( object sender, System.EventArgs e)
		{
			// Remove a DataAdapter from the container
			IDbDataAdapter dataAd = m_SelectedDataComponent as IDbDataAdapter;

			// Destroy the connection if it's not used by other DataAdapters
			if( dataAd.SelectCommand != null && 
				dataAd.SelectCommand.Connection != null)
			{
				IDbConnection iDbconnect = dataAd.SelectCommand.Connection;
				IComponent childComponent = null;
				Boolean bInUse = false;

				foreach( Object obj in listBoxDataSources.Items)
				{
					// List entries are site names, so each one is resolved through the container's
					// name indexer.
					childComponent = this.m_virtualIDesignerHost.Container.Components[ obj.ToString()];
					if( childComponent != m_SelectedDataComponent)
					{
						// safety don't check other types
						if( childComponent is DbDataAdapter)
						{
							IDbDataAdapter loopAllDA = childComponent as IDbDataAdapter;
							if( loopAllDA.SelectCommand != null &&
								loopAllDA.SelectCommand.Connection != null)
							{
								if( loopAllDA.SelectCommand.Connection == iDbconnect)
								{
									bInUse = true;
									break;
								}
							}
						}
					}
				}
				if( bInUse == false)
				{
					m_virtualIDesignerHost.DestroyComponent( dataAd.SelectCommand.Connection as IComponent);
				}
			}
			if( dataAd.SelectCommand != null)
			{
				m_virtualIDesignerHost.DestroyComponent( dataAd.SelectCommand as IComponent);
			}
			m_virtualIDesignerHost.DestroyComponent( m_SelectedDataComponent);
			// The selection is cleared before the lists are rebuilt, so the buttons and the
			// preview no longer refer to the destroyed adapter.
			m_SelectedDataComponent = null;

			InitDataAdapters();
			BindControlsToSelectedItem();
			BindDatagridToDatasource();
		}
		private void OnBindCheckedChanged( object sender, System.EventArgs e)
		{
			BindDatagridToDatasource();
		}
		/// <summary>
		/// With no selected item the component becomes null, which disables Setup and Remove.
		/// </summary>
		private void OnDataSourceSelectedIndexChanged( object sender, System.EventArgs e)
		{
			m_SelectedDataComponent = listBoxDataSources.SelectedItem == null ? null :
				m_virtualIDesignerHost.Container.Components[
				listBoxDataSources.SelectedItem.ToString()];
			BindControlsToSelectedItem();
			BindDatagridToDatasource();
		}
		/// <summary>
		/// Combo index 0 maps to scheme ID -1, and index n maps to ID n-1; for example, index 2
		/// gives DataSchemeID 1. The dataset is then reloaded and the mapping panel rebuilt so the
		/// column lists match the new scheme.
		/// </summary>
		private void OnBindingManagerSelectionChanged( object sender, System.EventArgs e)
		{
			if( m_chart == null)
			{
				return;
			}
			// 0 is reserved for none
			if( this.comboBoxDataSchemes.SelectedIndex == 0)
			{
				m_chart.DataSchemeID = -1;
			}
			else
			{
				m_chart.DataSchemeID = this.comboBoxDataSchemes.SelectedIndex - 1;
			}
			// get the correct id's
			m_dataset = m_chartControlBase.DataBindingManager.GetDataScheme( m_chart.DataSchemeID);
			RefreshDatpointMapping();
		}
		private void OnChartsSelectedIndexChanged( object sender, System.EventArgs e)
		{
			// retrieve the selected chart id
			RetrieveChart();	// retrieve the selected chart id
		}
		private void OnSeriesSelectedIndexChanged( object sender, System.EventArgs e)
		{
			// retrieve the series
			RefreshDatpointMapping();
		}
		/// <summary>
		/// Combo boxes are named "m" plus the data series name, so dropping the first character
		/// recovers the name. Both a list pick and typed text update ColumnBinding.
		/// </summary>
		private void OnColumnIDChanged(object sender, EventArgs e)
		{
			ComboBox cmb = sender as ComboBox;
			DataSeries ds = this.m_dataseries.FindByName( cmb.Name.Substring( 1));
			ds.ColumnBinding = cmb.Text;
		}
		/// <summary>
		/// Check boxes are named "mCheck" plus the data series name.
		/// </summary>
		private void OnActiveChanged(object sender, EventArgs e)
		{
			CheckBox cb = sender as CheckBox;
			DataSeries ds = this.m_dataseries.FindByName( cb.Name.Substring( "mCheck".Length));
			ds.IsBinding = cb.Checked;
		}
		#endregion
		#region OPERATION
		/// <summary>
		/// With no selection the result is a new empty DataSet. A DataSet component is returned as
		/// the selected object itself. An adapter with select command text fills the new set; a
		/// fill exception is shown in a message box and the set is still returned.
		/// </summary>
		private DataSet GetNewDataset()
		{
			DataSet dataset = new DataSet();

			// process
			if( m_SelectedDataComponent != null)
			{
				if( m_SelectedDataComponent is DataSet)
				{
					dataset = (DataSet)this.m_SelectedDataComponent;
				}
				if( m_SelectedDataComponent is DbDataAdapter)
				{
					IDbDataAdapter da = m_SelectedDataComponent as IDbDataAdapter;

					if( da.SelectCommand != null && da.SelectCommand.CommandText.Length > 0)
					{
						// please don't fail if something is wrong
						try
						{
							((DbDataAdapter)m_SelectedDataComponent).Fill( dataset);
						}
						catch( Exception e)
						{
							MessageBox.Show( e.Message, "Data adapter error", MessageBoxButtons.OK, MessageBoxIcon.Error);
						}
					}
				}
			}
			return dataset;
		}
		/// <summary>
		/// Nothing happens while the check box is clear, so clearing it leaves the last binding
		/// shown. A single table is bound by its name; otherwise the empty member binds the grid to
		/// the whole DataSet.
		/// </summary>
		private void BindDatagridToDatasource()
		{
			if( checkBoxBindDataSource.Checked == false)
			{
				return;
			}
			DataSet newDataset = this.GetNewDataset();
			String tableName = "";
			
			if( newDataset.Tables.Count == 1)
			{
				tableName = newDataset.Tables[0].TableName;
			}
			datagridData.SetDataBinding( newDataset, tableName);
		}
		/// <summary>
		/// A DBNull type means no adapter was chosen, so only the import form opens and its result
		/// is returned. Otherwise the adapter is created in a designer transaction, given its site
		/// name as Name when that string property exists, and set up through its designer's first
		/// verb. An adapter still lacking a SelectCommand after setup is destroyed and false is
		/// returned.
		/// </summary>
		private Boolean AddDataSource( Type dataAdapterType)
		{
			if( m_virtualIDesignerHost == null)
			{
				return false;
			}
			if( dataAdapterType == typeof( DBNull))
			{
				// empty data source -> skip
				return DialogSetupUserDefined( null);
			}
			// Add a new control or component with a Designer
			DbDataAdapter o = null;

			using( DesignerTransaction tran =
				m_virtualIDesignerHost.CreateTransaction( "AddNewDaToDesigner" + dataAdapterType.ToString()))
			{
				o = (DbDataAdapter)m_virtualIDesignerHost.CreateComponent( dataAdapterType);
				// Set properties

				PropertyDescriptor prop = TypeDescriptor.GetProperties( o)[ "Name"];

				if( prop != null && prop.PropertyType == typeof(String))
				{
					prop.SetValue( o, o.Site.Name);
				}
				tran.Commit();
			}

			// activate designer
			m_virtualIDesignerHost.Activate();

			if( o != null)
			{
				IDesigner iDesigner = m_virtualIDesignerHost.GetDesigner( o);
				iDesigner.Verbs[0].Invoke();	// fire the data adapter wizard
			}

			if( o.SelectCommand == null)
			{
				m_virtualIDesignerHost.DestroyComponent( o);
				return false;
			}
			return true;
		}

		/// <summary>
		/// Only a DialogResult.No from the import form counts as failure; any other result, Cancel
		/// included, returns true.
		/// </summary>
		private bool DialogSetupUserDefined( OleDbDataAdapter ad)
		{
			// user select query
			DataImport.OleDbImportForm f = new DataImport.OleDbImportForm(
				this.m_site, ad);	// pass the form the current .net container

			if( f.ShowDialog() == DialogResult.No)
			{
				return false;
			}
			return true;
		}

		/// <summary>
		/// Only DataSets and DbDataAdapters count as data components for both lists.
		/// </summary>
		private bool DataComponentExists( IComponent component)
		{
			if( component is DataSet || 
				component is DbDataAdapter)
			{
				return true;
			}
			return false;
		}

		// control handling

		private void InitDataAdapters()
		{
			// Both lists and the binding manager's scheme list are cleared and refilled in
			// container order, so scheme ID k is the (k+1)th data component. The previous
			// selection is restored by name when that name still exists, else "[None]" is chosen.
			// Either way the selection change can fire OnBindingManagerSelectionChanged, which
			// writes the scheme ID to the current chart.
			String prevActiveIndex = "";

			if( comboBoxDataSchemes.SelectedIndex != -1)
			{
				prevActiveIndex = comboBoxDataSchemes.SelectedItem.ToString();
			}
			comboBoxDataSchemes.Items.Clear();
			listBoxDataSources.Items.Clear();
			this.m_chartControlBase.DataBindingManager.m_arrlistDSchemes.Clear();

			comboBoxDataSchemes.Items.Add( "[None]");

			// sidenote: the binding manager holds all the active data component on the form
			
			//listBoxDataSources, binding manager
			foreach( IComponent component in m_site.Container.Components)
			{
				if( DataComponentExists( component))
				{
					String nameSlot = component.Site.Name;

					// grid bindings
					comboBoxDataSchemes.Items.Add( nameSlot);
					listBoxDataSources.Items.Add( nameSlot);

					// chart bindings
					this.m_chartControlBase.DataBindingManager.AddDataSource( component);
				}
			}

			// keep selection active?
			if( comboBoxDataSchemes.Items.Contains( prevActiveIndex))
			{
				comboBoxDataSchemes.SelectedItem = prevActiveIndex;
			}
			else
			{
				comboBoxDataSchemes.SelectedIndex = 0;
			}
		}

		private void BindControlsToSelectedItem()
		{
			// Both buttons stay disabled for DataSet selections and are enabled only for adapters.
			this.buttonSetup.Enabled = false;
			this.buttonRemove.Enabled = false;

			if( m_SelectedDataComponent != null)
			{
				if( m_SelectedDataComponent is DbDataAdapter)
				{
					this.buttonSetup.Enabled = true;
					this.buttonRemove.Enabled = true;
				}
			}
		}
		/// <summary>
		/// Charts are listed by Guid after "[None]". Selecting index 0 fires RetrieveChart with no
		/// chart.
		/// </summary>
		private void InitBindingMangers()
		{
			this.comboBoxCharts.Items.Clear();
			this.comboBoxCharts.Items.Add( "[None]");

			foreach( Chart c in this.m_chartControlBase.Charts)
			{
				comboBoxCharts.Items.Add( c.Guid);
			}

			comboBoxCharts.SelectedIndex = 0;
		}

		/// <summary>
		/// The chart index is the combo index minus one. When the scheme combo disagrees with the
		/// chart's DataSchemeID, or no dataset is loaded, the dataset is reloaded and the combo is
		/// moved to ID+1. That move fires OnBindingManagerSelectionChanged. Example: a chart with
		/// ID 4 and only three data components (four items) fails 5 &lt; 4, so "[None]" is selected
		/// and the chart's ID is reset to -1.
		/// </summary>
		private void RetrieveChart()
		{
			this.listBoxSeries.Items.Clear();

			int chartIndex = comboBoxCharts.SelectedIndex-1;

			if( chartIndex < 0)
			{
				//none
				m_chart = null;
				RefreshDatpointMapping();
				return;
			}
			m_chart = this.m_chartControlBase.Charts[ chartIndex];

			if( ( comboBoxDataSchemes.SelectedIndex-1 != m_chart.DataSchemeID) ||
				m_dataset == null)
			{
				// update all
				m_dataset = this.m_chartControlBase.DataBindingManager.GetDataScheme( m_chart.DataSchemeID);
				if( m_chart.DataSchemeID > -1 &&
					m_chart.DataSchemeID + 1 < this.comboBoxDataSchemes.Items.Count)
				{
					this.comboBoxDataSchemes.SelectedIndex = m_chart.DataSchemeID+1;
				}
				else
				{
					this.comboBoxDataSchemes.SelectedItem = "[None]";
				}
			}
			// Selecting the first series fires OnSeriesSelectedIndexChanged, which builds the
			// mapping panel.
			foreach( SeriesBase serie in m_chart.Series)
			{
				listBoxSeries.Items.Add( serie.SeriesName);
			}
			if( listBoxSeries.Items.Count > 0)
			{
				listBoxSeries.SelectedIndex = 0;
			}
		}

		private void RefreshDatpointMapping()
		{
			// The panel is hidden while its rows are rebuilt and shown again on every path,
			// including when there is no chart or series.
			panelDataSeries.Visible = false;
			panelDataSeries.Controls.Clear();

			if( m_chart == null || 
				listBoxSeries.SelectedIndex == -1)
			{
				m_series = null;
				panelDataSeries.Visible = true;
				return;
			}
			m_series = m_chart.Series[ listBoxSeries.SelectedIndex];

			m_dataseries = m_series.GetDataSeries( DataSeriesMask.All, DataSeriesMask.None, false);
			m_dataseries.UpdateBackpointers( m_chartControlBase);
			PopulateControlsOnView();
			panelDataSeries.Visible = true;
		}

		/// <summary>
		/// Each row sits 24 pixels below the previous one, starting at y 8. The label is at x 2,
		/// the combo box at 2+102+8 = 112, and the check box at 112+156+8 = 276, so the third row
		/// is at y 56.
		/// </summary>
		private void PopulateControlsOnView()
		{
			const int fixedSpace = 24;
			const int textSizeWidth = 102;
			const int textSizeHeight = 21;
			const int comboSizeWidth = 156;
			const int comboSizeHeight = 21;
			const int checkSizeWidth = 48;
			const int checkSizeHeight = 21;
			int x = 2;
			int y = 8;

			m_arrlistDataSchemes.Clear();
			m_arrlistBindings.Clear();

			for( int i=0; i < m_dataseries.Count; ++i)
			{
				DataSeries ds = (DataSeries)m_dataseries[ i];

				// add a combobox and checkbox
				Label label = new Label();
				ComboBox comboBox = new ComboBox();
				CheckBox checkBox = new CheckBox();

				// Positions
				label.Location	= new System.Drawing.Point( x, y);
				label.Size		= new System.Drawing.Size( textSizeWidth, textSizeHeight);
				label.Text		= ds.Name;
				label.TextAlign = System.Drawing.ContentAlignment.MiddleRight;

				comboBox.Location = new System.Drawing.Point( x + textSizeWidth + 8, y);
				comboBox.Size	= new System.Drawing.Size( comboSizeWidth, comboSizeHeight);

				// populate col names
				GenerateColumns( comboBox, ds);

				// set starting col
				comboBox.Text = ds.ColumnBinding;
				comboBox.Name = "m" + ds.Name;
				comboBox.SelectedIndexChanged += new EventHandler(this.OnColumnIDChanged);
				comboBox.TextChanged +=  new EventHandler(this.OnColumnIDChanged);

				checkBox.Location = new System.Drawing.Point( comboBox.Left + comboSizeWidth + 8, y);
				checkBox.Name = "mCheck" + ds.Name;
				checkBox.Size = new System.Drawing.Size( checkSizeWidth, checkSizeHeight);
				checkBox.Text = "Active";

				// Checked is set before CheckedChanged is wired, so the initial state is not
				// written back to IsBinding.
				checkBox.Checked = ds.IsBinding;
				checkBox.CheckedChanged += new EventHandler(this.OnActiveChanged);

				this.panelDataSeries.Controls.Add( label);
				this.panelDataSeries.Controls.Add( comboBox);
				this.panelDataSeries.Controls.Add( checkBox);
				
				m_arrlistDataSchemes.Add( comboBox);
				m_arrlistBindings.Add( checkBox);
				y += fixedSpace;
			}
		}

		private void GenerateColumns( ComboBox comboBoxGen, DataSeries ds)
		{
			// The leading empty item lets the user clear a binding. Columns come only from the
			// dataset's first table, and only those whose type the data series allows.
			comboBoxGen.Items.Add("");
			if( m_dataset == null)
			{
				return;
			}

			if( m_dataset.Tables.Count < 1)
			{
				return;
			}

			foreach( DataColumn col in m_dataset.Tables[0].Columns)
			{
				if( ds.IsAllowedType( col.DataType))
				{
					comboBoxGen.Items.Add( col.ColumnName);
				}
			}
		}
		#endregion

	}
}
