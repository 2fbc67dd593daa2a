/*
 * Fills an output list with points that split each gap between consecutive source values into
 * equal parts, either linearly or evenly in logarithmic space. The caller must set the source
 * list, the output list and the count before subdividing. Both lists are held by reference, so the
 * supplied output list is cleared and filled in place. Points are emitted gap by gap in source
 * order and exclude the source values themselves.
 */
using System;

using Xceed.Chart.Utilities;
using System.ComponentModel;
using System.Runtime.InteropServices;

namespace Xceed.Chart.Ticks
{
	[EditorBrowsable(EditorBrowsableState.Never)]
	[ClassInterface(ClassInterfaceType.AutoDual)]
	internal class TickSubdivider
	{
		private TypedArrayList m_IntervalPointsArl;
		private TypedArrayList m_OriginalReferencePointsArl;
		private int m_IntervalPointsCount;

		/// <summary>
		/// Constructor
		/// </summary>
		public TickSubdivider()
		{
		}

		public void SetSourceValues( TypedArrayList aoArl )
		{
			m_OriginalReferencePointsArl = aoArl;
		}

		public void SetOutputBuffer( TypedArrayList aoArl )
		{
			m_IntervalPointsArl = aoArl;
		}

		public void SetSubdivisionCount( int aiPointsToInsert )
		{
			m_IntervalPointsCount = aiPointsToInsert;
		}

		public void SubdivideLinear()
		{
			// Clearing first means a zero count, or fewer than two source values, leaves the list
			// empty.
			m_IntervalPointsArl.Clear();
			//just empty if nothing to insert
			if ( m_IntervalPointsCount == 0 )
			{
				return;
			}

			double dblPa;
			double dblPb;
			double space;
			double spaceIntervals;

			for (int i = 1; i < m_OriginalReferencePointsArl.Count; i++)
			{
				dblPa = CommonFunctions.ToDouble(m_OriginalReferencePointsArl[i-1]);
				dblPb = CommonFunctions.ToDouble(m_OriginalReferencePointsArl[i]);
				space = dblPb - dblPa;
				// Dividing by count plus one yields count interior points; for example, 0 and 10
				// with count 4 give a spacing of 2 and the points 2, 4, 6, 8.
				spaceIntervals =  space / (m_IntervalPointsCount + 1);

				double dblPoint = dblPa + spaceIntervals;
				for (int j=0; j < m_IntervalPointsCount; j++)
				{
					m_IntervalPointsArl.Add(dblPoint);
					dblPoint+=spaceIntervals;
				}
			}
		}

		public void SubdivideLogarithmic( double adblbase )
		{
			m_IntervalPointsArl.Clear();
			//just empty if nothing to insert
			if (m_IntervalPointsCount == 0)
			{
				return;
			}

			double dblCurrent;
			double dblNext;
			double expInterval;
			double tmpExp;

			//Generate all log intervals...
			for ( int i = 1; i < m_OriginalReferencePointsArl.Count; i++ )
			{
				dblCurrent = CommonFunctions.ToDouble( m_OriginalReferencePointsArl[ i-1 ] );
				dblNext = CommonFunctions.ToDouble( m_OriginalReferencePointsArl[ i ] );
                
				// Both ends are turned into exponents, split evenly, and raised back; for example,
				// base 10 with 1 and 100 and count 1 gives exponents 0 and 2, an interval of 1,
				// and the point 10.
				dblCurrent = CommonFunctions.Logarithm( adblbase, dblCurrent );
				dblNext = CommonFunctions.Logarithm( adblbase, dblNext );
                
				expInterval = ( dblNext - dblCurrent ) / ( m_IntervalPointsCount + 1 );
				tmpExp = dblCurrent + expInterval;

				for ( int j = 0; j < m_IntervalPointsCount; j++ )
				{
					m_IntervalPointsArl.Add( (double)Math.Pow( adblbase, tmpExp ) );
					tmpExp += expInterval;
				}
			}
		}
	}
}
