using System;
using System.ComponentModel;
using System.Runtime.InteropServices;
using Xceed.Chart.Core;
using Xceed.Chart.Utilities;

namespace BubbleChartAdapters
{
	/// <summary>
	/// Point adapter for bubble series. It adds a third dimension, size, to the scatter point. This
	/// size drives the bubble diameter, the vertical extent and the depth order.
	/// </summary>
	[EditorBrowsable( EditorBrowsableState.Never )]
	[ClassInterface( ClassInterfaceType.AutoDual )]
	internal class BubblePoint : SeriesRendering.ChartElementBase
	{
		[NonSerialized]
		protected BubbleSeries bubbleSeries;

		public BubblePoint()
		{
		}


		public override void UpdateBackpointers( IRebindableParent parent )
		{
			base.UpdateBackpointers( parent );
			// Cached so the overrides below can reach the bubble-specific members without casting
			// on every call.
			this.bubbleSeries = (BubbleSeries)this.ParentSeries;
		}


		public override void CalculateZDimCoordinates()
		{
			base.CalculateZDimCoordinates();

			// The Z position of the element complies with the order in which
			// the bubbles have to be stacked on the z-axis in case it has
			// the same size as the element's one.
			double dTargetSize = CommonFunctions.ToDouble( bubbleSeries.Sizes.GetValueForIndex( this.DataPointIndex ) );
			// Ranks this bubble among the non-null sizes. Smaller bubbles come first. Among equal
			// sizes, a lower index gets the higher rank.
			object obj;
			int nPreceding = 0;
			int nIdentical = 0, nIdenticalPreceding = 0;
			for( int i = 0; i < bubbleSeries.Sizes.Count; i ++ )
			{
				if( i == this.DataPointIndex )
					continue;

				obj = bubbleSeries.Sizes.GetValueForIndex( i );
				if( obj == System.DBNull.Value )
					continue;

				if( CommonFunctions.ToDouble( obj ) < dTargetSize )
					nPreceding ++;

				if( CommonFunctions.ToDouble( obj ) == dTargetSize )
				{
					nIdentical ++;

					if( i < this.DataPointIndex )
						nIdenticalPreceding ++;
				}
			}

			// Example: sizes [3,5,5,1] at index 2 gives 2 smaller + 1 identical - 1 identical
			// preceding = 2. Index 1 gets 2 + 1 - 0 = 3.
			int nElementPosition = (nPreceding + nIdentical) - nIdenticalPreceding;
			// The offset uses integer division and 0.5 per rank. With four sizes, rank 2 sits at
			// the centre and rank 3 at -0.5, so larger bubbles move to lower Z. Z is a single
			// plane, because ZMin equals ZMax.
			this.ZMin = this.ZMax = this.GetZCenter() + ((bubbleSeries.Sizes.Count / 2) - nElementPosition) * 0.5f;
		}


		public override void CalculateYDimCoordinates()
		{
			base.CalculateYDimCoordinates();

			// Extends the point's vertical bounds by the bubble radius, so the bounds cover the
			// whole bubble rather than only its centre.
			float fHalfSize = this.GetBubbleDiameter() / 2;
			// On an inverted axis, top and bottom swap direction, so the signs swap too.
			if( bubbleSeries.YAxis.RulerInstance.Inverted == true )
			{
				this.YTop -= fHalfSize;
				this.YBottom += fHalfSize;
			}
			else
			{
				this.YTop += fHalfSize;
				this.YBottom -= fHalfSize;
			}
		}


		public override void DetermineFillAppearance()
		{
			// The bubble fill effects get precedence on the series fill effect.
			if( this.bubbleSeries.AppearanceSettings.FillModeValue == FillEffectUsageMode.UseLegacyType )
				this.ActiveFillEffect = this.bubbleSeries.fillEffect;
			else
				base.DetermineFillAppearance();
		}


		public override void DetermineLineAppearance()
		{
			// The bubble line properties get precedence on the series line properties.
			if( this.bubbleSeries.AppearanceSettings.LineModeValue == LinePropertiesUsageMode.UseLegacyProperties )
				this.ActiveLineProperties = this.bubbleSeries.lineProperties;
			else
				base.DetermineLineAppearance();
		}
        #region Overrides

        /// <summary>
        /// A point with a null size has no diameter, so it cannot yield values even when the Y and
        /// X values are valid.
        /// </summary>
        internal override bool CanProduceValidValues()
		{
			if( !base.CanProduceValidValues() )
				return false;

			if( bubbleSeries.Sizes.GetValueForIndex( this.DataPointIndex ) == System.DBNull.Value )
				return false;

			return true;
		}


		internal override void CheckForEmptyDP()
		{
			// The X value counts only when the scatter series uses X values. Otherwise a null X
			// does not make the point empty.
			this.IsEmptyDataPoint = this.ValueData[this.DataPointIndex] == System.DBNull.Value ||
								bubbleSeries.Sizes[this.DataPointIndex] == System.DBNull.Value ||
								(this.ScatterSeries.useXValuesFlag && this.XValueData[this.DataPointIndex] == System.DBNull.Value);
		}

		
		#endregion

		
		/// <summary>
		/// Diameter in model units. It reads the scaling fields set by UpdateScaling, so that
		/// method must have run before this one in the current pass.
		/// </summary>
		public float GetBubbleDiameter()
		{
			// If all sizes are the same (or there are none), the largest bubble size is used.
			if( this.bubbleSeries.sizeScale == 0 )
				return this.bubbleSeries.largestSize;

			double dCurrentSize = CommonFunctions.ToDouble( this.bubbleSeries.sizes.GetValueForIndex( this.DataPointIndex ) );
			// Linear map from data size to diameter. Example: MinSize 2.5, MaxSize 12.5, sizes
			// 10..30 give a scale of 10/20 = 0.5. A size of 20 then maps to 2.5 + 10 * 0.5 = 7.5.
			double dMappedSize = this.bubbleSeries.smallestSize + (dCurrentSize - this.bubbleSeries.minDataSize) * this.bubbleSeries.sizeScale;

			return (float)( dMappedSize );
		}
	}
}
