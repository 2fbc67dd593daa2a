using System;
using System.Data;
using System.ComponentModel;
using System.Data.OleDb;
using Xceed.Chart.Utilities;
using Xceed.Chart.Standard;

namespace Xceed.Chart.Core
{
	/// <summary>
	/// Describes a DataSeriesCollection object. A DataSeriesCollection is connected to
	/// a particular SeriesBase object via the GetDataSeries and UpdateSeries methods. Each
	/// DataSeries has a name and is essentially a column of data. The different data series
	/// are independant entities, but they must all contain the same number of items gven the
	/// Count property. This property is the minimum of the Count properties of the individual
	/// data series.
	/// </summary>
	[Serializable]
	[System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.AutoDual)]
	public class DataSeriesCollection : RebindableArrayList
	{
		#region Private Attributes

		private int m_masterDataSeries = 0;

		#endregion

		#region Public Properties

		/// <summary>
		/// Gets or sets the index of the DataSeries object used to sort the DataSeriesCollection object 
		/// when DataSeriesCollection.Sort is called. The DataSeries object in question must be of type 
		/// Double or String. The mastery DataSeries is initialized with a value of 0, which corresponds to
		/// the first DataSeries in the list.
		/// </summary>
		public int MasterDataSeries
		{
			get
			{
				return m_masterDataSeries;
			}
			set
			{
				if (value < 0 || value >= Count)
					throw new Exception("MasterDataSeries: index out of bounds.");
				m_masterDataSeries = value;
			}
		}

		#endregion

		#region Public Methods

		/// <summary>
		/// Finds and returns the DataSeries object with the specified name in the DataSeriesCollection.
		/// If none can be found, null is returned.
		/// </summary>
		/// <param name="sName">
		/// The name of the returned DataSeries. Any valid string can be passed.
		/// </param>
		/// <returns>
		/// The DataSeries object in the collection that has sName for Name. If not such DataSeries can be
		/// found, null is returned.
		/// </returns>
		public DataSeries FindByName(string sName)
		{
			foreach (DataSeries ds in this)
			{
				if (ds.Name == sName)
					return ds;
			}
			return null;
		}

		/// <summary>
		/// Sorts the DataSeriesCollection according to the sort ordrer passed, as well as the DataSeries
		/// passed as the master DataSeries. This DataSeries must be of type Double or String.
		/// </summary>
		/// <param name="order">
		/// The DataSeriesSortOrder to apply to the sorting. Use the DataSeriesSortOrder enumeration.
		/// </param>
		public void Sort(DataSeriesSortOrder order)
		{
			// Sort order is taken only from the master column, so it must be a type the default
			// comparer can order; other column types are rejected before any swapping starts.
			if (m_masterDataSeries < 0 || m_masterDataSeries >= Count)
				throw new Exception("in Sort(): master DataSeries is out of range.");
			DataSeries ds = (DataSeries) this[m_masterDataSeries];
			if (ds.DataSeriesType != DataSeriesType.Double && 
				ds.DataSeriesType != DataSeriesType.String)
				throw new Exception("in Sort(): master DataSeries must be of type Double or String.");
			Sort(order, System.Collections.Comparer.Default);
		}

		/// <summary>
		/// Sorts the DataSeriesCollection according to the sort ordrer passed, as well as the DataSeries
		/// passed as the master DataSeries. This DataSeries must be of type Double or String. The 
		/// elements of the DataSeriesCollection are compared using the IComparer passed.
		/// </summary>
		/// <param name="order">
		/// The DataSeriesSortOrder to apply to the sorting. Use the DataSeriesSortOrder enumeration.
		/// </param>
		/// <param name="comparer">
		/// The IComparer object to use to compare the elements contained in the DataSeriesCollection.
		/// </param>
		public void Sort(DataSeriesSortOrder order, System.Collections.IComparer comparer)
		{
			// An empty collection returns before the comparer and master index are checked, so a
			// null comparer or a stale master index is not reported here.
			if (Count == 0)//no sorting to be done here, so...
				return;
			if (comparer == null)
				throw new Exception("Comparer cannot be null.");
			if (m_masterDataSeries < 0 || m_masterDataSeries >= Count)
				throw new Exception("in Sort(): master DataSeries is out of range.");

			// GetMinCount throws when the columns differ in length, so an unaligned collection is
			// never sorted; call Align first.
			int minCount = GetMinCount();
			bool bRepeat = true;
			DataSeries ds1,ds2;
			int compare;
			ds2 = (DataSeries) this[m_masterDataSeries];
			// Bubble sort: passes repeat until one makes no swap, so an already sorted collection
			// costs a single pass, while n items can take up to n passes.
			while (bRepeat)
			{
				bRepeat = false;
				for (int i=1; i<minCount; i++)
				{
					// First, compare the element of the master DS to see if we need to swap this column
					object o1 = ds2[i];
					object o2 = ds2[i-1];
					compare = comparer.Compare(o1,o2);
					// Equal keys are never swapped, so rows with the same master value keep their
					// relative order.
					if (compare == 0)//no need to do anything
						continue;
					if ((compare < 0 && order == DataSeriesSortOrder.Ascending) || 
						(compare > 0 && order == DataSeriesSortOrder.Descending))
					{
						// Swap on this column
						ds2[i] = o2;
						ds2[i-1] = o1;

						// Swap on all the others.
						for (int j=0; j<Count; j++)
						{
							if (j != m_masterDataSeries)
							{
								ds1 = (DataSeries) this[j];
								o1 = ds1[i];
								ds1[i] = ds1[i-1];
								ds1[i-1] = o1;
							}
						}
						bRepeat = true;
					}
				}
			}
		}		

		/// <summary>
		/// Fills this DataSeriesCollection with data containted in an OleDbDataReader object. The 
		/// columns of the data reader correspond to the DataSeries of this data series collection.
		/// The names of said DataSeries and the columns of the data reader are the same, so if the
		/// reader contains a column named "CPI" and the DataSeriesCollection contains a DataSeries
		/// named "CPI", the "CPI" data series will be filled from the data reader. Note that the 
		/// data types must match. Each column of the data reader must contain objects of type double,
		/// DateTime, or string.
		/// </summary>
		/// <param name="reader">
		/// The OleDbDataReader containing the data to fill the DataSeriesCollection with.
		/// </param>
		/// <param name="arrColumnNames">
		/// An array of strings containing the names of the columns of the data reader. This array must 
		/// contains exactly as many strings as there are columns in the data reader.
		/// <example>
		/// myDSC.FillFromDataReader(reader,new string[] {"DSNames[0]","DSNames[1]","DSNames[2]","DSNames[3]"});
		/// </example>
		/// </param>
		public void FillFromDataReader(OleDbDataReader reader, string[] arrColumnNames)
		{
			if (reader == null)
				throw new Exception("Data reader cannot be null.");
			ValidateDSC(arrColumnNames); 
			// The series are cleared only after the names array passes validation, so a bad array
			// leaves the existing data untouched.
			ClearAllDataSeries();
			object o;
			int ordinal;
			DataSeries ds;
			while (reader.Read())
			{
				for (int i=0; i<arrColumnNames.Length; i++)
				{
					// The ordinal is looked up by name again for every row and column; a name
					// missing from the reader makes GetOrdinal throw partway through, leaving the
					// series already cleared and partly filled.
					ordinal = reader.GetOrdinal((string)arrColumnNames.GetValue(i));
					o = reader.GetValue(ordinal);
					ds = (DataSeries) this[i];
					// A DBNull field fails this type check too, so a reader with nulls stops the
					// fill midway instead of skipping the row.
					if (!ds.IsAllowedType(o.GetType()))
						throw new Exception("Cannot fill data series " + ds.Name + 
							" from data table (invalid format: " + o.GetType().ToString());
					ds.Add(o);
				}
			}
		}

		/// <summary>
		/// Fills this DataSeriesCollection with data obtained from a DataTable object. The 
		/// names of the DataSeries and the names of the columns of the table must match.
		/// Note that the data types must also match. Each column of the data reader 
		/// must contain objects of type double, DateTime, or string. The DataSeriesCollection 
		/// is assumed to be able to contain all the rows of the data table.
		/// </summary>
		/// <param name="table">
		/// The DataTable containing the data to fill the DataSeriesCollection with.
		/// </param>
		/// <param name="arrColumnNames">
		/// An array of strings containing the names of the columns of the DataTable.
		/// This array must contains exactly as many strings as there are columns in the
		/// data table.
		/// <example>
		/// myDSC.FillFromDataTable(table,new string[] {"DSNames[0]","DSNames[1]","DSNames[2]","DSNames[3]"});
		/// </example>
		/// </param>
		public void FillFromDataTable(DataTable table, string[] arrColumnNames)
		{
			if (table == null)
				throw new Exception("Data table cannot be null.");
			ValidateDSC(arrColumnNames); 
			ClearAllDataSeries();
			int [] arrColumnNumbers = new int[arrColumnNames.Length];
			int colNumber;
			DataSeries ds;
			string strColName;
			// All column names and types are resolved before any row is added, so a missing or
			// mistyped column throws while the series are still merely cleared, never half filled.
			for (int i=0; i<arrColumnNames.Length; i++)
			{
				strColName = (string) arrColumnNames.GetValue(i);
				// Column i of the table fills DataSeries i by position; the names array maps
				// positions to table columns, so its order must match the order of the series.
				colNumber = table.Columns.IndexOf(strColName);
				if (colNumber == -1)
					throw new Exception("DataTable does not contain column " +
						(string)arrColumnNames.GetValue(i) + " .");
				ds = (DataSeries) this[i];
				if (!ds.IsAllowedType(table.Columns[colNumber].DataType))
					throw new Exception("Cannot fill data series " + ds.Name + 
						" from DataView column (invalid format: " + table.Columns[colNumber].DataType.ToString());
				arrColumnNumbers[i] = colNumber;
			}
			for (int i=0; i<table.Rows.Count; i++)
			{
				for (int j=0; j<arrColumnNumbers.Length; j++)
					((DataSeries)this[j]).Add(table.Rows[i][arrColumnNumbers[j]]);
			}
		}

		/// <summary>
		/// Fills this DataSeriesCollection with data obtained from a DataView object. The 
		/// DataSeriesCollection does not have to be able to contain the whole view. The names
		/// of the DataSeries and the names of the columns of the table must match.
		/// Note that the data types must also match. Each column of the data reader 
		/// must contain objects of either type double, DateTime, or string.
		/// </summary>
		/// <param name="view">
		/// The DataView containing the data to fill the DataSeriesCollection with.
		/// </param>
		/// <param name="arrColumnNames">
		/// An array of strings containing the names of the columns of the DataView.
		/// This array must contains exactly as many strings as there are columns in the
		/// DataView.
		/// <example>
		/// myDSC.FillFromDataView(view,new string[] {"DSNames[0]","DSNames[1]","DSNames[2]","DSNames[3]"});
		/// </example>
		/// </param>
		public void FillFromDataView(DataView view, string[] arrColumnNames)
		{
			if (view == null)
				throw new Exception("Data view cannot be null.");
			ValidateDSC(arrColumnNames); 
			ClearAllDataSeries();
			int [] arrColumnNumbers = new int[arrColumnNames.Length];
			int colNumber;
			DataSeries ds;
			string strColName;
			for (int i=0; i<arrColumnNames.Length; i++)
			{
				strColName = (string) arrColumnNames.GetValue(i);
				// Columns are resolved on the underlying table, but rows come from the view, so
				// the view's filter and sort decide which rows are added and in what order.
				colNumber = view.Table.Columns.IndexOf(strColName);
				if (colNumber == -1)
					throw new Exception("DataView does not contain column " +
						(string)arrColumnNames.GetValue(i) + " .");
				ds = (DataSeries) this[i];
				if (!ds.IsAllowedType(view.Table.Columns[colNumber].DataType))
					throw new Exception("Cannot fill data series " + ds.Name + 
						" from DataView column (invalid format: " + view.Table.Columns[colNumber].DataType.ToString());
				arrColumnNumbers[i] = colNumber;
			}
			for (int i=0; i<view.Count; i++)
			{
				for (int j=0; j<arrColumnNumbers.Length; j++)
					((DataSeries)this[j]).Add(view[i].Row[arrColumnNumbers[j]]);
			}
		}

		/// <summary>
		/// Exports the data series to a DataTable object.
		/// </summary>
		/// <param name="tableName">
		/// A string, which is the name of the table to create.
		/// </param>
		/// <returns>
		/// A Datatable object that contains the data series. The DataSeries.Name properties are
		/// used for the column names. You can also then bind controls to this DataTable and then 
		/// perform updates to it. The names of the columns will match those of the data series.
		/// </returns>
		public DataTable ExportToDataTable(string tableName)
		{
			// Throws if the columns are not aligned, so every exported row has a value for every
			// column.
			int minCount = GetMinCount();
			DataTable table = new DataTable(tableName);
			DataColumn col;
			foreach (DataSeries ds in this)
			{
				col = null;
				switch (ds.DataSeriesType)
				{
					case DataSeriesType.Double:
						col = table.Columns.Add(ds.Name, typeof(double));
						col.DefaultValue = 0F;
						break;
					case DataSeriesType.String:
						col = table.Columns.Add(ds.Name, typeof(string));
						col.DefaultValue = "";
						break;
					case DataSeriesType.FillEffect:
						col = table.Columns.Add(ds.Name, typeof(FillEffect));
						col.DefaultValue = new FillEffect(System.Drawing.Color.Red);
						break;
					case DataSeriesType.LineProperties:
						col = table.Columns.Add(ds.Name, typeof(LineProperties));
						col.DefaultValue = new LineProperties(1,System.Drawing.Color.Black);
						break;
					case DataSeriesType.CursorType:
						col = table.Columns.Add(ds.Name, typeof(GraphicsCore.CursorType));
						col.DefaultValue = GraphicsCore.CursorType.Hand;
						break;
					case DataSeriesType.Bool:
						col = table.Columns.Add(ds.Name, typeof(bool));
						col.DefaultValue = true;
						break;
				}
				// by default all the columns can be edited. This can be changed by setting column.ReadOnly
				// to true, to make sure the user cannote edit the column.
				col.ReadOnly = false;
			}  
			DataSeries dataser;
			object[] objs;
			for (int i=0; i<minCount; i++)
			{
				// Cells are placed by position, which holds because the columns were added in the
				// same order as this collection.
				objs = new object[Count];
				for (int j=0; j<Count; j++)
				{
					dataser = (DataSeries)this[j];
					objs[j] = dataser[i];
				}
				table.Rows.Add(objs);
			}
			return table;
		}

		/// <summary>
		/// Removes the specified subset from every single DataSeries in the collection. These
		/// subset removals do not have to be aligned.
		/// </summary>
		/// <param name="subset">
		/// The subset to remove from all the series.
		/// </param>
		public void RemoveSubset(DataSeriesSubset subset)
		{
			foreach (DataSeries ds in this)
				ds.RemoveSubset(subset);
		}

		/// <summary>
		/// Extracts the specified subset from every single DataSeries in the collection.
		/// These subsets do not have to be aligned.
		/// </summary>
		/// <param name="subset">
		/// The subset to extract from all the series.
		/// </param>
		public void ExtractSubset(DataSeriesSubset subset)
		{
			foreach (DataSeries ds in this)
				ds.ExtractSubset(subset);
		}
		
		/// <summary>
		/// Checks to see whether this DataSeriesCollection is aligned. That is, this method 
		/// checks to see whether all the DataSeries objecs contained in this collection
		/// have the same number of items.
		/// </summary>
		/// <returns>
		/// A bool that is true if the Count of all the DataSeries objects contained here are
		/// the same, and false otherwise.
		/// </returns>
		public bool IsAligned()
		{
			DataSeries ds;
			bool bFirst = true;
			int count = 0;
			for (int i=0; i<Count; i++)
			{
				if (bFirst)
				{
					ds = (DataSeries) this[i];
					count = ds.Count;
					bFirst = false;
				}
				else
				{
					ds = (DataSeries) this[i];
					if (ds.Count != count)
						return false;
				}
			}
			return true;
		}

		/// <summary>
		/// This method aligns the collection. It detects the largest data series, then 
		/// pads with the default values wathever data series have fewer items.
		/// </summary>
		public void Align()
		{
			// Pads every series up to the longest one; for example counts 3, 5 and 0 all become 5.
			// An empty collection or all-empty series are left as they are.
			int maxCount = 0;
			foreach (DataSeries ds in this)
			{
				if (ds.Count > maxCount)
					maxCount = ds.Count;
			}
			foreach (DataSeries ds in this)
			{
				if (ds.Count < maxCount)
				{
					for (int i=ds.Count; i<maxCount; i++)
					{
						switch (ds.DataSeriesType)
						{
							case DataSeriesType.Bool:
								ds.Add(true);
								break;
							case DataSeriesType.CursorType:
								ds.Add(GraphicsCore.CursorType.Hand);
								break;
							case DataSeriesType.Double:
								// 0F is a float, which is the same value as the Double column
								// default used in ExportToDataTable.
								ds.Add(0F);
								break;
							case DataSeriesType.FillEffect:
								ds.Add(new FillEffect(System.Drawing.Color.Red));
								break;
							case DataSeriesType.LineProperties:
								ds.Add(new LineProperties(1, System.Drawing.Color.Black));
								break;
							case DataSeriesType.String:
								ds.Add("");
								break;
						}
					}
				}
			}
		}

		#endregion

		#region Internals

		/// <summary>
		/// Checks whether two DataSeries objects of this collection share the same name.
		/// </summary>
		/// <returns>
		/// true if a name occurs more than once, and false otherwise.
		/// </returns>
		internal bool HasDuplicateNames()
		{
			DataSeries ds1;
			DataSeries ds2;
			// Compares every ordered pair, so the cost grows with the square of the count; names
			// are compared with ==, so the match is case sensitive.
			for (int i=0; i<this.Count; i++)
			{
				ds1 = (DataSeries) this[i];
				for (int j=0; j<this.Count; j++)
				{
					if (i != j)
					{
						ds2 = (DataSeries) this[j];
						if (ds1.Name == ds2.Name)
							return true;
					}
				}
			}
			return false;
		}
		#endregion

		#region Private Methods
		/// <summary>
		/// Clears the underlying data of all the contained DataSeries objects.
		/// </summary>
		private void ClearAllDataSeries()
		{
			foreach (DataSeries ds in this)
				ds.Clear();
		}

		private void ValidateDSC(Array a)
		{
			// An empty collection skips every check, so a null or empty names array is accepted
			// and the fill then only runs the reader or row loops.
			if (this.Count == 0)
				return;
			if (a == null)
				throw new Exception("Array of strings containing DataSeries names cannot be null");
			if (a.Length == 0)
				throw new Exception("Array of strings containing DataSeries names cannot be empty");
			// The array must match the series count exactly, since column i of the source fills
			// series i.
			if (a.Length != this.Count)
				throw new Exception("Array of strings containing DataSeries names must contain exactly as many "+
					"elements as there are DataSeries in this DataSeriesCollection");
		}

		/// <summary>
		/// Returns the common length of all columns, 0 for an empty collection, and throws rather
		/// than returning a minimum if any column differs.
		/// </summary>
		private int GetMinCount()
		{
			DataSeries ds;
			bool bFirst = true;
			int count = 0;
			for (int i=0; i<Count; i++)
			{
				if (bFirst)
				{
					ds = (DataSeries) this[i];
					count = ds.Count;
					bFirst = false;
				}
				else
				{
					ds = (DataSeries) this[i];
					if (ds.Count != count)
						throw new Exception("This DataSeriesCollection is not aligned.");
				}
			}
			return count;
		}		


		#endregion
	}
}
