/*
 * Lays out major and minor ticks for an axis whose values are OLE Automation dates, stored as
 * doubles counting days. Major ticks can be copied from the axis's own list or stepped by calendar
 * months. They can also go to the major tick binder with an automatic step, one fixed span, or a
 * list of spans, each converted to days. Month stepping works on DateTime values, so it copies
 * minValue/maxValue into MinDate/MaxDate first and writes the range back at the end. Minor ticks
 * are either copied from the axis or computed by the tick bindings.
 */
using System;
using System.ComponentModel;
using System.Runtime.InteropServices;
using Xceed.Chart.Utilities;

namespace Xceed.Chart.Core
{
	/// <summary>
	/// This class overrides its parent behavior to allow operating on dates and times.
	/// </summary>
/// <summary>
/// La classe AxisScaleDateTime surcharge son comportement ancêtre pour
/// permettre d'opérer sur des dates et heures.
/// </summary>
	[Serializable]
	[TypeConverter(typeof(System.ComponentModel.ExpandableObjectConverter))] 
	[ClassInterface(ClassInterfaceType.AutoDual)]
	public class AxisScaleDateTime: AxisScaleValue
	{
		#region Variables



		/// <summary>
		/// Months between ticks in Months mode; zero or a negative value makes
		/// CalculateMonthlyTicks clear the ticks and return.
		/// </summary>
		internal int m_iMonthsStep;
		/// <summary>
		/// Span used in CustomStep mode, turned into a count of days by CalculateStepInDays before
		/// it reaches the binder.
		/// </summary>
		internal TimeSpan CustomStepValue;
		/// <summary>
		/// Entries for IrregularSteps mode; each one is cast to TimeSpan when the ticks are
		/// computed.
		/// </summary>
		internal TypedArrayList CustomStepList;

		private MajorTickModeDateTime m_majorTickMode;

		/// <summary>
		/// MinDate and MaxDate are DateTime copies of minValue/maxValue, refilled by
		/// SyncDatesFromOle before each use and not serialized.
		/// </summary>
		[NonSerialized]
		internal DateTime MinDate;

		[NonSerialized]
		internal DateTime MaxDate;

		#endregion

		#region Constructor

		[EditorBrowsable( EditorBrowsableState.Never )]
		public AxisScaleDateTime()
		{
			// These defaults match the DefaultValue attributes: Auto mode, a one-month step, a
			// one-day span, and an irregular list holding a single day.
			this.m_majorTickMode = MajorTickModeDateTime.Auto;
			this.m_iMonthsStep = 1;
			this.CustomStepValue = TimeSpan.FromDays(1);
			this.CustomStepList = new TypedArrayList("System.TimeSpan", typeof(TimeSpan));
			this.CustomStepList.Add(TimeSpan.FromDays(1));
		}

		#endregion

		#region Methods

		/// <summary>
		/// Updates the backpointers within objects.
		/// </summary>
/// <summary>
/// Met à jour les pointeurs retours dans les objets.
/// </summary>
		public override void UpdateBackpointers( IRebindableParent parent )
		{
			base.UpdateBackpointers( parent );

			// Runs after the base rebinding, so the binder's origin setting is reapplied each time
			// back pointers are updated.
			this.majorTickBinder.SetOrigin( false, 0.0 );
		}

		#endregion

		#region Properties

		[Description( "Specifies the mode in which the major ticks are calculated" )]
		[Category( "Ticks" )]
		[DefaultValue( MajorTickModeDateTime.Auto )]
		public MajorTickModeDateTime MajorTickMode
		{
			get
			{
				return this.m_majorTickMode;
			}
			set
			{
				this.m_majorTickMode = value;
			}
		}

		[Description( "Specifies the time span step when the major tick mode is set to TimeSpan" )]
		[DefaultValue( typeof( TimeSpan ), "1.00:00:00" )]
		[Category( "Ticks" )]
		public TimeSpan CustomStep
		{
			get
			{
				return this.CustomStepValue;
			}
			set
			{
				this.CustomStepValue = value;
			}
		}

		[Category( "Ticks" )]
		[Description( "Specifies the time span steps when the major tick mode is set to TimeSpans" )]
		public TypedArrayList CustomSteps
		{
			get
			{
				return this.CustomStepList;
			}

			set
			{
				this.CustomStepList = value;
			}
		}

		[Description( "Specifies the months step when the major tick mode is set to Months" )]
		[DefaultValue(1)]
		[Category( "Ticks" )]
		public int MonthsStep
		{
			get
			{
				return this.m_iMonthsStep;
			}
			set
			{
				this.m_iMonthsStep = value;
			}
		}

		#endregion

		#region Overrides

		internal override void CalculateMajorTicks()
		{
			// Custom mode uses the axis's MajorTickValues as they are and widens the range to
			// contain them; the binder is not used.
			if ( this.m_majorTickMode == MajorTickModeDateTime.Custom )
			{
				this.majorTicks.Clear();
				this.majorTicks.AddRange( this.axis.MajorTickValues );
				this.InflateMinMaxWithMajorTicks();
				return;
			}

			// Months mode bypasses the binder, because a month has no fixed length in days.
			if ( this.m_majorTickMode == MajorTickModeDateTime.Months )
			{
				this.CalculateMonthlyTicks();
				return;
			}

			// The binder gets the rounding flags and the current range before a step is chosen.
			this.majorTickBinder.SetRoundToTicks( this.roundToTickMinEnabled, this.roundToTickMaxEnabled );
			this.majorTickBinder.SetRange( this.minValue, this.maxValue );

			switch( this.m_majorTickMode )
			{
				case MajorTickModeDateTime.Auto:
					// Step chosen by the scale binder from the absolute width of the range and the
					// maximum tick count.
					double dStep = this.scaleBinder.CalculateStep( Math.Abs( this.maxValue - this.minValue ), this.maxTickCountSetting );
					this.majorTickBinder.SetStep( dStep );
					break;

				case MajorTickModeDateTime.CustomStep:
					// A span of 12 hours gives a step of 0.5 days.
					double dCustomSteps = this.CalculateStepInDays( this.CustomStepValue );
					this.majorTickBinder.SetStep( dCustomSteps );
					break;

				case MajorTickModeDateTime.IrregularSteps:
					// Each span becomes days, so a list of 1 day and 7 days is passed as 1.0 and
					// 7.0.
					TypedArrayList stepsInDays = new TypedArrayList( "System.Double", typeof( Double ) );

					for( int i = 0; i < this.CustomStepList.Count; i++ )
					{
						stepsInDays.Add( this.CalculateStepInDays( (TimeSpan)this.CustomStepList[i] ) );
					}

					this.majorTickBinder.SetSteps( stepsInDays );

					break;
			}

			this.majorTickBinder.CalculateTicks();
			// Reads the binder's range back so any change it made to the ends is kept.
			this.majorTickBinder.GetRange( ref this.minValue, ref this.maxValue );
		}

		internal override void CalculateMinorTicks()
		{
			// With automatic minor ticks off, the axis's MinorTickValues are copied as they are.
			if( this.autoMinorTicksEnabled == false )
			{
				this.minorTicks.Clear();
				this.minorTicks.AddRange( this.axis.MinorTickValues );
			}
			else
			{
				this.tickBindings.SetTickCount( this.minorTickCountValue );
				this.tickBindings.CalculateTicks();
			}
		}

		internal void SyncDatesFromOle()
		{
			try
			{
				// FromOADate throws ArgumentException for a value outside the OLE date range; that
				// end then falls back to DateTime.MinValue.
				this.MinDate = DateTime.FromOADate( this.minValue );
			}
			catch( System.ArgumentException ) // Non-valid Date Time
			{
				this.MinDate = DateTime.MinValue;
			}

			try
			{
				this.MaxDate = DateTime.FromOADate( this.maxValue );
			}
			catch( System.ArgumentException ) // Non-valid Date Time
			{
				this.MaxDate = DateTime.MinValue;
			}
		}

		internal void SyncOleFromDates()
		{
			// Converts both ends back to OLE days; CalculateMonthlyTicks calls this after it may
			// have moved MaxDate.
			this.minValue = this.MinDate.ToOADate();
			this.maxValue = this.MaxDate.ToOADate();
		}

		internal void CalculateMonthlyTicks()
		{
			this.majorTicks.Clear();

			if(this.m_iMonthsStep <= 0)
				return;

			this.SyncDatesFromOle();
			DateTimeUtils current = new DateTimeUtils();
			current.m_dt = this.MinDate;
			// Decided once, from the start date, because AddMonths alone drifts: Jan 31 plus one
			// month is Feb 28, and Feb 28 plus one month is Mar 28. With the flag set, each step
			// is moved to the end of its month.
			bool bIsLastDayOfMonth = current.IsLastDayOfMonth();

			// Adds ticks strictly before MaxDate; if MinDate is not earlier than MaxDate, the loop
			// adds none.
			while( current.m_dt < this.MaxDate )
			{
				this.majorTicks.Add( CommonFunctions.ToDouble( current.m_dt.ToOADate() ) );
				current.m_dt = current.m_dt.AddMonths( this.m_iMonthsStep );

				// keeps the ticks on the last day of each month
				if( bIsLastDayOfMonth )
					current.m_dt = new DateTime( current.m_dt.Year, current.m_dt.Month, current.GetLastDayOfCurrentMonth(),
						current.m_dt.Hour, current.m_dt.Minute, current.m_dt.Second, current.m_dt.Millisecond );
			}

			// After the loop, current is the first step on or past MaxDate. For example, with Jan
			// 1 to Mar 15 and a step of 1, the ticks are Jan 1, Feb 1 and Mar 1, and current is
			// Apr 1. Apr 1 is added, and becomes the new maximum, only when rounding to the max
			// tick is on.
			if( current.m_dt == this.MaxDate || this.roundToTickMaxEnabled == true )
			{
				this.majorTicks.Add( CommonFunctions.ToDouble( current.m_dt.ToOADate() ) );
				this.MaxDate = current.m_dt;
			}

			this.SyncOleFromDates();
		}

		internal double CalculateStepInDays( TimeSpan span )
		{
			// Measures the span from the current time. A negative span is negated, so the result
			// is never below zero, and 36 hours gives 1.5.
			DateTime dtNow = DateTime.Now;

			if( span.Ticks > 0 )
			{
				DateTime dtNext = dtNow + span;
				return ( dtNext.ToOADate() - dtNow.ToOADate() );
			}
			else if( span.Ticks < 0 )
			{
				DateTime dtNext = dtNow + span.Negate();
				return ( dtNext.ToOADate() - dtNow.ToOADate() );
			}
			else
				return 0;
		}

		#endregion
	}
}
