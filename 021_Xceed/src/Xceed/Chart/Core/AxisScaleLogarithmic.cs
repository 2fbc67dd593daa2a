/*
 * Scales an axis in logarithm space. ConvertMinMax replaces a positive min and max by their
 * logarithms in LogBase and records in backpointersUpdated whether both ends were positive. Major
 * ticks are copied from the axis in Custom mode. The Pow modes step through exponents directly.
 * The Abs modes raise the range back to linear values, step there, and take logarithms of the
 * returned range. Minor ticks are either copied from the axis or computed by the tick bindings,
 * optionally as exponent ticks in the same base.
 */
using System;
using System.Drawing.Drawing2D;
using System.ComponentModel;
using System.Runtime.InteropServices;

using Xceed.Chart.GraphicsCore;
using Xceed.Chart.GraphicsGL;
using Xceed.Chart.Utilities;

namespace Xceed.Chart.Core
{
	/// <summary>
	/// The scale has the same structure as AxisScaleValue but the valid values are only positive.
	/// </summary>
/// <summary>
/// L'échelle a la même structure que AxisScaleValue mais les valeurs
/// valides sont seulement positives.
/// </summary>
	[Serializable]
	[TypeConverter(typeof(System.ComponentModel.ExpandableObjectConverter))]
	[ClassInterface(ClassInterfaceType.AutoDual)]
	public class AxisScaleLogarithmic: AxisScaleValue
	{
		#region Variables

		internal MajorTickModeLogarithmic TickMode; 
		/// <summary>
		/// Checked only in the LogarithmBase setter; writing the field directly skips that check.
		/// </summary>
		internal double LogBase;
		internal double CustomStepSize;
		internal bool ExponentMinor;

		/// <summary>
		/// IsDirtyFlag and IsReady are not serialized and start as false.
		/// </summary>
		[NonSerialized]
		internal bool IsDirtyFlag;
		[NonSerialized]
		internal bool IsReady;

		#endregion

		#region Constructor

		[EditorBrowsable( EditorBrowsableState.Never )]
		public AxisScaleLogarithmic()
		{
			this.CustomStepSize = 1;
			this.ExponentMinor = false;
			this.TickMode = MajorTickModeLogarithmic.PowAutoStep;
			this.LogBase = 10.0;
			this.IsDirtyFlag = false;
			this.IsReady = false;
		}

		#endregion

		#region Properties

		[Description( "Controls the mode in which the major ticks are generated" )]
		[DefaultValue( MajorTickModeLogarithmic.PowAutoStep )]
		[Category( "Ticks" )]
		public MajorTickModeLogarithmic MajorTickMode
		{
			get
			{
				return this.TickMode;
			}
			set
			{
				this.TickMode = value;
			}
		}

		[Description( "Specifies the logarithm base" )]
		[DefaultValue( 10.0 )]
		[Category( "Ticks" )]
		public double LogarithmBase
		{
			get
			{
				return this.LogBase;
			}
			set
			{
				// A logarithm needs a positive base other than 1; with base 1 every logarithm
				// divides by log 1 = 0.
				if( value <= 0.0 )
					throw new Exception( "Log base must be positive." );

				if( value == 1.0 )
					throw new Exception( "Log base cannot be 1.0." );
								
				this.LogBase = value;
			}
		}

		[DefaultValue( 1.0 )]
		[Description( "Specifies the major ticks step when the major tick mode is set to ExponentCustomStep or FixedCustomStep." )]
		[Category( "Ticks" )]
		public double CustomStep
		{
			get
			{
				return this.CustomStepSize;
			}
			set
			{
				this.CustomStepSize = value;
			}
		}

		[Description( "Specifies whether the minor ticks are generated exponentially." )]
		[DefaultValue(false)]
		[Category( "Ticks" )]
		public bool ExponentMinorTicks
		{
			get
			{
				return this.ExponentMinor;
			}
			set
			{
				this.ExponentMinor = value;
			}
		}
		#endregion

		#region Overrides

		// General
		internal override void ConvertMinMax()
		{
			// Nothing is converted unless both ends are positive; otherwise the range stays in
			// linear units and the flag stays false.
			this.backpointersUpdated = ( this.minValue > 0.0 ) && ( this.maxValue > 0.0 );

			if( this.backpointersUpdated == false )
				return;

			// Custom major ticks widen the range
			if( this.TickMode == MajorTickModeLogarithmic.Custom )
				this.InflateMinMaxWithMajorTicks();

			// Inflating can modify Min and Max so always check for validity!
			this.backpointersUpdated = ( this.minValue > 0.0 ) && ( this.maxValue > 0.0 );

			if( this.backpointersUpdated == false )
				return;

			// With base 10, a range from 1 to 1000 becomes 0 to 3.
			this.minValue = CommonFunctions.Logarithm( this.LogBase, this.minValue );
			this.maxValue = CommonFunctions.Logarithm( this.LogBase, this.maxValue );
		}

		internal override void CalculateMajorTicks()
		{
			if( this.TickMode == MajorTickModeLogarithmic.Custom )
			{
				// The range was already widened to these ticks in ConvertMinMax, so it is left
				// alone here.
				this.majorTicks.Clear();
				this.majorTicks.AddRange( this.axis.MajorTickValues );
				return;
			}

			this.majorTickBinder.SetRoundToTicks( this.roundToTickMinEnabled, this.roundToTickMaxEnabled );

			switch( this.TickMode )
			{
				case MajorTickModeLogarithmic.PowAutoStep:
				{
					// Step chosen by the scale binder with GetTotal as the width, working in
					// exponent units.
					double dDistance = this.scaleBinder.CalculateStep( this.GetTotal(), this.maxTickCountSetting );

					this.majorTickBinder.SetRange( this.minValue, this.maxValue );
					this.majorTickBinder.SetStep( dDistance );
					this.majorTickBinder.SetOrigin( true, 0.0 );
					this.majorTickBinder.CalculateTicks();
					this.majorTickBinder.GetRange( ref this.minValue, ref this.maxValue );
					// The range is read back before the base is applied, so minValue/maxValue stay
					// in exponent units.
					this.majorTickBinder.ApplyLogarithmBase( this.LogBase );

					break;
				}
				case MajorTickModeLogarithmic.PowCustomStep:
				{
					this.majorTickBinder.SetRange( this.minValue, this.maxValue );
					this.majorTickBinder.SetStep( this.CustomStepSize );
					this.majorTickBinder.SetOrigin( true, 0.0 );
					this.majorTickBinder.CalculateTicks();
					this.majorTickBinder.GetRange( ref this.minValue, ref this.maxValue );
					this.majorTickBinder.ApplyLogarithmBase( this.LogBase );

					break;
				}
				case MajorTickModeLogarithmic.AbsAutoStep:
				{
					// With base 10 and exponents 0 to 2, the binder works on 1 to 100 and picks a
					// step for a width of 99. The range it returns is turned back into exponents.
					double	dMin = Math.Pow( this.LogBase, this.minValue );
					double	dMax = Math.Pow( this.LogBase, this.maxValue );
					double	dDistance = this.scaleBinder.CalculateStep( Math.Abs( dMax - dMin ), this.maxTickCountSetting );

					this.majorTickBinder.SetRange( dMin, dMax );
					this.majorTickBinder.SetStep( dDistance );
					this.majorTickBinder.SetOrigin( false, 0.0 );
					this.majorTickBinder.CalculateTicks();
					this.majorTickBinder.GetRange( ref dMin, ref dMax );
					this.minValue = CommonFunctions.Logarithm( this.LogBase, dMin );
					this.maxValue = CommonFunctions.Logarithm( this.LogBase, dMax );
					
					break;
				}
				case MajorTickModeLogarithmic.AbsCustomStep:
				{
					// Same as AbsAutoStep, but with CustomStepSize as a step in linear values.
					double dMin = Math.Pow( this.LogBase, this.minValue );
					double dMax = Math.Pow( this.LogBase, this.maxValue );

					this.majorTickBinder.SetRange( dMin, dMax );
					this.majorTickBinder.SetStep( this.CustomStepSize );
					this.majorTickBinder.SetOrigin( false, 0.0 );
					this.majorTickBinder.CalculateTicks();
					this.majorTickBinder.GetRange( ref dMin, ref dMax );
					this.minValue = CommonFunctions.Logarithm( this.LogBase, dMin );
					this.maxValue = CommonFunctions.Logarithm( this.LogBase, dMax );

					break;
				}
			}
		}

		internal override void CalculateMinorTicks()
		{
			// With automatic minor ticks off, the axis's MinorTickValues are copied and nothing is
			// computed.
			if( this.autoMinorTicksEnabled == false )
			{
				this.minorTicks.Clear();
				this.minorTicks.AddRange( this.axis.MinorTickValues );
				return;
			}

			this.tickBindings.SetTickCount( this.minorTickCountValue );

			if( this.ExponentMinor == true )
			{
				// Exponent minor ticks use the same LogBase as the major ticks.
				this.tickBindings.CalculateExponentTicks( this.LogBase );
				return;
			}

			this.tickBindings.CalculateTicks();
		}		
		#endregion
	}
}
