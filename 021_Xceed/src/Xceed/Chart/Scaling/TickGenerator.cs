using System;

using Xceed.Chart.Utilities;
using System.ComponentModel;
using System.Runtime.InteropServices;

namespace Xceed.Chart.Scaling
{
	[EditorBrowsable(EditorBrowsableState.Never)]
	[ClassInterface(ClassInterfaceType.AutoDual)]
	internal class TickGenerator
	{
		private TypedArrayList m_arlMainScaleTicks;
		private TypedArrayList m_arlSecondaryScaleTicks;
		private TypedArrayList m_arlResultAxisTicks;
		private double m_dblReferenceValue;
		private double m_dblAlternateStart;
		private bool m_fIsValueModeAxisScale;
		private TypedArrayList m_arlExponents;
		private bool m_fCompleteExtent;
		private bool m_fIsIntegralScaleType;
		private int m_nNextExponentIndex;
		private double m_dblTickPosition;
		private double m_dblPreviousTickPosition;
		private double m_dblTickSpacing;
		private bool m_fHasOutOfRangeTicks;
		private double m_dblRangeMin;
		private double m_dblRangeMax;
		private double m_dblRealRangeMin;
		private double m_dblRealRangeMax;

		public TickGenerator()
		{
			m_arlMainScaleTicks = new TypedArrayList( typeof(double) );
			m_arlSecondaryScaleTicks = new TypedArrayList( typeof(double) );
			m_arlResultAxisTicks = null;
			m_fIsValueModeAxisScale = false;
			m_dblReferenceValue = 0;
			m_arlExponents = new TypedArrayList( typeof( double ));
			m_nNextExponentIndex = 0;
			m_dblTickPosition = 0;
			m_dblPreviousTickPosition = 0;
			m_dblTickSpacing = 0;
			m_dblRangeMin = 0;
			m_dblRangeMax = 0;
			m_fCompleteExtent = true;
			m_fIsIntegralScaleType = true;
		}


		internal void SetRange( double dblRangeMin, double dblRangeMax )
		{
			m_dblRangeMin = dblRangeMin;
		    m_dblRealRangeMin = m_dblRangeMin;
			m_dblRangeMax = dblRangeMax;
			m_dblRealRangeMax = m_dblRangeMax;
		}

		/// <summary>
		/// Sets whether the range is extended to the nearest ticks outside it
		/// </summary>
		/// <param name="fCompleteExtent">True to add a tick below the range minimum
		/// when the minimum does not fall on a tick</param>
		/// <param name="fIsIntegralScaleType">True to add a tick above the range maximum
		/// when the maximum does not fall on a tick</param>
		internal void SetInclusion( 
			bool fCompleteExtent,
			bool fIsIntegralScaleType )
		{
			m_fCompleteExtent = fCompleteExtent;
			m_fIsIntegralScaleType = fIsIntegralScaleType;
		}

		/// <summary>
		/// Sets the steps between successive ticks.
		/// </summary>
		internal void SetSteps( TypedArrayList aoColl )
		{
			// Stored as a copy, so later changes to the caller's list do not alter the steps used
			// here.
			m_arlExponents = (TypedArrayList) aoColl.Clone();
		}
		/// <summary>
		/// Sets a single step between successive ticks.
		/// </summary>
		internal void SetSingleStep( double v )
		{
			m_arlExponents.Clear();
			m_arlExponents.Add( v );
		}

		/// <summary>
		/// Sets whether the ticks start from the given value instead of the range minimum
		/// </summary>
		internal void SetAlternateStart( 
			bool useAlternateStart,
			double alternateStart )
		{
			// When false the alternate start is ignored and ticks are aligned to the range
			// minimum.
			m_fIsValueModeAxisScale = useAlternateStart;
			m_dblAlternateStart = alternateStart;
		}

		/// <summary>
		/// Stores the array list that receives the resulting ticks
		/// </summary>
		internal void SetTickBuffer( TypedArrayList aoColl )
		{
			// The caller's list is kept by reference and cleared on every Calculate, so results
			// must be copied out before the next call.
			m_arlResultAxisTicks = aoColl;
		}

		/// <summary>
		/// Performs the calculation of the Axis Ticks, based on min and max settings, 
		/// extending the range where requested.
		/// </summary>
		internal void Calculate()
		{
			int i = 0;

			// Reset on each run; SetRange must be called again to reset the extended range, which
			// the passes below may widen.
			m_arlResultAxisTicks.Clear();
			m_fHasOutOfRangeTicks = false;
			if ( m_arlExponents.Count == 0 ) 
			{
				return;
			}
			//calculate the step size of ticks
			m_dblTickSpacing = 0;
			for ( i = 0; i < m_arlExponents.Count; i++ )
			{
				m_dblTickSpacing += CommonFunctions.ToDouble( m_arlExponents[ i ] );
			}
			// A zero total step could never advance, so no ticks are produced; the result list has
			// already been cleared.
			if ( m_dblTickSpacing == 0 ) 
			{
				return;
			}

			// Ticks are aligned to this value; for example a reference of 5, step 10 and range 0
			// to 30 gives 35, 25, 15, 5, -5 downward and upward passes merged into -5, 5, 15, 25,
			// 35.
			m_dblReferenceValue = m_fIsValueModeAxisScale ? m_dblAlternateStart : m_dblRangeMin;
			CalculateMainAxisScaleTicks();
			CalculateSecondaryAxisScaleTicks();
			//put them in one list available for everyone to use
			for ( i = m_arlSecondaryScaleTicks.Count - 1; i >= 0; i-- )
			{
				m_arlResultAxisTicks.Add( CommonFunctions.ToDouble( m_arlSecondaryScaleTicks[ i ] ) );
			}
			for ( i = 0; i < m_arlMainScaleTicks.Count; i++ )
			{
				m_arlResultAxisTicks.Add( CommonFunctions.ToDouble( m_arlMainScaleTicks[ i ] ) );
			}
		}

		internal void GetRange( ref double dblMin, ref double dblMax )
		{
			dblMin = m_dblRealRangeMin;
			dblMax = m_dblRealRangeMax;
		}

		internal void RaiseToPower( double dblBase )
		{
			for ( int i = 0; i < m_arlResultAxisTicks.Count; i++ )
			{
				// Used when ticks were computed on exponents; for example base 10 turns 0, 1, 2
				// into 1, 10, 100.
				m_arlResultAxisTicks[ i ] = Math.Pow( 
					dblBase, 
					CommonFunctions.ToDouble( m_arlResultAxisTicks[ i ] ) );
			}
		}

		#region Functions to calculate the axis scale ticks
		/// <summary>
		/// Calculates the ticks from the reference value upwards
		/// </summary>
		private void CalculateMainAxisScaleTicks()
		{		
			m_arlMainScaleTicks.Clear();
			if ( m_dblReferenceValue > m_dblRangeMax )
			{
				return;
			}
			if ( m_dblRangeMin > m_dblReferenceValue )
			{
				//get the first value >= m_dblRangeMin that is placed on the suite
				//of numbers (given by the m_dblReferenceValue and the step size)
				double dblStart = Math.Floor( 
					( m_dblRangeMin - m_dblReferenceValue ) / m_dblTickSpacing );

				InitTickPosition( m_dblReferenceValue + ( dblStart * m_dblTickSpacing ) );
				while ( m_dblTickPosition < m_dblRangeMin )
				{
					NextTick( +1 );
				}

				if ( m_dblTickPosition == m_dblRangeMin )
				{
					m_arlMainScaleTicks.Add( m_dblTickPosition );
					NextTick( +1 );
				}
				else if ( this.m_fCompleteExtent )
				{
					//extend the range, adding a tick before the minimum
					m_arlMainScaleTicks.Add( m_dblPreviousTickPosition );
					m_dblRealRangeMin = m_dblPreviousTickPosition;
				}
			}
			else
			{
				InitTickPosition( m_dblReferenceValue );
				// Tells the downward pass that the reference tick itself is already added here, so
				// it must not be added twice.
				m_fHasOutOfRangeTicks = true;
			}

			while ( m_dblTickPosition < m_dblRangeMax ) 
			{
				m_arlMainScaleTicks.Add( m_dblTickPosition );
				NextTick( +1 );
			}

			if( m_dblTickPosition == m_dblRangeMax )
			{
				m_arlMainScaleTicks.Add( m_dblTickPosition );
			}
			else if ( this.m_fIsIntegralScaleType )
			{
				//extend the range, adding a tick after the maximum
				m_arlMainScaleTicks.Add( m_dblTickPosition );
				m_dblRealRangeMax = m_dblTickPosition;
			}
		}

		/// <summary>
		/// Calculates the ticks from the reference value downwards
		/// </summary>
		private void CalculateSecondaryAxisScaleTicks()
		{			
			m_arlSecondaryScaleTicks.Clear();
			// With the reference at or below the minimum, the upward pass has already covered the
			// whole range.
			if ( m_dblReferenceValue <= m_dblRangeMin )
			{
				return;
			}

			if ( m_dblRangeMax < m_dblReferenceValue )
			{
				//get the first value <= m_dblRangeMax that is placed on the suite
				//of numbers (given by the m_dblReferenceValue and the step size)
				double dblStart = Math.Floor( 
					( m_dblReferenceValue - m_dblRangeMax ) / m_dblTickSpacing );

				InitTickPosition( m_dblReferenceValue - ( dblStart * m_dblTickSpacing ) );
				while ( m_dblTickPosition > m_dblRangeMax )
				{
					NextTick( -1 );
				}

				if ( m_dblTickPosition == m_dblRangeMax )
				{
					m_arlSecondaryScaleTicks.Add( m_dblTickPosition );
					NextTick( -1 );
				}
				else if ( this.m_fIsIntegralScaleType )
				{
					//extend the range, adding a tick after the maximum
					m_arlSecondaryScaleTicks.Add( m_dblPreviousTickPosition );
					m_dblRealRangeMax = m_dblPreviousTickPosition;
				}
			}
			else
			{
				InitTickPosition( m_dblReferenceValue );
				if ( m_fHasOutOfRangeTicks )
				{
					// Skips the reference tick, which the upward pass already added.
					NextTick( -1 );
				}
			}

			while ( m_dblTickPosition > m_dblRangeMin ) 
			{
				m_arlSecondaryScaleTicks.Add( m_dblTickPosition );
				NextTick( -1 );
			}

			if( m_dblTickPosition == m_dblRangeMin )
			{
				m_arlSecondaryScaleTicks.Add( m_dblTickPosition );
			}
			else if ( this.m_fCompleteExtent )
			{
				//extend the range, adding a tick before the minimum
				m_arlSecondaryScaleTicks.Add( m_dblTickPosition );
				m_dblRealRangeMin = m_dblTickPosition;
			}
		}

		private void InitTickPosition( double starting_point )
		{
			m_dblPreviousTickPosition = starting_point;
			m_dblTickPosition = starting_point;
			m_nNextExponentIndex = 0;
		}

		private void NextTick( int dir )
		{
			m_dblPreviousTickPosition = m_dblTickPosition;

			double i = 1;
			// If a step is too small to change m_dblTickPosition at this magnitude, the step is multiplied by
			// 2, 3 and so on up to 100 so the loop still progresses.
			while ( m_dblPreviousTickPosition == m_dblTickPosition && i <= 100 )
			{
				m_dblTickPosition += dir * CommonFunctions.ToDouble( m_arlExponents[ m_nNextExponentIndex ] ) * i;
				i++;
			}
			if ( m_dblPreviousTickPosition == m_dblTickPosition )
			{
				// If even 100 times the step cannot move m_dblTickPosition, it jumps to the range end so the
				// calling loops stop.
				m_dblTickPosition = dir > 0 ? m_dblRangeMax : m_dblRangeMin;
			}

			m_nNextExponentIndex ++;
			// Steps are used in turn and wrap round, so a list like 1, 2 gives gaps 1, 2, 1, 2.
			if ( m_nNextExponentIndex >= m_arlExponents.Count )
			{
				m_nNextExponentIndex = 0;
			}
		}
		#endregion
	}
}
