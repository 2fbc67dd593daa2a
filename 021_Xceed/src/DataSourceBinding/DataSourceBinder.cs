/*
 * Wraps one chart data source, either a DataSet or a DbDataAdapter, classifies it as a SourceKind,
 * and copies its column values into the chart's bound data series. LoadChart first rebuilds the
 * SeriesRegistry from the chart's binding series. It then fills those series, either by running
 * the adapter's select command through a data reader or by copying rows from the DataSet's first
 * table. Row events from the adapter, or from the first table, are passed on as DataChanged so an
 * owner can reload its charts. Dispose detaches those handlers.
 */
using System;
using System.Collections;
using System.Data;
using System.Data.Common;
using System.Data.SqlClient;
using System.Data.OleDb;
using System.Data.OracleClient;
using System.Data.Odbc;
using System.Windows.Forms;

using Xceed.Chart.Core;
using SeriesStore;

namespace DataSourceBinding
{
	internal class DataSourceBinder : IDisposable
	{
		/// <summary>
		/// With no source the kind becomes eNone, so LoadChart only rebuilds the registry and
		/// GetSchema returns null.
		/// </summary>
		public DataSourceBinder()
		{
			DataContainer = new SeriesRegistry();

			InternalSetDataSource( null );
		}

		public DataSourceBinder( object DataSource )
		{
			DataContainer = new SeriesRegistry();

			InternalSetDataSource( DataSource );
		}

		/// <summary>
		/// Raised with this binder as sender and the provider's own row event args as the event
		/// data.
		/// </summary>
		internal event EventHandler DataChanged;

		public object GetDataSource()
		{
			return m_pDataSource;
		}

		/// <summary>
		/// Passing the same instance again returns early, so its event handlers are not linked a
		/// second time.
		/// </summary>
		public void SetDataSource( object value )
		{
			if( m_pDataSource == value )
				return;

			InternalSetDataSource( value );
		}

		#region IDisposable Members

		public void Dispose()
		{
			CleanDataSources();
		}

		#endregion

		/// <summary>
		/// The registry must be rebuilt first, because both fill methods iterate
		/// DataContainer.SeriesName; for eNone nothing beyond the rebuild happens.
		/// </summary>
		public void LoadChart( Chart chart )
		{
			prApplyInternalDataToChartObject( chart );

			switch( m_nDataSourceType )
			{
				case SourceKind.eOleDB:
				{
					prApplyOleDBDataSourceToChartObject( chart );
					break;
				}

				case SourceKind.eDataSet:
				{
					prApplyDataSetDataSourceToChartObject( chart );
					break;
				}
			}
		}

		/// <summary>
		/// For an adapter this builds a new DataSet that holds only the schema (FillSchema with
		/// SchemaType.Source); for a DataSet it returns the stored instance itself.
		/// </summary>
		public DataSet GetSchema()
		{
			switch( m_nDataSourceType )
			{
				case SourceKind.eNone:
				{
					return null;
				}

				case SourceKind.eOleDB:
				{
					// Note: Be carefull! The method FillSchema() may generate an exception for OleDBs.

					DataSet datasetToFillSchemaIn = new DataSet();

					try
					{
						DbDataAdapter dadapter = m_pDataSource as DbDataAdapter;

						dadapter.FillSchema( datasetToFillSchemaIn, System.Data.SchemaType.Source );
					}
					catch( Exception e )
					{
						// The user sees the error text in a message box, and the caller gets null,
						// the same result as eNone.
						MessageBox.Show( e.Message, "GetDataScheme", MessageBoxButtons.OK, MessageBoxIcon.Error );
						return null;
					}

					return datasetToFillSchemaIn;
				}

				case SourceKind.eDataSet:
				{
					return (DataSet)m_pDataSource;
				}
			}

			return null;
		}

		/// <summary>
		/// Returns the first table's column names in column order, for example {"Month","Sales"};
		/// it returns null when there is no schema or no table. For adapters each call fetches the
		/// schema again.
		/// </summary>
		public string[] GetColumnNames()
		{
			DataSet dset = this.GetSchema();

			if( dset == null )
				return null;

			if( dset.Tables.Count < 1 )
				return null;

			ArrayList listNames = new ArrayList();

			foreach( DataColumn col in dset.Tables[0].Columns )
				listNames.Add( col.ColumnName );

			return (string[])listNames.ToArray( typeof ( string ) );
		}

		/// <summary>
		/// Only the four listed adapter types get a RowUpdated handler; other DbDataAdapter
		/// subclasses raise no DataChanged. For a DataSet only the first table's RowChanged is
		/// watched.
		/// </summary>
		private void LinkEvents()
		{
			if( m_pDataSource == null )
				return;

			switch( m_nDataSourceType )
			{
				case SourceKind.eOleDB:
				{
					if( m_pDataSource is OleDbDataAdapter )
						( m_pDataSource as OleDbDataAdapter ).RowUpdated += new OleDbRowUpdatedEventHandler( DataSource_RowUpdated );
					else if( m_pDataSource is SqlDataAdapter )
						( m_pDataSource as SqlDataAdapter ).RowUpdated += new SqlRowUpdatedEventHandler( DataSource_RowUpdated );
					else if( m_pDataSource is OracleDataAdapter )
						( m_pDataSource as OracleDataAdapter ).RowUpdated += new OracleRowUpdatedEventHandler( DataSource_RowUpdated );
					else if( m_pDataSource is OdbcDataAdapter )
						( m_pDataSource as OdbcDataAdapter ).RowUpdated += new OdbcRowUpdatedEventHandler( DataSource_RowUpdated );
					break;
				}

				case SourceKind.eDataSet:
				{
					DataSet data = ( m_pDataSource as DataSet );

					if( data.Tables.Count > 0 )
						data.Tables[0].RowChanged += new DataRowChangeEventHandler( DataSource_RowChanged );
					break;
				}
			}
		}

		/// <summary>
		/// Handles DataSet sources only: it subscribes the first table's RowChanged again and
		/// leaves adapter events untouched.
		/// </summary>
		internal void ReattachEvents()
		{
			if( m_nDataSourceType == SourceKind.eDataSet )
			{
				DataSet data = ( m_pDataSource as DataSet );

				if( data.Tables.Count > 0 )
					data.Tables[0].RowChanged += new DataRowChangeEventHandler( DataSource_RowChanged );
			}
		}

		/// <summary>
		/// Each -= removes the subscription made by LinkEvents, so the provider type checks must
		/// stay in step with that method.
		/// </summary>
		private void UnlinkEvents()
		{
			if( m_pDataSource == null )
				return;

			switch( m_nDataSourceType )
			{
				case SourceKind.eOleDB:
				{
					if( m_pDataSource is OleDbDataAdapter )
						( m_pDataSource as OleDbDataAdapter ).RowUpdated -= new OleDbRowUpdatedEventHandler( DataSource_RowUpdated );
					else if( m_pDataSource is SqlDataAdapter )
						( m_pDataSource as SqlDataAdapter ).RowUpdated -= new SqlRowUpdatedEventHandler( DataSource_RowUpdated );
					else if( m_pDataSource is OracleDataAdapter )
						( m_pDataSource as OracleDataAdapter ).RowUpdated -= new OracleRowUpdatedEventHandler( DataSource_RowUpdated );
					else if( m_pDataSource is OdbcDataAdapter )
						( m_pDataSource as OdbcDataAdapter ).RowUpdated -= new OdbcRowUpdatedEventHandler( DataSource_RowUpdated );
					break;
				}

				case SourceKind.eDataSet:
				{
					DataSet data = ( m_pDataSource as DataSet );

					if( data.Tables.Count > 0 )
						data.Tables[0].RowChanged -= new DataRowChangeEventHandler( DataSource_RowChanged );
					break;
				}
			}
		}

		/// <summary>
		/// Each provider declares its own RowUpdated delegate type, hence one overload per
		/// provider; all forward to DataChanged unchanged.
		/// </summary>
		private void DataSource_RowUpdated( object sender, OleDbRowUpdatedEventArgs e )
		{
			if( this.DataChanged != null )
				this.DataChanged( this, e );
		}

		private void DataSource_RowUpdated( object sender, SqlRowUpdatedEventArgs e )
		{
			if( this.DataChanged != null )
				this.DataChanged( this, e );
		}

		private void DataSource_RowUpdated( object sender, OracleRowUpdatedEventArgs e )
		{
			if( this.DataChanged != null )
				this.DataChanged( this, e );
		}

		private void DataSource_RowUpdated( object sender, OdbcRowUpdatedEventArgs e )
		{
			if( this.DataChanged != null )
				this.DataChanged( this, e );
		}

		private void DataSource_RowChanged( object sender, DataRowChangeEventArgs e )
		{
			if( this.DataChanged != null )
				this.DataChanged( this, e );
		}

		/// <summary>
		/// DataSet is tested first; any DbDataAdapter becomes eOleDB whatever its provider; null or
		/// any other object becomes eNone.
		/// </summary>
		private void InternalSetDataSource( object objSource )
		{
			m_pDataSource = objSource;

			if( m_pDataSource is DataSet )
				m_nDataSourceType = SourceKind.eDataSet;
			else if( m_pDataSource is DbDataAdapter )
				m_nDataSourceType = SourceKind.eOleDB;
			else
				m_nDataSourceType = SourceKind.eNone;

			LinkEvents();
		}

		/// <summary>
		/// Every LoadChart clears the registry and registers each DataSeries whose IsBinding is
		/// set, so only the chart's current bindings are filled.
		/// </summary>
		private void prApplyInternalDataToChartObject( Chart pChart )
		{
			DataContainer.ClearAll();

			foreach( SeriesBase serie in pChart.Series )
			{
				DataSeriesCollection dseries = serie.GetDataSeries( DataSeriesMask.All, DataSeriesMask.None, false );

				foreach( DataSeries dserie in dseries )
				{
					if( dserie.IsBinding )
						DataContainer.Register( dserie );
				}
			}
		}

		private void CleanDataSources()
		{
			UnlinkEvents();

			return;
		}

		/// <summary>
		/// Opens the connection if needed and reads every row. For each registered column found in
		/// the result, it appends the value to each series bound to that column whose IsAllowedType
		/// accepts the value's runtime type.
		/// </summary>
		private void prApplyOleDBDataSourceToChartObject( Chart pChart )
		{
			IDbDataAdapter olecmd = (IDbDataAdapter)m_pDataSource;

			try
			{
				if( olecmd.SelectCommand.Connection.State != ConnectionState.Open )
				{
					olecmd.SelectCommand.Connection.Open();
				}

				IDataReader reader = prGetReader();

				if( reader == null )
					return;

				// Series are emptied only once a reader exists, so if the command fails the series
				// keep their old values.
				DataContainer.ClearSeries();

				while( reader.Read() )
				{
					// for each column which is associated
					// to at least one serie

					foreach( string sColName in DataContainer.SeriesName )
					{
						// Get the column ordinal in the current OLEDB select
						int nOrdinal = -1;

						// An unknown column name leaves nOrdinal at -1, and that column is
						// skipped; the lookup is repeated for every row.
						try
						{
							nOrdinal = reader.GetOrdinal( sColName );
						}
						catch( IndexOutOfRangeException )
						{
						}

						// not found continue
						if( nOrdinal == -1 )
							continue;

						// get the content
						object oContent = reader.GetValue( nOrdinal );

						// get all the series
						foreach( DataSeries dseries in DataContainer[sColName] )
						{
							// A null database value arrives as DBNull, so it is added only if the
							// series accepts that type. Example: 3 rows with Sales bound to two
							// series add 3 values to each.
							if( dseries.IsAllowedType( oContent.GetType() ) )
								dseries.Add( oContent );
						}
					}
				}
			}

			catch( Exception )
			{
			}

			finally
			{
				// The connection is closed even if it was already open before this call.
				if( ( olecmd.SelectCommand != null ) && ( olecmd.SelectCommand.Connection != null ) )
					olecmd.SelectCommand.Connection.Close();
			}

			return;
		}

		/// <summary>
		/// Uses the first table only. A series whose IsAllowedType accepts the column's DataType is
		/// cleared and refilled in row order; a series that rejects it keeps its previous values.
		/// </summary>
		private void prApplyDataSetDataSourceToChartObject( Chart chart )
		{
			DataSet dataset = (DataSet)m_pDataSource;

			if( dataset == null )
				return;

			if( dataset.Tables.Count < 1 )
				return;

			DataTable data_table = dataset.Tables[0];
			DataColumn columnName = null;
			ArrayList listDataSeries = null;

			foreach( string sColName in DataContainer.SeriesName )
			{
				// An unmatched name yields null here, so that binding is skipped.
				columnName = data_table.Columns[sColName];

				if( columnName != null )
				{
					listDataSeries = DataContainer[sColName];

					// for each datasesries found for a column
					foreach( DataSeries dseries in listDataSeries )
					{
						if( dseries.IsAllowedType( columnName.DataType ) )
						{
							dseries.Clear();

							for( int nRow = 0; nRow < data_table.Rows.Count; nRow++ )
							{
								dseries.Add( data_table.Rows[nRow][columnName] );
							}
						}
					}
				}
			}
		}

		/// <summary>
		/// Returns null when there is no select command or connection, when the adapter is not one
		/// of the four types, or when ExecuteReader throws. The caller must open the connection
		/// first.
		/// </summary>
		private IDataReader prGetReader()
		{
			IDbDataAdapter dataAdapter = (IDbDataAdapter)m_pDataSource;

			if( ( dataAdapter.SelectCommand == null ) || ( dataAdapter.SelectCommand.Connection == null ) )
				return null;

			IDataReader reader = null;

			try
			{
				if( m_pDataSource is OleDbDataAdapter )
					reader = ( m_pDataSource as OleDbDataAdapter ).SelectCommand.ExecuteReader();
				else if( m_pDataSource is SqlDataAdapter )
					reader = ( m_pDataSource as SqlDataAdapter ).SelectCommand.ExecuteReader();
				else if( m_pDataSource is OracleDataAdapter )
					reader = ( m_pDataSource as OracleDataAdapter ).SelectCommand.ExecuteReader();
				else if( m_pDataSource is OdbcDataAdapter )
					reader = ( m_pDataSource as OdbcDataAdapter ).SelectCommand.ExecuteReader();
			}

			catch( Exception e )
			{
				MessageBox.Show( e.Message, "GetReader", MessageBoxButtons.OK, MessageBoxIcon.Error );
				return null;
			}

			return reader;
		}

		private object m_pDataSource;

		/// <summary>
		/// Kept in step with m_pDataSource by InternalSetDataSource.
		/// </summary>
		private SourceKind m_nDataSourceType;

		/// <summary>
		/// Rebuilt on each LoadChart from the chart being loaded.
		/// </summary>
		private SeriesRegistry DataContainer;
	}
}
