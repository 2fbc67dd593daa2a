/*
 * Keeps two parallel lists: SeriesName holds each distinct ColumnBinding once, and SeriesLists
 * holds, at the same index, the ArrayList of series bound to it. Register keeps the indexes
 * aligned.
 */
using System;
using System.Collections;

using Xceed.Chart.Core;

namespace SeriesStore
{
	/// <summary>
	/// Groups the bound data series by the name of the column they are bound to.
	/// </summary>
	internal class SeriesRegistry
	{
		public SeriesRegistry()
		{
			SeriesName = new ArrayList();
			SeriesLists = new ArrayList();
		}

		public void ClearAll()
		{
			SeriesName.Clear();
			SeriesLists.Clear();
		}

		/// <summary>
		/// Returns null for an unknown name; the name match uses Equals, so it is case-sensitive.
		/// </summary>
		public ArrayList this[ string indexer ]
		{
			get
			{
				int nIndex = SeriesName.IndexOf( (object)indexer );

				if( nIndex == -1 )
					return null;

				return (ArrayList)SeriesLists[nIndex];
			}
		}

		/// <summary>
		/// Example: series A and B on "Sales", then C on "Cost", give SeriesName {"Sales","Cost"}
		/// and SeriesLists {[A,B],[C]}. Registering a series twice lists it twice.
		/// </summary>
		public void Register( DataSeries pDseries )
		{
			int nIndex;
			ArrayList dsList;

			if( SeriesName.Contains( pDseries.ColumnBinding ) )
			{
				nIndex = SeriesName.IndexOf( pDseries.ColumnBinding );
				dsList = (ArrayList)SeriesLists[nIndex];
				dsList.Add( pDseries );
			}

			else
			{
				SeriesName.Add( pDseries.ColumnBinding );
				ArrayList pDataSeries = new ArrayList();
				pDataSeries.Add( pDseries );
				SeriesLists.Add( pDataSeries );
			}
		}

		// clear all the series added yet
		public void ClearSeries()
		{
			// Empties the series but keeps the registrations, unlike ClearAll.
			foreach( ArrayList dsList in SeriesLists )
			{
				foreach( DataSeries serie in dsList )
				{
					serie.Clear();
				}
			}
		}

		internal ArrayList SeriesName;

		internal ArrayList SeriesLists;
	}
}
