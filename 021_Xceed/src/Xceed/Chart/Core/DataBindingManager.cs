/*
 * Holds the chart control's list of DataSourceBinder objects and routes data into charts by index:
 * each chart's DataSourceIndex picks a binder. UpdateChartControl loads every chart whose index is
 * in range and then refreshes the control. A binder's DataChanged reloads only the charts that
 * point at that binder. DataBindingEnabled gates both paths.
 */
using System;
using System.Collections;
using System.ComponentModel;
using System.Data;
using System.Data.Common;
using System.Data.OleDb;
using System.Data.SqlClient;
using System.Data.OracleClient;
using System.Data.Odbc;
using System.Windows.Forms;

using Xceed.Chart.Utilities;
using DataSourceBinding;

namespace Xceed.Chart.Core
{
	[TypeConverter( typeof( BrowseablePropertyConverter ) )]
	public class DataBindingManager
	{
		internal DataBindingManager( ChartControlBase chartControlBase )
		{
			ChartControl = chartControlBase;
			dataSources = new ArrayList();
			DataBindingEnabled = true;
		}

		[Category( "DataBinding" ), Description( "A value indicating whether the DataBinding is enabled." ), DefaultValue( true )]
		public bool EnableDataBinding
		{
			get
			{
				return DataBindingEnabled;
			}
			set
			{
				DataBindingEnabled = value;
			}
		}

		[EditorBrowsable( EditorBrowsableState.Never ), Browsable( false )]
		public void ReAttachEvents()
		{
			foreach( DataSourceBinder scWrapper in dataSources )
			{
				scWrapper.ReattachEvents();
			}
		}

		/// <summary>
		/// Charts keep their DataSourceIndex, so after clearing those indexes are out of range and
		/// UpdateChartControl skips them.
		/// </summary>
		public void ClearDataSourcesCollection()
		{
			dataSources.Clear();
		}

		public int DataSourcesCount()
		{
			return dataSources.Count;
		}

		public void UpdateChartControl()
		{
			if( ! DataBindingEnabled )
				return;

			foreach( Chart chart in ChartControl.Charts )
			{
				int nIndex = chart.DataSourceIndex;

				// A negative or too-large index skips the chart, leaving its series as they were.
				if( ( nIndex < 0 ) || ( nIndex >= dataSources.Count ) )
					continue;

				DataSourceBinder scWrapper = (DataSourceBinder)dataSources[nIndex];
				scWrapper.LoadChart( chart );
			}

			ChartControl.Refresh();
		}

		public void AddDataSources( object[] dataSources )
		{
			foreach( object o in dataSources )
				AddDataSource( o );
		}

		/// <summary>
		/// Raw sources are wrapped in a new binder. The returned list index is the value a chart
		/// uses as DataSourceIndex; adding the same binder twice stores it twice.
		/// </summary>
		public int AddDataSource( object dataSource )
		{
			if( dataSource is DataSourceBinder )
			{
				( dataSource as DataSourceBinder ).DataChanged += new EventHandler( DataBindingManager_UpdateContent );
				return dataSources.Add( dataSource );
			}

			DataSourceBinder scWrapper = new DataSourceBinder( dataSource );
			scWrapper.DataChanged += new EventHandler( DataBindingManager_UpdateContent );
			return dataSources.Add( scWrapper );
		}

		public DataSet GetDataScheme( int nDataSourceIndex )
		{
			if( ( nDataSourceIndex < 0 ) || ( nDataSourceIndex >= dataSources.Count ) )
				return null;

			DataSourceBinder scWrapper = (DataSourceBinder)dataSources[nDataSourceIndex];

			return scWrapper.GetSchema();
		}

		public string[] GetColumnNames( int nDataSourceIndex )
		{
			if( ( nDataSourceIndex < 0 ) || ( nDataSourceIndex >= dataSources.Count ) )
				return null;

			DataSourceBinder scWrapper = (DataSourceBinder)dataSources[nDataSourceIndex];

			return scWrapper.GetColumnNames();
		}

		/// <summary>
		/// A binder no longer in the list gives -1, so no chart loads, but the control is still
		/// refreshed.
		/// </summary>
		private void DataBindingManager_UpdateContent( object sender, EventArgs e )
		{
			if( ! DataBindingEnabled )
				return;

			if( ! ( sender is DataSourceBinder ) )
				return;

			DataSourceBinder scWrapper = (DataSourceBinder)sender;

			int nIndex = dataSources.IndexOf( scWrapper );

			foreach( Chart chart in ChartControl.Charts )
			{
				if( ( nIndex >= 0 ) && ( nIndex == chart.DataSourceIndex ) )
					scWrapper.LoadChart( chart );
			}

			ChartControl.Refresh();
		}

		internal bool DataBindingEnabled;

		internal ChartControlBase ChartControl;

		/// <summary>
		/// Holds DataSourceBinder entries only, since the code casts every item to that type.
		/// </summary>
		internal ArrayList dataSources;
	}
}
