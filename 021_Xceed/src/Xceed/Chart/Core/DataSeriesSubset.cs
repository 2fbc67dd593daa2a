/*
 * Stores a set of non-negative integer indices as inclusive ranges kept in two parallel lists,
 * where Starts[i] pairs with Ends[i]. AddIndex and AddRange append a range and then call
 * MergeRanges, which sorts by start and folds overlapping or adjacent ranges into one. Combine,
 * Intersect and Subtract enumerate single indices, append each one unmerged through AppendIndex,
 * and merge once at the end. The enumerator reads the live lists in order, so it yields ascending
 * indices only while the ranges are sorted and disjoint.
 */
using System;
using System.Data;
using System.Resources;
using System.Data.SqlClient;
using System.Data.OleDb;
using System.Data.Odbc;
using System.Data.OracleClient;
using System.Collections;
using System.ComponentModel;
using System.Xml.Serialization;
using System.Drawing.Design;
using System.Runtime.InteropServices;
using Xceed.Chart.Utilities;
namespace Xceed.Chart.Core
{
	[ Serializable]
	[ Editor(typeof(ObjectEditor), typeof(UITypeEditor)) ]
	[ ClassInterface(ClassInterfaceType.AutoDual) ]
	public class DataSeriesSubset : IEnumerable, ICloneable, IUserControlSupport
	{
		public DataSeriesSubset()
		{
			Starts = new ArrayList();
			Ends = new ArrayList();
		}
        #region ICloneable Members

        public object Clone()
        {
            Xceed.Chart.Utilities.ReflectorReplicator replicator = new Xceed.Chart.Utilities.ReflectorReplicator();
            DataSeriesSubset newSubset = (DataSeriesSubset) replicator.Replicate( this );            
            return newSubset;
        }

        #endregion

        #region IUserControlSupport Members

        public UserControlBase GetUserControl()
        {
            return new SubsetEditor.DataSeriesSubsetEditor();
        }

        #endregion

        public IEnumerator GetEnumerator()
		{
			IEnumerator enumerator = new DataSeriesSubsetEnumerator( this );
			return enumerator;
		}
        /// <summary>
        /// Outputs the current series indices in a string format (overrides the standard ToString method)
        /// </summary>
		public override string ToString()
		{
			string stringSubset = "";
			for( int i = 0; i < Starts.Count; i++ )
			{
				// A range holding one index prints as a bare number. Otherwise the start and end
				// are joined by a localized separator. For example, ranges 1..1 and 3..5 give "1",
				// then the list separator, then "3", the range separator and "5".
				if( (int)Starts[i] == (int)Ends[i] )
				{
					stringSubset += ( (int)Starts[i] ).ToString();
				}
				else
				{
					stringSubset += ( (int)Starts[i] ).ToString();
					stringSubset += Localization.StringTable.GetString( 20142 );
					stringSubset += ( (int)Ends[i] ).ToString();
				}
				if( i != Starts.Count - 1 )
				{
					stringSubset += Localization.StringTable.GetString( 20148 );
				}
			}
			return ( stringSubset );
		}

        /// <summary>
        /// Clears the subset
        /// </summary>
		public void Clear()
		{
			this.Starts.Clear();
			this.Ends.Clear();
		}
        /// <summary>
        /// Add a single element to the subset
        /// </summary>
		public void AddIndex( int index )
		{
			if ( index < 0 ) 
            {
				throw new ArgumentException( Localization.StringTable.GetString( 20154 ) ); 
            }

			// Returning early keeps a duplicate index from adding a redundant one-element range.
			if( this.Contains( index ) )
			{
				return;
			}

			this.Starts.Add( index );
			this.Ends.Add( index );

			this.MergeRanges();
		}
        /// <summary>
        /// Adds a range of elements to the subset
        /// </summary>
		public void AddRange( int beginIndex, int endIndex )
		{
			if ( beginIndex < 0 )
            {
				throw new ArgumentException( Localization.StringTable.GetString( 20214 ) );
            }
			if ( endIndex < beginIndex )
            {
				throw new ArgumentException( Localization.StringTable.GetString( 20286 ) );
            }

			// No overlap check is done here, because MergeRanges afterwards absorbs any overlap
			// with existing ranges.
			Starts.Add( beginIndex );
			Ends.Add( endIndex );

			this.MergeRanges();
		}
        /// <summary>
        /// Removes the unwanted index
        /// </summary>
		public void RemoveIndex( int index )
		{
			for ( int i = 0; i < Starts.Count; i++ )
			{
				if ( index >= (int)Starts[i] &&  index <= (int)Ends[i] )
				{
					if ( Starts[i] == Ends[i] )
					{
						Starts.RemoveAt( i );
						Ends.RemoveAt( i );
						return;
					}
					else
					{
						// The containing range is split around the index. Removing 5 from 3..8
						// appends 3..4 and 6..8, drops the original, and resorts so the new pieces
						// sit in start order.
						if( index > (int)Starts[i] )
						{
							Starts.Add( Starts[i] );
							Ends.Add( index - 1 );
						}

						if( index < (int)Ends[i] )
						{
							Starts.Add( index + 1 );
							Ends.Add( Ends[i] );
						}

						Starts.RemoveAt( i );
						Ends.RemoveAt( i );
                        

						this.SortRanges();
					}
				}
			}
		}
        /// <summary>
        /// Removes a true range of indices not just a select one
        /// </summary>
		public void RemoveRange( int beginIndex, int endIndex )
		{
			if ( beginIndex < 0 )
            {
				throw new ArgumentException( Localization.StringTable.GetString( 20374 ) );
            }
			if ( endIndex < beginIndex )
            {
				throw new ArgumentException( Localization.StringTable.GetString( 20446 ) );
            }
			for ( int i = 0; i < Starts.Count; i++ )
			{
                // Only ranges that intersect the inclusive window beginIndex..endIndex are
                // touched. All others stay as they are.
                if ( (int)Starts[i] <= endIndex && (int)Ends[i] >= beginIndex )
				{
					if ( beginIndex <= (int)Starts[i] )
					{
						if ( endIndex >= (int)Ends[i] )
						{
							this.Starts.RemoveAt( i );
							this.Ends.RemoveAt( i );
							// The step back makes the loop revisit the same slot, which now holds
							// the next range after the removal shifted it down.
							i--;
						}
						else 
						{
							// The window covers the front of this range, so the range is trimmed
							// to start just after endIndex.
							this.Starts[i] = endIndex + 1;
						}
					}
					else if ( (int)Ends[i] <= endIndex )
					{
						// The window covers the tail of this range, so the range is cut to end
						// just before beginIndex.
						Ends[i] = beginIndex - 1;
					}
					else
					{
						// The window lies strictly inside the range, so it is split. For range
						// 2..10 with window 4..6, 7..10 is inserted after it and the original
						// becomes 2..3. The ++i then skips the piece just inserted.
						Starts.Insert( i + 1, endIndex + 1 );
						Ends.Insert( i + 1, Ends[i] );

						this.Ends[i] = beginIndex - 1;
						++i;
					}
				}
			}
		}

        /// <summary>
        /// Copies the subset from a source subset
        /// </summary>
		public void FromSubset( DataSeriesSubset sourceSubset )
		{
			// Both lists are copied rather than shared, so later edits to either subset do not
			// affect the other.
			this.Starts = (ArrayList)sourceSubset.Starts.Clone();
			this.Ends = (ArrayList)sourceSubset.Ends.Clone();

		}
        /// <summary>
        /// Checks to see if the subset contains a certain index
        /// </summary>
		public bool Contains( int index )
		{
			// This is a linear scan over every range, so its cost grows with the number of ranges,
			// not the number of indices.
			for ( int i = 0; i < Starts.Count; i++ )
			{
				if ( index >= (int)Starts[i] && index <= (int)Ends[i] )
				{
					return ( true );
				}
			}
			return ( false );
		}

        /// <summary>
        /// Adds the subset passed to the current subset
        /// </summary>
        public void Combine( DataSeriesSubset subset )
		{
			IEnumerator enumerator = subset.GetEnumerator();
			while( enumerator.MoveNext() )
			{
				// The Contains check skips indices this subset already holds. New ones are
				// appended unmerged and joined by the single MergeRanges call at the end.
				if( !this.Contains( (int)enumerator.Current ) )
				{
					this.AppendIndex( (int)enumerator.Current );
				}
			}
			MergeRanges();
		}
        /// <summary>
        ///     Calculates the intersect between the current subset and the subset
        /// </summary>
		public void Intersect( DataSeriesSubset subset )
		{
			// The copy is a snapshot to enumerate while this instance is cleared and rebuilt.
			// Enumerating this instance directly would read lists that are being emptied.
			DataSeriesSubset tempSubset = new DataSeriesSubset();
			tempSubset.FromSubset( this );
			this.Clear();
			IEnumerator enumerator = tempSubset.GetEnumerator();
			while( enumerator.MoveNext() )
			{
				if( subset.Contains( (int)enumerator.Current ) )
				{
					this.AppendIndex( (int)enumerator.Current );
				}
			}
			MergeRanges();

		}
        /// <summary>
        /// Subtracts indices from the current subset based on the indices that are present in the passed subset
        /// </summary>
		public void Subtract( DataSeriesSubset subset )
		{
			DataSeriesSubset tempSubset = new DataSeriesSubset();
			tempSubset.FromSubset( this );
			this.Clear();
			IEnumerator enumerator = tempSubset.GetEnumerator();
			while( enumerator.MoveNext() )
			{
				if( !subset.Contains( (int)enumerator.Current ) )
				{
					this.AppendIndex( (int)enumerator.Current );
				}
			}
			MergeRanges();

		}
        //Fast method to add the element as a range of its own, without merging
		internal void AppendIndex( int index )
		{
			Starts.Add( index );
			Ends.Add( index );
		}

        //Combines the intervals (overlapping intervals are combined to make one contiguous set)
		internal void MergeRanges()
		{
			SortRanges();
			for( int i = 0; i < Starts.Count - 1; i++ )
			{
				for( int j = i + 1; j < Starts.Count; )
				{
					// Ranges are sorted, so once the next start is more than one past the current
					// end, no later range can touch it. With 1..3, 4..6, 9..9, the range 4..6 is
					// absorbed (3 >= 4 - 1) to give 1..6, and the scan stops at 9.
					if( (int)Ends[i] < (int)Starts[j] - 1 )
					{
						break;
					}
					if( (int)Ends[i] < (int)Ends[j] )
					{
						Ends[i] = Ends[j];
					}
					// The index j is not incremented, because the removal shifts the following
					// range into slot j.
					Starts.RemoveAt( j );
					Ends.RemoveAt( j );
				}
			}
		}

        //Sorts the intervals based on their start point
		internal void SortRanges()
		{
			bool isSwap = true;
			while( isSwap )
			{
				isSwap = false;
				// This is a bubble sort on start values that swaps the Ends entries in step, so
				// each start stays paired with its own end.
				for( int i = 1; i < Starts.Count; i++ )
				{
					if( (int)Starts[i] < (int)Starts[i - 1] )
					{
						int temp = (int)Starts[i];
						Starts[i] = Starts[i - 1];
						Starts[i - 1] = temp;
						temp = (int)this.Ends[i];
						Ends[i] = Ends[i - 1];
						Ends[i - 1] = temp;
						isSwap = true;
					}
				}
			}
		}
		/// <summary>
		/// The two lists always have equal length. Every range added through a public method has a
		/// start that is at most its end.
		/// </summary>
		internal ArrayList Starts;
		internal ArrayList Ends;
	}



	[ClassInterface(ClassInterfaceType.AutoDual)]
	public class DataSeriesSubsetEnumerator : IEnumerator
	{
		/// <summary>
		/// Calling Reset from the constructor puts the enumerator before the first element.
		/// </summary>
		public DataSeriesSubsetEnumerator( DataSeriesSubset subset )
		{
			m_Subset = subset;
			this.Reset();
		}

		public object Current
		{
			get
			{
				return ( m_CurrentIndex );
			}
		}

		public bool MoveNext()
		{
			// An interval index of -1 means enumeration has not started. An empty subset yields
			// nothing.
			if( m_IntervalIndex == -1 )
			{
				if( m_Subset.Starts.Count == 0 )
				{
					return ( false );
				}

				m_IntervalIndex = 0;
				m_CurrentIndex = (int)m_Subset.Starts[0];
				return ( true );
			}
			else if( m_CurrentIndex + 1 > (int)m_Subset.Ends[m_IntervalIndex] )
			{
				if( m_IntervalIndex + 1 > m_Subset.Starts.Count - 1 )
				{
					return ( false );
				}
				m_IntervalIndex++;
				m_CurrentIndex = (int)m_Subset.Starts[m_IntervalIndex];
				return ( true );
			}
			else
			{
				m_CurrentIndex++;
				return ( true );
			}
		}

		public void Reset()
		{
			// Current returns -1 until the first successful MoveNext.
			m_CurrentIndex = -1;
			m_IntervalIndex = -1;
		}
		private DataSeriesSubset m_Subset;
		private int m_CurrentIndex;
		private int m_IntervalIndex;
	}
}
