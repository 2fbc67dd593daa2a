/*
 * Stores one chart data series as a list whose items all share one kind, fixed at construction:
 * numbers, strings, booleans, fill effects, line properties or cursor types. Every way of putting
 * items in (indexer, Add, AddRange, SetRange, FillFromEnumerable) first checks the runtime type
 * with IsAllowedType and then stores what ConvertValue returns, so items are normalized to the
 * series kind or become DBNull when parsing fails. Numeric reads go through GetValueForIndex,
 * which resolves DBNull entries through the EmptyDataPoints settings; Evaluate, the min/max
 * helpers and FormatValueAt build on it. Sorting and filling from a reader, table or view wrap
 * this series in a temporary DataSeriesCollection and delegate to it.
 */
using System;
using System.ComponentModel;
using System.Collections;
using System.Reflection;
using System.Runtime.InteropServices;
using System.Data.OleDb;
using System.Data;
using System.Windows.Forms;
using Xceed.Chart.UIControls;
using Xceed.Chart.GraphicsGL;

using Xceed.Chart.Utilities;
using Xceed.Chart.Graphics2D;
using Xceed.Chart.Standard;
using Xceed.Chart.GraphicsCore;
using System.Drawing;

namespace Xceed.Chart.Core
{
	/// <summary>
	/// The series is itself the list, so items and the fields below travel together when it is
	/// serialized; only the static random engine and the parent pointer are excluded.
	/// </summary>
	[ClassInterface(ClassInterfaceType.AutoDual)]
	[TypeConverter(typeof(Xceed.Chart.Converters.DataSeriesConverter))]
	[Serializable()]
	public class DataSeries : ArrayList,
		IRebindable, ICloneable
    {
      
#region Contructors
		
		/// <summary>
		/// The series kind is read-only after this point; apart from this constructor, only
		/// RebindSeries changes it, and then only on a clone. Values default to plain number
		/// formatting, and data binding starts disabled with an empty column name.
		/// </summary>
		public DataSeries( DataSeriesType type, string name, DataSeriesMask mask): base()
		{
			m_DataSeriesType = type;
			Mask = mask;
			m_sName = name;

			m_ValueFormat = new ValueFormatting();
			m_ValueFormat.Format = ValueFormat.Number;

			m_EmptyDataPoints = new EmptyDataPoints();

            ColumnBinding = "";
            IsBinding = false;
		}
#endregion

#region Static Methods
		/// <summary>
		/// Replaces the caller's series reference with newOne, keeping the existing series kind and
		/// name. For example, if existing holds doubles and newOne holds the strings "3" and "4.5",
		/// the clone is switched to Double and each item is written back through the indexer, which
		/// parses it to 3.0 and 4.5. An item the existing kind does not accept makes the indexer
		/// throw ArgumentException.
		/// </summary>
		static internal void RebindSeries( IRebindableParent parent, ref DataSeries existing, DataSeries newOne )
		{
			// Object validity checks
			if( newOne == null )
				throw new Exception( "DataSeries.BindDataSeries" );

            // A series of a different type is cloned before its type is forced to the existing
            // one, so the caller's object is left unchanged. The stored items are then converted
            // through the indexer, which checks and converts them as Add does.
            if (existing.DataSeriesType != newOne.DataSeriesType)
            {
                // Keep the type of the existing data series.
                newOne = ( DataSeries ) newOne.Clone();
                newOne.m_DataSeriesType = existing.DataSeriesType;
                for ( int i = 0; i < newOne.Count; ++i )
                    newOne[i] = newOne[i];
            }

            // A nameless incoming series inherits the name of the one it replaces.
            if (newOne.Name == "")
            {
                newOne.Name = existing.Name;
            }
            // Because existing is passed by ref, the caller's variable now refers to newOne or its
            // clone; the old series object is no longer reached through it.
            existing = newOne;
			
			// Back parent pointer
			existing.UpdateBackpointers( parent );
            
		}
#endregion

#region IRebindable Members
		[EditorBrowsable(EditorBrowsableState.Never)] 
		public void UpdateBackpointers( IRebindableParent parent )
		{
			// ReflectorReplicator covers this object's own members. List items are visited here
			// only for FillEffect series; LineProperties items are not passed the parent.
			m_Parent = parent;
			
			ReflectorReplicator replicator = new ReflectorReplicator();
            replicator.UpdateBackpointers( this, parent );
            if (m_DataSeriesType == DataSeriesType.FillEffect)
            {
                foreach (IRebindable item in this)
                {
                    item.UpdateBackpointers(parent);
                }
            }
		}

		[EditorBrowsable(EditorBrowsableState.Never)] 
		public void ClearBackpointers( )
		{
			// Mirrors UpdateBackpointers: it clears this object's parent, lets ReflectorReplicator
			// clear members, and clears FillEffect items only.
			m_Parent = null;


			ReflectorReplicator replicator = new ReflectorReplicator();
            replicator.ClearBackpointers( this );
            if (m_DataSeriesType == DataSeriesType.FillEffect)
            {
                foreach (IRebindable obj in this)
                {
                    obj.ClearBackpointers();
                }
            }
		}

		/// <summary>
		/// Intentionally empty; the only non-serialized instance state is the parent pointer, which
		/// UpdateBackpointers or SetParent restores.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)] 
		public void CreateNonSerializedObjects( )
		{
           
		}

		[EditorBrowsable(EditorBrowsableState.Never)] 
		public virtual IRebindableParent GetParent( )
		{
			return m_Parent;
		}

		[EditorBrowsable(EditorBrowsableState.Never)] 
		public virtual void SetParent( IRebindableParent parent )
		{
			// Unlike UpdateBackpointers, this only stores the pointer and does not pass it on to
			// members or items.
			m_Parent = parent;
		}
#endregion

#region Public Properties

		/// <summary>
		/// There is no setter; changing the kind of a bound series goes through RebindSeries, which
		/// converts every item.
		/// </summary>
		[Category("General"), Description("Determines the type of objects contained in this data series.")]
		public DataSeriesType DataSeriesType
		{
			get
			{
				return m_DataSeriesType;
			}
		}

		[Category("General"), Description("Specifies the Name of the data series.")]
		public string Name
		{
			get
			{
				return m_sName;
			}

			set
			{
				m_sName = value;
			}
		}
		
		[Category("Formatting"), Description("Controls the formatting of the values contained in the data series.")]
		public ValueFormatting ValueFormatting
		{
			get
			{
				return m_ValueFormat;
			}

			set
			{
				m_ValueFormat = value;
			}
		}

		[Category("EmptyDataPoints"), Description("Controls the way in which empty data points are analized.")]
		public EmptyDataPoints EmptyDataPoints
		{
			get
			{
				if ( m_DataSeriesType != DataSeriesType.Double )
					new Exception("BarDefinition.EmptyDataPoints");

				return m_EmptyDataPoints;
			}

			set
			{
				m_EmptyDataPoints = value;
			}
		}

        /// <summary>
        /// Wraps the internal ColumnBinding field; Clone copies it along with IsBind.
        /// </summary>
        [Category("DataBinding"), Description("Specifies the column name of the data source bound to this data series."), DefaultValue("")]
        public string ColumnName
        {
            get
            {
                return ColumnBinding;
            }

            set
            {
                ColumnBinding = value;
            }
        }

        [Category("DataBinding"), Description("Specifies whether the DataBinding is enabled for this data series."), DefaultValue(false)]
        public bool IsBind
        {
            get
            {
                return IsBinding;
            }

            set
            {
                IsBinding = value;
            }
        }
#endregion

#region Public Methods
		/// <summary>
		/// Returns the stored item unless it is DBNull, in which case the EmptyDataPoints value
		/// mode decides: Skip gives DBNull back, CustomValue gives the configured value, and
		/// Average interpolates between the nearest non-empty neighbours. Any other mode falls
		/// through and also returns DBNull. An index outside the list makes the indexer throw
		/// ArgumentOutOfRangeException.
		/// </summary>
		public object GetValueForIndex( int index )
		{
			if ( m_DataSeriesType != DataSeriesType.Double )
				new Exception("DataSeries.GetValueForIndex" );

			object obj = this[index];

			// DBNull.Value is a singleton, so this reference comparison is enough to detect empty
			// entries.
			if ( obj != DBNull.Value )
				return obj;

			switch( m_EmptyDataPoints.valueMode )
			{
				case EmptyDataPointsValueMode.Skip:
					return DBNull.Value;

				case EmptyDataPointsValueMode.CustomValue:
					return m_EmptyDataPoints.customValue;

				case EmptyDataPointsValueMode.Average:
				{
					bool hasPrevValue = false;
					bool hasNextValue = false;
					double prevValue = 0;
					double nextValue = 0;
					int tempIndex;
					int prevIndex = 0;
					int nextIndex = 0;

					// Fetch the previous value
					for( tempIndex = index - 1; tempIndex >= 0; --tempIndex )
					{
						// Neighbours are raw stored items, so a run of empty points is bridged by
						// the closest real values on each side.
						if ( this[tempIndex] != DBNull.Value )
						{
							prevValue = CommonFunctions.ToDouble( this[tempIndex] );
							prevIndex = tempIndex;
							hasPrevValue = true;
							break;
						}
					}

					// Fetch the next value
					for( tempIndex = index + 1; tempIndex < this.Count; ++tempIndex )
					{
						if ( this[tempIndex] != DBNull.Value )
						{
							nextValue = CommonFunctions.ToDouble( this[tempIndex] );
							nextIndex = tempIndex;
							hasNextValue = true;
							break;
						}
					}

					// With no real value anywhere else, the empty point stays DBNull even in
					// Average mode.
					if( ! hasNextValue && ! hasPrevValue )
					{
						// empty...
						return obj;
					}
					
					// At either end of the series the nearest real neighbour is repeated rather
					// than extrapolated.
					if( ! hasNextValue )
					{
						if( hasPrevValue )
						{
							return prevValue;
						}
					}

					if( hasNextValue && ! hasPrevValue )
					{
						return nextValue;
					}

					// Has both a previous and a next value:
					// Do a linear interpolation
					double valueRange = nextValue - prevValue;
					// Linear interpolation by position. For items [10, DBNull, DBNull, 40] and
					// index 2: prevIndex 0, nextIndex 3, range 30, so 10 + 30 * (2 - 0) / (3 - 0)
					// = 30.
					double newValue = prevValue + (valueRange * (index - prevIndex))/(nextIndex - prevIndex);
					return newValue;
				}
			}
			
			return obj;
		}

        /// <summary>
        /// The getter returns the raw stored item with no empty-point resolution; use
        /// GetValueForIndex for the resolved numeric value.
        /// </summary>
        public override object this[int index]
        {
            get
            {
                return base[index];
            }
            set
            {
                // Writes get the same type check and conversion as Add, which is what lets
                // RebindSeries re-convert items by assigning each one back to itself.
                if ( ! IsAllowedType( value.GetType() ) )
                    throw new ArgumentException( @"The value added is not a valid for the data series type. 
Check DataSeriesType property." );

                base[index] = ConvertValue( value );
            }
        }

		/// <summary>
		/// Returns the index at which the converted value was appended, as ArrayList.Add does.
		/// </summary>
		public override int Add( object value )
		{
			if( ! IsAllowedType( value.GetType() ) )
				throw new ArgumentException( @"The value added is not a valid for the data series type. 
Check DataSeriesType property." );

			return base.Add (ConvertValue( value ));
		}
		
		/// <summary>
		/// Items are checked and appended one at a time, so an unsupported item throws after the
		/// earlier items have already been added.
		/// </summary>
		public override void AddRange( System.Collections.ICollection c )
		{
            if ( c == null )
                throw new ArgumentNullException( "c" );

            IEnumerator enumerator = c.GetEnumerator();
            if ( enumerator == null )
                throw new Exception( "Cant get the enumerator for the collection." );
            
            enumerator.Reset();

            while( enumerator.MoveNext() )
			{
                if ( ! IsAllowedType( enumerator.Current.GetType() ) )
                    throw new Exception( @"One of the values added is not a valid type for the data series type. 
Check DataSeriesType property." );

                base.Add( ConvertValue( enumerator.Current ) );
			}
		}

        /// <summary>
        /// Overwrites c.Count items starting at index without growing the list. With Count 5 and
        /// index 3, a two-item collection fills positions 3 and 4, while a three-item one (3 + 3
        /// &gt; 5) throws before anything changes. A bad item found partway still leaves the
        /// earlier positions overwritten.
        /// </summary>
        public override void SetRange( int index, System.Collections.ICollection c )
        {
            if ( c == null )
                throw new ArgumentNullException( "c" );

            if ( index < 0 || index + c.Count > this.Count )
                throw new ArgumentOutOfRangeException( "index" );

            IEnumerator enumerator = c.GetEnumerator();
            if ( enumerator == null )
                throw new Exception( "Cant get the enumerator for the collection." );
            
            enumerator.Reset();

            int tempCounter = 0;
            while( enumerator.MoveNext() )
            {
                if ( ! IsAllowedType( enumerator.Current.GetType() ) )
                    throw new Exception( @"One of the values added is not a valid type for the data series type. 
Check DataSeriesType property." );

                base[index + tempCounter] = ConvertValue( enumerator.Current );

                ++tempCounter;
            }
        }

		/// <summary>
		/// Only numeric, string and bool series can be sorted with the default comparer. The
		/// wrapping collection holds this very instance, so the ordering it applies acts on this
		/// series.
		/// </summary>
		public void Sort( DataSeriesSortOrder order )
		{
			if ( m_DataSeriesType != DataSeriesType.Double &&
				m_DataSeriesType != DataSeriesType.String &&
				m_DataSeriesType != DataSeriesType.Bool )
				throw new Exception("DataSeries.Sort");

			DataSeriesCollection val = new DataSeriesCollection();
			val.Add( this );

			val.Sort( order,  Comparer.Default);
		}

		/// <summary>
		/// No series-kind check here; the supplied comparer must be able to compare whatever items
		/// the series holds.
		/// </summary>
		public void Sort( DataSeriesSortOrder order, IComparer iComparer)
		{
			DataSeriesCollection val = new DataSeriesCollection();
			val.Add( this );

			val.Sort( order, iComparer );
		}

		/// <summary>
		/// Linear scan using exact double equality on raw stored items. It returns the first
		/// matching index, or -1.
		/// </summary>
		public int FindValue(double valueToFind )
		{
			if ( m_DataSeriesType != DataSeriesType.Double )
				throw new Exception("DataSeries.FindValue");
			
			for( int i = 0; i < this.Count; ++i )
				if ( CommonFunctions.ToDouble( this[i] ) == valueToFind )
					return i;

			return -1;
		}

		/// <summary>
		/// A startIndex at or past Count simply returns -1; only negative values throw.
		/// </summary>
		public int FindValue(double valueToFind, int startIndex )
		{
			if ( startIndex < 0 )
				throw new ArgumentException( "The start index value is negative.");

			if ( m_DataSeriesType != DataSeriesType.Double )
				throw new Exception("DataSeries.FindValue");
			
			for( int i = startIndex; i < this.Count; ++i )
				if ( CommonFunctions.ToDouble( this[i] ) == valueToFind )
					return i;

			return -1;
		}

		/// <summary>
		/// C# string equality is an ordinal, case-sensitive comparison, so "abc" does not match
		/// "ABC".
		/// </summary>
		public int FindString(string stringToFind )
		{
			if ( m_DataSeriesType != DataSeriesType.String )
                throw new Exception("DataSeries.FindString");
			
			for( int i = 0; i < this.Count; ++i )
				if ( (string)this[i] == stringToFind )
					return i;

			return -1;
		}

		public int FindString(string stringToFind, int startIndex )
		{
			if ( startIndex < 0 )
				throw new ArgumentException( "the startIndex parameter is negative.", "startIndex");

			if ( m_DataSeriesType != DataSeriesType.String )
				throw new Exception("DataSeries.FindString");
			
			for( int i = startIndex; i < this.Count; ++i )
				if ( (string)this[i] == stringToFind )
					return i;

			return -1;
		}

		/// <summary>
		/// Works on raw stored items, not empty-point-resolved values. Ties keep the earliest index
		/// because the comparison is strict: for [3, 7, 7] the result is 1. An empty series returns
		/// -1.
		/// </summary>
		public int FindMaxValue( )
		{
			if ( m_DataSeriesType != DataSeriesType.Double )
				throw new Exception("DataSeries.FindMaxValue");

			if ( this.Count == 0 )
				return -1;

			int iIndexMax = 0;
			double dMaxValue = CommonFunctions.ToDouble( this[0] ); // Index 0

			for( int i = 1; i < this.Count; ++i )
			{
				if ( CommonFunctions.ToDouble( this[i] ) > dMaxValue )
				{
					dMaxValue = CommonFunctions.ToDouble( this[i] );
					iIndexMax = i;
				}
			}

			return iIndexMax;
		}

		/// <summary>
		/// Same scan as FindMaxValue with the comparison reversed; for [4, 1, 1] the result is 1.
		/// </summary>
		public int FindMinValue( )
		{
			if ( m_DataSeriesType != DataSeriesType.Double )
				throw new Exception("DataSeries.FindMinValue");

			if ( this.Count == 0 )
				return -1;

			int iIndexMin = 0;
			double minValue = CommonFunctions.ToDouble( this[0] ); // Index 0

			for( int i = 1; i < this.Count; ++i )
			{
				if ( CommonFunctions.ToDouble( this[i] ) < minValue )
				{
					minValue = CommonFunctions.ToDouble( this[i] );
					iIndexMin = i;
				}
			}

			return iIndexMin;
		}

		/// <summary>
		/// Clears the series and appends itemCount random items of the series kind. Random.Next(n)
		/// is exclusive of n, so numbers fall in 0 to 99, fill-effect color channels in 0 to 254,
		/// and line color channels in 0 to 99. Bool and CursorType series match no case and end up
		/// empty.
		/// </summary>
		public void FillRandom( int itemCount )
		{
			this.Clear();

			for( int i = 0; i < itemCount ; ++i )
			{
				switch( this.DataSeriesType )
				{
					case DataSeriesType.Double:
						this.Add( (double)randomEngine.Next( 100 ) );
					break;

					case DataSeriesType.String:
						this.Add( "Value " + randomEngine.Next( 100 ).ToString() );
					break;

					case DataSeriesType.FillEffect:
					{
						FillEffect effect = new FillEffect();
						effect.SetSolidColor( Color.FromArgb( randomEngine.Next(255), randomEngine.Next(255), randomEngine.Next(255) ) );
						this.Add( effect );
					}
					break;

					case DataSeriesType.LineProperties:
					{
						Xceed.Chart.Standard.LineProperties properties = new LineProperties();
						properties.Color = Color.FromArgb( randomEngine.Next(100), randomEngine.Next(100), randomEngine.Next(100) );
						this.Add( properties );
					}
					break;
				}
			}
		}

		/// <summary>
		/// Random.Next(from, to) excludes to, so from 10 and to 20 give integers 10 through 19
		/// stored as doubles; with from equal to to every item equals from.
		/// </summary>
		public void FillRandomRange( int itemCount, int from, int to )
		{
			if ( m_DataSeriesType != DataSeriesType.Double )
				throw new Exception("DataSeries.FillRandomRange");

			if ( from > to )
				throw new ArgumentException( "The from parameter was greater than the to parameter.", "from" );

			this.Clear();

			for( int i = 0; i < itemCount ; ++i )
			{
				this.Add( CommonFunctions.ToDouble( (double)randomEngine.Next( from, to ) ));
			}
		}

		/// <summary>
		/// Passes a one-element column-name array so this series is filled from that single column
		/// by the collection's reader logic; FillFromDataTable and FillFromDataView use the same
		/// pattern.
		/// </summary>
		public void FillFromDataReader( OleDbDataReader reader, string columnName )
		{
			string [] arrColumNames = new string[1];
			arrColumNames[0] = columnName;

			DataSeriesCollection temp = new DataSeriesCollection();
			temp.Add( this );

			temp.FillFromDataReader( reader, arrColumNames );
		}

		/// <summary>
		/// Replaces the contents with the enumerated items. An unsupported item throws after Clear
		/// and after the earlier items were added, so the series is left partly filled.
		/// </summary>
		public void FillFromEnumerable( IEnumerable enumerable )
		{
            if ( enumerable == null )
                throw new Exception( "The enumerable object is null." );

            IEnumerator enumerator = enumerable.GetEnumerator();
            if ( enumerator == null )
                throw new Exception( "Cant get the enumerator for the collection." );

            this.Clear();

            while( enumerator.MoveNext() )
			{
                if ( ! IsAllowedType( enumerator.Current.GetType() ) )
                    throw new Exception( @"One of the values added is not a valid type for the data series type. 
Check DataSeriesType property." );

                base.Add( ConvertValue( enumerator.Current ) );
			}
		}

		public void FillFromDataTable( DataTable table, string columnName )
		{
			string [] arrColumNames = new string[1];
			arrColumNames[0] = columnName;

			DataSeriesCollection temp = new DataSeriesCollection();
			temp.Add( this );

			temp.FillFromDataTable( table, arrColumNames );
		}

		public void FillFromDataView( DataView view, string columnName )
		{
			string [] arrColumNames = new string[1];
			arrColumNames[0] = columnName;

			DataSeriesCollection temp = new DataSeriesCollection();
			temp.Add( this );

			temp.FillFromDataView( view, arrColumNames );
		}

		/// <summary>
		/// Collects the indices whose raw value passes the comparison, then merges them through
		/// MergeRanges once at the end. For values [5, 12, 8, 15] with More and 10, indices 1 and 3
		/// are selected. An unmatched CompareMethod selects nothing.
		/// </summary>
		public DataSeriesSubset Filter( CompareMethod compareMethod, double compareValue )
		{
			if ( m_DataSeriesType != DataSeriesType.Double )
				throw new ArgumentException("DataSeries.Filter");

			DataSeriesSubset subset = new DataSeriesSubset();
			double val;
			for( int i = 0; i < this.Count; ++i )
			{
				val = CommonFunctions.ToDouble( this[i] );
				switch(compareMethod)
				{
					case CompareMethod.More:
						if ( val > compareValue )
							subset.AppendIndex( i );
						break;

					case CompareMethod.Less:
						if ( val < compareValue )
							subset.AppendIndex( i );
						break;

					case CompareMethod.Equal:
						if ( val == compareValue )
							subset.AppendIndex( i );
						break;

					case CompareMethod.MoreOrEqual:
						if ( val >= compareValue )
							subset.AppendIndex( i );
						break;

					case CompareMethod.LessOrEqual:
						if ( val <= compareValue )
							subset.AppendIndex( i );
						break;

					case CompareMethod.NotEqual:
						if ( val != compareValue )
							subset.AppendIndex( i );
						break;
				}
			}

			subset.MergeRanges();

			return subset;
		}
	
		/// <summary>
		/// Aggregates the subset's values through GetValueForIndex, so empty points are resolved
		/// per the EmptyDataPoints mode and only those still DBNull (for example under Skip) are
		/// left out. The formula name is matched case-sensitively. When nothing valid is found the
		/// result stays 0. Example for AVERAGE over [2, DBNull, 6]: Average mode fills 4, giving 12
		/// / 3 = 4; Skip gives 8 / 2 = 4.
		/// </summary>
		public double Evaluate( string singleArgumentFormula, DataSeriesSubset subset)
		{
			if ( m_DataSeriesType != DataSeriesType.Double )
				throw new Exception("DataSeries.FillFromReader");

			double returnValue = 0;
			IEnumerator enumerator = subset.GetEnumerator();
			object value;

			if ( singleArgumentFormula == "MIN")
			{
				// The flag seeds the result with the first valid value, so the initial 0 cannot
				// win over an all-positive set.
				bool firstMin = true;
				while( enumerator.MoveNext() )
				{
					// The first subset index at or past Count ends the scan for this formula.
					if ( (int)enumerator.Current >= this.Count )
						break;
					
					value = this.GetValueForIndex( (int)enumerator.Current );

					if ( value != DBNull.Value )
					{
						if (firstMin)
						{
							returnValue = CommonFunctions.ToDouble(value);
							firstMin = false;
						}

						if( CommonFunctions.ToDouble(value) < returnValue )
							returnValue = CommonFunctions.ToDouble(value);
					}
				}
			}
			else if ( singleArgumentFormula == "MAX")
			{
				// Same seeding as MIN, so the initial 0 cannot win over an all-negative set.
				bool firstMax = true;

				while( enumerator.MoveNext() )
				{
					if ( (int)enumerator.Current >= this.Count )
						break;
					
					value = this.GetValueForIndex( (int)enumerator.Current );

					if ( value != DBNull.Value )
					{
						if (firstMax)
						{
							returnValue = CommonFunctions.ToDouble(value);
							firstMax = false;
						}

						if( CommonFunctions.ToDouble(value) > returnValue )
							returnValue = CommonFunctions.ToDouble(value);
					}
				}
			}

			else if ( singleArgumentFormula == "AVERAGE")
			{
				int validValues = 0;

				while( enumerator.MoveNext() )
				{
					if ( (int)enumerator.Current >= this.Count )
						break;

					value = GetValueForIndex( (int)enumerator.Current );

					if ( value != DBNull.Value )
					{
						returnValue += CommonFunctions.ToDouble(value);
						++validValues;
					}
				}

				// With no valid values the average stays 0 instead of dividing by zero.
				if ( validValues != 0)
					returnValue /= CommonFunctions.ToDouble( validValues );
			}

			else if ( singleArgumentFormula == "SUM")
			{
				while( enumerator.MoveNext() )
				{
					if ( (int)enumerator.Current >= this.Count )
						break;

					value = GetValueForIndex( (int)enumerator.Current );

					if ( value != DBNull.Value )
					{
						returnValue += CommonFunctions.ToDouble(value);
					}
				}
			}

			else if ( singleArgumentFormula == "ABSOLUTESUM")
			{
				// Adds magnitudes, so [-3, 4] gives 7 here while SUM gives 1.
				while( enumerator.MoveNext() )
				{
					if ( (int)enumerator.Current >= this.Count )
						break;

					value = GetValueForIndex( (int)enumerator.Current );

					if ( value != DBNull.Value )
					{
						returnValue += Math.Abs(CommonFunctions.ToDouble(value));
					}
				}
			}

			else if ( singleArgumentFormula == "FIRST")
			{
				// Unlike the other formulas, out-of-range indices are skipped instead of ending
				// the scan, and the loop stops at the first valid value.
				while( enumerator.MoveNext() )
				{
					if( (int)enumerator.Current < this.Count )
					{
						value = GetValueForIndex( (int)enumerator.Current );	
						if( value != DBNull.Value )
						{
							returnValue = CommonFunctions.ToDouble( value );
							break;
						}
					}
				}
			}

			else if ( singleArgumentFormula == "LAST")
			{
				// Each valid value overwrites the result, so the last valid one seen before the
				// scan ends is returned.
				while( enumerator.MoveNext() )
				{
					if ( (int)enumerator.Current >= this.Count )
						break;

					value = GetValueForIndex( (int)enumerator.Current );

					if ( value != DBNull.Value )
					{
						returnValue = CommonFunctions.ToDouble( value );
					}
				}
			}
			else
				throw new ArgumentException( "Invalid argument. " +
					"Valid arguments are: \"MIN\", \"MAX\", \"AVERAGE\", \"SUM\", \"FIRST\" and \"LAST\"", "singleArgumentFormula");

			return returnValue;
		}

		/// <summary>
		/// Keeps only the items whose index is in the subset. Walking from the end means RemoveAt
		/// never shifts an index that still has to be checked. With four items and subset {1, 3}: 3
		/// is kept, 2 removed, 1 kept and 0 removed, which leaves the old items 1 and 3.
		/// </summary>
		public void ExtractSubset( DataSeriesSubset subset )
		{
			for( int i = this.Count-1; i>=0; --i )
			{
				if ( ! subset.Contains( i ) )
					this.RemoveAt( i );
			}
		}

		/// <summary>
		/// Inverse of ExtractSubset, removing the subset's items while walking backwards for the
		/// same reason.
		/// </summary>
		public void RemoveSubset( DataSeriesSubset subset )
		{
			for( int i = this.Count-1; i>=0; --i )
			{
				if ( subset.Contains( i ) )
					this.RemoveAt( i );
			}
		}

        
		/// <summary>
		/// Builds the grid column style for editing this series, chosen by series kind and, for
		/// numbers, by the value format. A kind or format with no case returns null.
		/// </summary>
		public DataGridColumnStyle GetDataGridColumnStyle()
		{
            DataGridColumnStyle retVal = null;

			switch( m_DataSeriesType )
			{
				case DataSeriesType.Double:
				switch( ValueFormatting.Format )
				{
					case ValueFormat.CustomNumber:
						retVal = new DataGridTextBoxColumn();
						((DataGridTextBoxColumn)retVal).Format = ValueFormatting.CustomFormat;
						break;
					case ValueFormat.DateTime:
						{
							DataGridDateTimeColumnStyle columnStyle = new DataGridDateTimeColumnStyle( 
								DataGridDateTimeFormat.Custom, 
								ValueFormatting.CustomFormat,
								ValueFormatting.CultureInfo );

							retVal = columnStyle;
						}
						break;
					case ValueFormat.Number:
						retVal = new DataGridTextBoxColumn();
						break;
					case ValueFormat.Currency:
						retVal = new DataGridTextBoxColumn();
						((DataGridTextBoxColumn)retVal).Format = "C";
						break;
					case ValueFormat.Decimal:
						retVal = new DataGridTextBoxColumn();
						((DataGridTextBoxColumn)retVal).Format = "D";
						break;
					case ValueFormat.Expotential:
						retVal = new DataGridTextBoxColumn();
						((DataGridTextBoxColumn)retVal).Format = "E";
						break;
					case ValueFormat.LongDate:
						{
							DataGridDateTimeColumnStyle columnStyle = new DataGridDateTimeColumnStyle( 
								DataGridDateTimeFormat.LongDate, 
								"D",
								ValueFormatting.CultureInfo );
							retVal  = columnStyle;
						}
						break;
					case ValueFormat.LongTime:
						{
							DataGridDateTimeColumnStyle columnStyle = new DataGridDateTimeColumnStyle( 
								DataGridDateTimeFormat.LongTime, 
								"T",
								ValueFormatting.CultureInfo );
							retVal  = columnStyle;
						}
						break;
					case ValueFormat.ShortDate:
						{
							DataGridDateTimeColumnStyle columnStyle = new DataGridDateTimeColumnStyle( 
								DataGridDateTimeFormat.ShortDate, 
								"d",
								ValueFormatting.CultureInfo );
							retVal  = columnStyle;
						}
						break;
					case ValueFormat.ShortTime:
						{
							DataGridDateTimeColumnStyle columnStyle = new DataGridDateTimeColumnStyle( 
								DataGridDateTimeFormat.ShortTime, 
								"t",
								ValueFormatting.CultureInfo  );
							retVal  = columnStyle;
						}
						break;
				}
					break;

				case DataSeriesType.Bool:
					retVal = new DataGridBoolColumn();
					((DataGridBoolColumn)retVal).AllowNull = false;
					break;

				case DataSeriesType.String:
					retVal = new DataGridTextBoxColumn();
					break;

				case DataSeriesType.FillEffect:
					retVal = new DataGridFillEffectColumnStyle();
					break;

				case DataSeriesType.LineProperties:
					retVal = new DataGridLinePropertiesColumnStyle();
					break;

                case DataSeriesType.CursorType:
                    System.Type ClassType = typeof(CursorType);

                    ArrayList comboBoxItemsForAx = new ArrayList();

                    // The public static fields of an enum type are its members, so the combo box
                    // lists the CursorType member names.
                    FieldInfo[] fields = ClassType.GetFields(BindingFlags.Static | BindingFlags.Public);
                    for( int i = 0; i < fields.Length; ++i )
                    {
                        comboBoxItemsForAx.Add( fields[i].Name );
                    }

                    retVal = new DataGridComboBoxColumnStyle( comboBoxItemsForAx, true );
                    break;
			}
			
			return retVal;
		}

		/// <summary>
		/// Covers the signed and unsigned 16, 32 and 64-bit integers. Byte and SByte are not
		/// included, so IsAllowedType rejects them for every series kind.
		/// </summary>
		internal bool IsIntegerType( Type type )
		{
			if ( type == typeof( System.Int32 ) ||
				type == typeof( System.Int64 ) ||
				type == typeof( System.Int16 ) ||
                type == typeof(Int32) ||
                type == typeof(Int64) ||
				type == typeof( System.UInt16 ) ||
				type == typeof( System.UInt32 ) ||
				type == typeof( System.UInt64 ))
				return true;

			return false;
		}

		/// <summary>
		/// Minimum over empty-point-resolved values. It returns DBNull when no value resolves, and
		/// otherwise a boxed double; the initial 0d is always replaced by the first valid value.
		/// </summary>
		internal object GetMinValueInSeries()
		{
			object minValue = 0d;
			object val;
			bool firstvalue = true;

			for(int i = 0; i < this.Count; i++)
			{
				val = this.GetValueForIndex(i);
				if(val != DBNull.Value)
				{
					double tval = CommonFunctions.ToDouble(val);
					if(firstvalue)
					{
						minValue = tval;
						firstvalue = false;
					}
					else
					{
						if(tval < (double) minValue)
							minValue = tval;
					}
				}
			}

			if(firstvalue)
				return DBNull.Value;
			else
				return minValue;
		}

		/// <summary>
		/// Maximum counterpart of GetMinValueInSeries, with the same DBNull result when nothing
		/// resolves.
		/// </summary>
		internal object GetMaximumValue()
		{
			object maxValue = 0d;
			object val;
			bool firstvalue = true;

			for(int i = 0; i < this.Count; i++)
			{
				val = this.GetValueForIndex(i);
				if(val != DBNull.Value)
				{
					double tval = CommonFunctions.ToDouble(val);
					if(firstvalue)
					{
						maxValue = tval;
						firstvalue = false;
					}
					else
					{
						if(tval > (double) maxValue)
							maxValue = tval;
					}
				}
			}

			if(firstvalue)
				return DBNull.Value;
			else
				return maxValue;
		}		
		
		/// <summary>
		/// Numbers are resolved and formatted through ValueFormatting; an unresolved empty point
		/// shows the EmptyDataPoints text value. Strings are returned as stored, and booleans as
		/// "True" or "False". Fill effects, line properties and any other kind give an empty
		/// string.
		/// </summary>
		internal string FormatValueAt(int index)
		{
			switch(m_DataSeriesType)
			{
				case DataSeriesType.Double:
					object val = GetValueForIndex(index);
					if(val == DBNull.Value)
						return m_EmptyDataPoints.textValue;
					else
					{
						double dVal = CommonFunctions.ToDouble(val);
						return m_ValueFormat.FormatValue(dVal);
					}
				case DataSeriesType.String:
					return (string) this[index];

				case DataSeriesType.Bool:
					if((bool)this[index])
						return "True";
					else
						return "False";

				case DataSeriesType.FillEffect:
				case DataSeriesType.LineProperties:
					return "";
			}

			return "";
		}

        
		/// <summary>
		/// A whitelist of runtime types for each series kind. DBNull is accepted everywhere, and
		/// strings everywhere except CursorType. Passing this check does not guarantee a real
		/// value, since ConvertValue may still turn the input into DBNull or a default object.
		/// </summary>
		internal bool IsAllowedType( Type type )
		{
			switch( m_DataSeriesType )
			{
				case DataSeriesType.Double:
					if ( type == typeof(Single) ||
						type == typeof(double) ||
						 type == typeof(decimal) ||
						 type == typeof(string) ||
						 type == typeof(DBNull) ||
						 IsIntegerType(type) )
						return true;
					break;

				case DataSeriesType.String:
					if ( type == typeof(Single) ||
						type == typeof(double) ||
						 type == typeof(decimal) ||
						 type == typeof(bool) ||
						 type == typeof(char) ||
						 type == typeof(string) ||
						 type == typeof(DateTime) ||
						 type == typeof(TimeSpan) ||
						 type == typeof(DBNull) ||
						 IsIntegerType(type) )
						return true;
					break;

				case DataSeriesType.Bool:
					if ( type == typeof(bool) ||
						 type == typeof(Single) ||
						 type == typeof(double) ||
						 type == typeof(decimal) ||
						 type == typeof(string) ||
						 type == typeof(DBNull)||
						 IsIntegerType(type) )
						return true;
					break;

				case DataSeriesType.FillEffect:
					if ( type == typeof(FillEffect) ||
						type == typeof(Color) ||
						type == typeof(string) ||
						type == typeof(DBNull) ||
						IsIntegerType(type) )
						return true;
					break;
			
				case DataSeriesType.LineProperties:
					if ( type == typeof(LineProperties) ||
                        type == typeof(System.Drawing.Color) ||
						type == typeof(string) ||
						type == typeof(DBNull) ||
						IsIntegerType(type) )
						return true;
					break;

                case DataSeriesType.CursorType:
                    if ( type == typeof(CursorType) ||
                        type == typeof(DBNull) ||
                        IsIntegerType(type) )
                        return true;
                    break;

				default:
					return false;
			}
		
			return false;
		}

		/// <summary>
		/// Normalizes an accepted input to the stored form for the series kind. A null input throws
		/// here, although callers that call GetType first fail before reaching this check.
		/// </summary>
		internal object ConvertValue( object val )
		{
			if ( val == null )
				throw new Exception("DataSeries.FormatTypeForDataSeries");

			object objRet = null;

			switch( m_DataSeriesType )
			{
				case DataSeriesType.Double:
                    if ( val.GetType() == typeof( string ) )
                    {
                        try
                        {
                            // Parsing uses the current culture; text that cannot be parsed, such
                            // as "abc", is stored as an empty point (DBNull) instead of throwing.
                            objRet = Double.Parse( (string)val );
                        }
                        catch
                        {
                            objRet = DBNull.Value;
                        }
                    }
                    else if ( val == DBNull.Value )
                    {
                        objRet = val;
                    }
                    else if ( val is System.IConvertible )
                    {
                        try
                        {
                            objRet = ((System.IConvertible)val).ToDouble( System.Globalization.CultureInfo.CurrentCulture.NumberFormat );
                        }
                        catch
                        {
                            objRet = DBNull.Value;
                        }
                    }
                    else
                    {
                        objRet = (double)val;
                    }
					break;

				case DataSeriesType.String:
					// DBNull.ToString returns an empty string, so an empty input is stored as ""
					// in a string series.
					objRet = val.ToString();
					break;

				case DataSeriesType.Bool:
					if ( val.GetType() == typeof( string ) )
					{
						try
						{
							// Boolean.Parse accepts "true" or "false" in any letter case; any
							// other text becomes DBNull.
							objRet = Boolean.Parse( (string)val );
						}
						catch
						{
							objRet = DBNull.Value;
						}

					}	
					else if ( val.GetType() == typeof( bool ) )
					{
						 objRet = val;
					}	
					else if ( val == DBNull.Value )
					{
						 objRet = val;
					}	
					else if ( Convert.ToDouble( val ) == 0.0 )
					{
						objRet = false;
					}
					else
					{
						objRet = true;
					}
					break;

				case DataSeriesType.FillEffect:
					if ( val.GetType() == typeof( FillEffect ) )
					{
						 objRet = val;
					}
					else if ( val.GetType() == typeof( Color ) )
					{
						objRet = new FillEffect( (Color)val );
					}
					else if ( val.GetType() == typeof( string ) )
					{
						// An unrecognized color string (Color.Empty) produces a default FillEffect
						// rather than DBNull, so fill-effect series never store empty points.
						Color myColor = CommonFunctions.ColorFromString((string)val);

						if(myColor != Color.Empty)
							objRet = new FillEffect( myColor );
						else
							objRet = new FillEffect();
					}
					else if ( val == DBNull.Value )
					{
						objRet = new FillEffect();
					}
					else if( IsIntegerType(val.GetType()) )
					{
						// An integer is read as a packed ARGB color value.
						objRet = new FillEffect( Color.FromArgb( (int)val ) );
					}

					// New or passed-in effects get the current parent; while the parent is still
					// null they get null until UpdateBackpointers runs.
					if ( objRet is FillEffect )
						((FillEffect)objRet).UpdateBackpointers( m_Parent );

					break;
			
				case DataSeriesType.LineProperties:
					if ( val.GetType() == typeof( LineProperties ) )
					{
						objRet = val;
					}
					else if ( val.GetType() == typeof( Color ) )
					{
						objRet = new LineProperties( 1, (Color)val );
					}
					else if ( val.GetType() == typeof( string ) )
					{
						// As with fill effects, an unrecognized color string falls back to a
						// default LineProperties object.
						Color myColor = CommonFunctions.ColorFromString((string)val);

						if(myColor != Color.Empty)
							objRet = new LineProperties( 1, myColor );
						else
							objRet = new LineProperties();
					}
					else if ( val == DBNull.Value )
					{
						objRet = new LineProperties();
					}
					else if( IsIntegerType(val.GetType()) )
					{
						objRet = new LineProperties( 1, Color.FromArgb( (int)val ) );
					}
					break;
				case DataSeriesType.CursorType:
                    if ( val.GetType() == typeof( CursorType ) )
                    {
                        objRet = val;
                    }
                    else if ( val == DBNull.Value )
                    {
                        objRet = val;
                    }
                    else if (val is System.IConvertible)
                    {
                        uint tVal = 0;
                        try
                        {
                            // Conversion to an unsigned value means negative numbers and
                            // non-numeric text throw, and both are caught and returned as DBNull.
                            tVal = ((System.IConvertible)val).ToUInt32(System.Globalization.CultureInfo.CurrentCulture.NumberFormat);
                        }
                        catch
                        {
                            return DBNull.Value;
                        }

                        // Values above 27 also become DBNull; for example 5 is stored as
                        // (CursorType)5 and 30 as DBNull.
                        if ( tVal < 0 || tVal > 27 )
                        {
                            return DBNull.Value;	
                        }
                        else
                        {
                            objRet = (CursorType)tVal;
                        }
                    }
					break;
			}

			return objRet;
		}

        /// <summary>
        /// Creates a series of the same kind, name and mask with its own copies of the formatting
        /// and empty-point settings. Simple items are re-added through Add, while fill effects and
        /// line properties are cloned one by one. The parent is not copied, so the clone's fill
        /// effects hold a null parent until UpdateBackpointers is called.
        /// </summary>
        public override object Clone()
        {
            DataSeries retVal = new DataSeries( m_DataSeriesType, m_sName, Mask );
            retVal.m_ValueFormat = (ValueFormatting)m_ValueFormat.Clone();
            retVal.m_EmptyDataPoints = (EmptyDataPoints)m_EmptyDataPoints.Clone();

            retVal.IsBinding = IsBinding;
            retVal.ColumnBinding = ColumnBinding;

            for ( int i = 0; i < this.Count; ++i )
            {
                switch ( m_DataSeriesType )
                {
                    case DataSeriesType.Double:
                    case DataSeriesType.Bool:
                    case DataSeriesType.String:
                    case DataSeriesType.CursorType:
                        retVal.Add( this[i] );
                        break;
                    case DataSeriesType.FillEffect:
                    case DataSeriesType.LineProperties:
                        retVal.Add( ((ICloneable)this[i]).Clone());
                        break;
                }
            }

            return retVal;
        }
#endregion

        #region DataSeries()
        /// <summary>
        /// Set by the constructor and passed on by Clone; it is not otherwise read in this class.
        /// </summary>
        internal DataSeriesMask Mask;
        protected DataSeriesType m_DataSeriesType;
        protected Xceed.Chart.Utilities.ValueFormatting m_ValueFormat;
        protected EmptyDataPoints m_EmptyDataPoints;
        protected string m_sName;
        /// <summary>
        /// Backing fields for ColumnName and IsBind.
        /// </summary>
        internal string ColumnBinding;
        internal bool IsBinding;
        /// <summary>
        /// Shared by all series, so FillRandom and FillRandomRange draw from one sequence.
        /// </summary>
        [NonSerialized]
        static Random randomEngine = new Random();
        
        /// <summary>
        /// Not serialized, so a deserialized series has no parent until UpdateBackpointers or
        /// SetParent sets one.
        /// </summary>
        [NonSerialized]
        protected Xceed.Chart.Utilities.IRebindableParent m_Parent;
        #endregion
    }
}
