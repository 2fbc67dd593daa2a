/*
 * Computes value ranges for a group of series according to AggregateMode. MinMax takes the
 * per-series extremes. Stacked scans every index and sums the positive or negative parts across
 * the group. Stacked100 returns the fixed range 0 to 1. SeriesIndexes lists positions in
 * SeriesCollection, and its order is the stacking order used by GetPreviousSeries and the
 * stopPoint methods. SeriesCollection must be assigned before any query, and each referenced entry
 * must cast to Series.
 */
using System;

using Xceed.Chart.Utilities;


namespace SeriesAggregation
{
	[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
	[System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.AutoDual)]
	internal class SeriesGroupCalculator : ICloneable
	{
		/// <summary>
		/// Holds ints that index into SeriesCollection; the position within this list, not the
		/// collection index, is what GetPreviousSeries and stopPoint count.
		/// </summary>
		internal TypedArrayList SeriesIndexes;
		internal zvdin0New6MdWS3g63.StackMode AggregateMode;
		internal Xceed.Chart.Core.SeriesCollection SeriesCollection;

		public SeriesGroupCalculator():base()
		{
			AggregateMode = zvdin0New6MdWS3g63.StackMode.MinMax;
			SeriesIndexes = new TypedArrayList( typeof( int ) );
		}

		public object Clone()
		{
			Xceed.Chart.Utilities.ReflectorReplicator replicator = new Xceed.Chart.Utilities.ReflectorReplicator();
			// Copying is delegated entirely to ReflectorReplicator.
			return (SeriesGroupCalculator)replicator.Replicate( this );
		}


		internal void AddSeriesIndex( int seriesIndex )
		{
			this.SeriesIndexes.Add( seriesIndex );
		}

		internal Xceed.Chart.Core.SeriesBase GetPreviousSeries( int seriesIndex )
		{
			// The argument is a position in SeriesIndexes: with SeriesIndexes {3, 5, 7}, passing 2
			// returns SeriesCollection[5], and passing 0 returns null because nothing precedes the
			// first series.
			if( seriesIndex == 0 )
			{
				return null;
			}
			else
			{
				return (Xceed.Chart.Core.SeriesBase)this.SeriesCollection[ (int)this.SeriesIndexes[ seriesIndex -1 ] ];
			}
		}

		internal int GetMaxValueCount()
		{
			// Returns the longest Values.Count in the group, or 0 for an empty group; the stacked
			// scans use it as their index bound.
			int longestCount = 0, currentCount;

			for( int i = 0; i < this.SeriesIndexes.Count; i++ )
			{
				Xceed.Chart.Core.Series currentSeries = ( Xceed.Chart.Core.Series )this.SeriesCollection[ ( int )this.SeriesIndexes[ i ] ];
				currentCount = currentSeries.Values.Count;
				if( currentCount > longestCount )
				{
					longestCount = currentCount;
				}
			}

			return longestCount;
		}

		internal object GetMinimumValue() // Min
		{
			object minValue = DBNull.Value, iterateValue;
			bool noValue = true;

			switch( AggregateMode )
			{
				// Takes the smallest non-DBNull Ve9fucecJU result across the series; it stays
				// DBNull if every result is DBNull or the group is empty.
				case zvdin0New6MdWS3g63.StackMode.MinMax: // MINMAX
					for( int i = 0; i < this.SeriesIndexes.Count; i++ )
					{
						Xceed.Chart.Core.Series currentSeries = ( Xceed.Chart.Core.Series )this.SeriesCollection[ ( int )this.SeriesIndexes[ i ] ];
						iterateValue = currentSeries.Values.Ve9fucecJU();

						if( iterateValue != DBNull.Value )
						{
							if( noValue )
							{
								minValue = iterateValue;
								noValue = false;
							}
							else
							{
								if( Xceed.Chart.Utilities.CommonFunctions.ToDouble( iterateValue ) < Xceed.Chart.Utilities.CommonFunctions.ToDouble( minValue ) )
								{
									minValue = iterateValue;
								}
							}
						}
					}
					break;

				case zvdin0New6MdWS3g63.StackMode.Stacked: // STACK
					// The minimum of the negative-part sums over all indexes: series {-2, 3} and
					// {-1, -4} give -3 and -4, so -4; with no values at all it stays DBNull.
					int safetyLength = GetMaxValueCount();
					int j;

					for( j = 0; j < safetyLength; j++ )
					{
						iterateValue = GetSignedTotal( j, false );
						if( iterateValue != DBNull.Value )
						{
							minValue = iterateValue;
							break;
						}
					}

					for( int k = j + 1; k < safetyLength; k++ ) // don't try to find min if there are no numbers
					{
						iterateValue = GetSignedTotal( k, false );

						if( iterateValue != DBNull.Value )
						{
							if( Xceed.Chart.Utilities.CommonFunctions.ToDouble( minValue ) > Xceed.Chart.Utilities.CommonFunctions.ToDouble( iterateValue ) )
							{
								minValue = iterateValue;
							}
						}
					}
					break;

				case zvdin0New6MdWS3g63.StackMode.Stacked100: // STACK100
					minValue = 0;
					break;
			}
			return minValue;
		}

		internal object GetMaximumValue() // Max
		{
			object maxValue = DBNull.Value, iterateValue;
			bool noValue = true;

			switch( AggregateMode )
			{
				case zvdin0New6MdWS3g63.StackMode.MinMax: // MINMAX
					// Mirrors the MinMax minimum, using PmWfeoX1My and keeping the largest result.
					for( int i = 0; i < this.SeriesIndexes.Count; i++ )
					{
						Xceed.Chart.Core.Series currentSeries = ( Xceed.Chart.Core.Series )this.SeriesCollection[ ( int )this.SeriesIndexes[ i ] ];
						iterateValue = currentSeries.Values.PmWfeoX1My();

						if( iterateValue != DBNull.Value )
						{
							if( noValue )
							{
								maxValue = iterateValue;
								noValue = false;
							}
							else
							{
								if( Xceed.Chart.Utilities.CommonFunctions.ToDouble( iterateValue ) > Xceed.Chart.Utilities.CommonFunctions.ToDouble( maxValue ) )
								{
									maxValue = iterateValue;
								}
							}
						}
					}
					break;

				case zvdin0New6MdWS3g63.StackMode.Stacked: // STACK
					// The maximum of the positive-part sums: series {-2, 3} and {-1, -4} give 0
					// and 3, so 3.
					int safetyLength = GetMaxValueCount();
					int j;

					for( j = 0; j < safetyLength; j++ )
					{
						iterateValue = GetSignedTotal( j, true );
						if( iterateValue != DBNull.Value )
						{
							maxValue = iterateValue;
							break;
						}
					}

					for( int k = j + 1; k < safetyLength; k++ ) // don't try to find max if there are no numbers
					{
						iterateValue = GetSignedTotal( k, true );

						if( iterateValue != DBNull.Value )
						{
							if( Xceed.Chart.Utilities.CommonFunctions.ToDouble( maxValue ) < Xceed.Chart.Utilities.CommonFunctions.ToDouble( iterateValue ) )
							{
								maxValue = iterateValue;
							}
						}
					}
					break;

				case zvdin0New6MdWS3g63.StackMode.Stacked100: // STACK100
					maxValue = 1;
					break;
			}
			return maxValue;
		}

		internal object GetFirstValue() // Min Possible
		{
			object toReturn = DBNull.Value;
			switch( AggregateMode )
			{
				case zvdin0New6MdWS3g63.StackMode.MinMax:
					// MinMax reads only the first series in the group; both stacked modes start at
					// 0.
					Xceed.Chart.Core.Series series = (Xceed.Chart.Core.Series)SeriesCollection[ (int)SeriesIndexes[ 0 ] ];
					toReturn = series.Values.Ve9fucecJU();
					break;

				case zvdin0New6MdWS3g63.StackMode.Stacked:
				case zvdin0New6MdWS3g63.StackMode.Stacked100:
					toReturn = 0;
					break;
			}
			return toReturn;
		}

		internal object GetLargestAbsoluteTotal() // Max Possible
		{
			object value, toReturn = DBNull.Value;

			switch( AggregateMode )
			{
				case zvdin0New6MdWS3g63.StackMode.MinMax:
					// As in GetFirstValue, MinMax looks only at the first series in the group.
					Xceed.Chart.Core.Series series = (Xceed.Chart.Core.Series)SeriesCollection[ (int)SeriesIndexes[ 0 ] ];
					toReturn = series.Values.PmWfeoX1My();
					break;

				case zvdin0New6MdWS3g63.StackMode.Stacked:
					// Takes the largest absolute total over all indexes: series {-2, 3} and {-1,
					// -4} give 3 and 7, so 7.
					int safetyLength = GetMaxValueCount();
					int i;

					for( i = 0; i < safetyLength; i++ ) // want to find the max first
					{
						value = GetAbsoluteTotal( i );
						if( value != DBNull.Value )
						{
							toReturn = value;
							break;
						}
					}

					for( int j = i + 1; j < safetyLength; j++ ) // don't try to find max if there are no numbers
					{
						value = GetAbsoluteTotal( j );

						if( value != DBNull.Value )
						{
							if( Xceed.Chart.Utilities.CommonFunctions.ToDouble( toReturn ) < Xceed.Chart.Utilities.CommonFunctions.ToDouble( value ) )
							{
								toReturn = value;
							}
						}
					}
					break;

				case zvdin0New6MdWS3g63.StackMode.Stacked100:
					toReturn = 1;
					break;
			}
			return toReturn;
		}

		internal object GetSignedTotal( int index, bool positivePart )
		{
			Xceed.Chart.Core.SeriesCollection seriesCollection = this.SeriesCollection;
			Xceed.Chart.Core.Series series;
			object value = DBNull.Value;
			double valueD = 0d;

			// Series shorter than index and DBNull values are skipped; zero counts in neither
			// part.
			for( int i = 0; i < this.SeriesIndexes.Count; i++ )
			{
				series = ( Xceed.Chart.Core.Series )seriesCollection[ ( int )this.SeriesIndexes[ i ] ];

				if( index < series.Values.Count )
				{
					value = series.Values.GetValueForIndex( index );

					if( value != DBNull.Value )
					{
						if( positivePart )
						{
							if( Xceed.Chart.Utilities.CommonFunctions.ToDouble( value ) > 0 )
							{
								valueD += Xceed.Chart.Utilities.CommonFunctions.ToDouble( value );
							}
						}
						else
						{
							if( Xceed.Chart.Utilities.CommonFunctions.ToDouble( value ) < 0 )
							{
								valueD += Xceed.Chart.Utilities.CommonFunctions.ToDouble( value );
							}
						}
					}
				}
			}
			// The sum is returned boxed as a double, so a slot with no matching values yields 0,
			// not DBNull.
			return valueD;
		}

		internal double GetAbsoluteTotal( int index )
		{
			Xceed.Chart.Core.SeriesCollection seriesCollection = this.SeriesCollection;
			Xceed.Chart.Core.Series currentSeries;
			object value = DBNull.Value;
			double count = 0;

			for( int i = 0; i < this.SeriesIndexes.Count; i++ )
			{
				currentSeries = ( Xceed.Chart.Core.Series )seriesCollection[ ( int )this.SeriesIndexes[ i ] ];

				if( index < currentSeries.Values.Count )
				{
					value = currentSeries.Values.GetValueForIndex( index );

					if( value != DBNull.Value )
					{
						// Every sign adds its magnitude, so {-2, -1} at one index gives 3.
						count += Math.Abs( Xceed.Chart.Utilities.CommonFunctions.ToDouble( value ) );
					}
				}
			}

			return count;
		}

		internal void GetPositiveAndNegativeTotals( int idx, ref double positive, ref double negative )
		{
			// A DBNull result is mapped to 0 for both parts.
			object tempValue = this.GetSignedTotal( idx, true );

			if( tempValue == DBNull.Value )
			{
				positive = 0d;
			}
			else
			{
				positive = Xceed.Chart.Utilities.CommonFunctions.ToDouble( tempValue );
			}

			tempValue = this.GetSignedTotal( idx, false );

			if( tempValue == DBNull.Value )
			{
				negative = 0d;
			}
			else
			{
				negative = Xceed.Chart.Utilities.CommonFunctions.ToDouble( tempValue );
			}
		}

		internal void SumPositiveAndNegative( int index, int stopPoint, ref double maxValue, ref double minValue )
		{
			Xceed.Chart.Core.SeriesCollection seriesCollection = this.SeriesCollection;
			Xceed.Chart.Core.Series currentSeries;

			// Both outputs are reset, and only the first stopPoint series in group order are
			// summed; values above zero go to maxValue and all others, including zero, go to
			// minValue.
			maxValue = 0d;
			minValue = 0d;
			double temp;
			object value;

			// For values {2, -1, 5} at index and stopPoint 2, maxValue is 2 and minValue is -1.
			for( int i = 0; i < stopPoint; i++ )
			{
				currentSeries = ( Xceed.Chart.Core.Series )seriesCollection[ ( int )this.SeriesIndexes[ i ] ];

				if( index < currentSeries.Values.Count )
				{
					value = currentSeries.Values.GetValueForIndex( index );

					if( value != DBNull.Value )
					{
						temp = Xceed.Chart.Utilities.CommonFunctions.ToDouble( value );
						if( temp > 0d )
						{
							maxValue += temp;
						}
						else
						{
							minValue += temp;
						}
					}
				}
			}
		}

		internal double GetAbsoluteTotalUpTo( int index, int stopPoint )
		{
			Xceed.Chart.Core.SeriesCollection seriesCollection = this.SeriesCollection;
			Xceed.Chart.Core.Series currentSeries;
			double count = 0;
			object value;

			// Same walk as SumPositiveAndNegative but adds magnitudes: values {2, -1, 5} with
			// stopPoint 2 give 3.
			for( int i = 0; i < stopPoint; i++ )
			{
				currentSeries = ( Xceed.Chart.Core.Series )seriesCollection[ ( int )this.SeriesIndexes[ i ] ];

				if( index < currentSeries.Values.Count )
				{
					value = currentSeries.Values.GetValueForIndex( index );
					if( value != DBNull.Value )
					{
						count += Math.Abs( Xceed.Chart.Utilities.CommonFunctions.ToDouble( value ) );
					}
				}
			}
			return count;
		}
	}
}
