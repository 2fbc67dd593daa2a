/*
 * Shows a series' data series as editable grid columns and writes edits back. UpdateFromSeries
 * exports the collection from GetDataSeries to a DataTable, binds a DataView over it and adds one
 * column style per data series. UpdateSeries reads that DataView back into a fresh collection by
 * column name and hands it to the series. IncludedSeries and ExcludedSeries filter both steps.
 */
using System;
using System.Windows.Forms;
using System.ComponentModel;

namespace Xceed.Chart.Core
{
	/// <summary>
	/// A DataGrid that displays and edits the data series of a series.
	/// </summary>
	[ToolboxItem(false)]
	public class DataSeriesGrid : DataGrid
	{
		protected DataSeriesMask m_IncludedDS;
		protected DataSeriesMask m_ExcludedDS;
		protected System.DateTime m_gridMouseDownTime;

		public DataSeriesGrid()
		{
			m_IncludedDS = DataSeriesMask.All;
			m_ExcludedDS = DataSeriesMask.None;
			m_gridMouseDownTime = System.DateTime.Now;
		}

		public bool UpdateSeries(SeriesBase series)
		{
			if (DataSource == null)
				return false;
			System.Data.DataView dv = (System.Data.DataView) DataSource;
			DataSeriesCollection dsc = GetDataSeries(series);
			string[] seriesNames = new string[dsc.Count];
			for(int i=0; i<dsc.Count; i++)
			{
				DataSeries ds = (DataSeries) dsc[i];
				seriesNames[i] = ds.Name;
			}
			// Each data series is refilled from the view column with its own name, and
			// FillFromDataView clears the old values first.
			dsc.FillFromDataView(dv, seriesNames);
			series.SetDataSeries(dsc);
			return true;
		}

		public virtual DataSeriesCollection GetDataSeries(SeriesBase series)
		{
			// Data series are gathered in a fixed order: all minus pens and brushes, then
			// appearance, then interactivity. Align then pads them to equal length, and the loop
			// below drops any that are not found by reference in the IncludedSeries/ExcludedSeries
			// selection.
			DataSeriesCollection seriesCollection = series.GetDataSeries(DataSeriesMask.All, 
				DataSeriesMask.AllPens | DataSeriesMask.AllBrushes,
				true);
			DataSeriesCollection appearanceSeries = series.GetDataSeries(DataSeriesMask.Appearance, 
				DataSeriesMask.None,
				true);
			DataSeriesCollection interactivitySeries = series.GetDataSeries(DataSeriesMask.Interactivity, 
				DataSeriesMask.None,
				true);
			DataSeriesCollection dsCollection = series.GetDataSeries(m_IncludedDS, m_ExcludedDS, true);
			seriesCollection.AddRange(appearanceSeries);
			seriesCollection.AddRange(interactivitySeries);
			seriesCollection.Align();
			for (int i=0; i<seriesCollection.Count; i++)
			{
				DataSeries ds = (DataSeries) seriesCollection[i];
				bool found = false;
				for (int j=0; j<dsCollection.Count; j++)
				{
					DataSeries temp = (DataSeries) dsCollection[j];
					if (temp == ds)
					{
						found = true;
						break;
					}
				}
				if (!found)
				{
					seriesCollection.RemoveAt(i);
					// Stepping back keeps the item that slid into slot i from being skipped.
					i--;
				}
			}
			return seriesCollection;
		}

		public void UpdateFromSeries(SeriesBase series)
		{
			DataSource = null;

			int i;
			// Removes every child control except scroll bars, and i-- compensates for the shift
			// after each removal.
			for (i=0; i<Controls.Count; i++)
			{
				if (! (Controls[i] is ScrollBar))
				{
					Controls.RemoveAt(i);
					i--;
				}
			}
			TableStyles.Clear();

			if (series == null)
				return;

			DataSeriesCollection dsCollection = GetDataSeries(series);
			// Duplicate names cannot become distinct DataTable columns or column-style mapping
			// names, so editing stops here.
			if (dsCollection.HasDuplicateNames())
			{
				MessageBox.Show("The Series contains duplicate DataSeries names; "
					+"can't edit using the DataGrid. Use the DataSeriesCollectionEditor"
					+" instead.");
				return;
			}

			System.Data.DataTable dd = dsCollection.ExportToDataTable("DataSeriesTable");
			DataGridTableStyle ts = new DataGridTableStyle();
			foreach (DataSeries ds in dsCollection)
			{
				DataGridColumnStyle dcs = ds.GetDataGridColumnStyle();
				dcs.HeaderText = ds.Name;
				dcs.MappingName = ds.Name; //maps to DataTable's DS.Name
				dcs.ReadOnly = false;
				ts.GridColumnStyles.Add(dcs);
			}
			System.Data.DataView dvDataView = new System.Data.DataView(dd);
			DataSource = dvDataView;

			dvDataView.AllowEdit = true;
			dvDataView.AllowDelete = true;
			dvDataView.AllowNew = true;
			ts.DataGrid = this;
			// This must equal the table name passed to ExportToDataTable so the style applies to
			// that table.
			ts.MappingName = "DataSeriesTable";
			TableStyles.Add(ts);
		}

		#region Public Properties

		public DataSeriesMask IncludedSeries
		{
			get
			{
				return m_IncludedDS;
			}
			set
			{
				m_IncludedDS = value;
			}
		}

		public DataSeriesMask ExcludedSeries
		{
			get
			{
				return m_ExcludedDS;
			}
			set
			{
				m_ExcludedDS = value;
			}
		}
		#endregion
	}
}
