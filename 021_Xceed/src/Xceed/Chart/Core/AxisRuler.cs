/*
 * Maps chart values to drawing coordinates along one axis and back, with optional paging that
 * shows one slice of the scale at a time. Persisted settings live in the ...Value fields behind
 * the designer properties, while the non-serialized fields hold layout results. UpdateBackpointers
 * binds the ruler to its Axis. UpdateCoordinates then turns the percent range into StartCoordinate
 * and EndCoordinate from the chart's size, and UpdateScaleParameters derives CoordinatePerValue
 * and ViewStartValue from the active scale and the paging settings. ValueToCoordinate and
 * CoordinateToValue read those results, so the steps must run in that order after any layout or
 * scale change.
 */
namespace Xceed.Chart.Core
{
   using System;

   using Xceed.Chart.Utilities;

   [Serializable]
   [System.Runtime.InteropServices.ClassInterface( System.Runtime.InteropServices.ClassInterfaceType.AutoDual )]
   public class AxisRuler : ICloneable, IRebindable
   {
      internal int StartPercentValue;
      internal int EndPercentValue;
      internal bool InvertedValue;
      internal RulerPagingMode PagingModeValue;
      internal int PageCountValue;
      internal double PageSizeValue;
      internal RulerCurrentPageMode CurrentPageModeValue;
      internal int CurrentPageIndexValue;
      internal double CurrentBeginValue;

      /// <summary>
      /// Runtime-only state: none of these fields survive serialization, so after deserialization
      /// they stay zero or null until UpdateBackpointers, UpdateCoordinates and
      /// UpdateScaleParameters run again.
      /// </summary>
      [System.NonSerialized]
      private Axis m_oAxis;
      [System.NonSerialized]
      internal IRebindableParent ParentReference;
      /// <summary>
      /// StartPercentValue and EndPercentValue, put in ascending order by UpdateCoordinates.
      /// </summary>
      [System.NonSerialized]
      internal int LowerPercent;
      [System.NonSerialized]
      internal int UpperPercent;
      /// <summary>
      /// Drawing-space ends of the ruler, set by UpdateCoordinates. Which of the two is larger is
      /// not fixed, and GetCoordinateLength and ClampCoordinate handle either order.
      /// </summary>
      [System.NonSerialized]
      internal float StartCoordinate;
      [System.NonSerialized]
      internal float EndCoordinate;
      [System.NonSerialized]
      internal double ScaleMinimum;
      [System.NonSerialized]
      internal double ScaleMaximum;
      [System.NonSerialized]
      internal double ScaleRange;
      /// <summary>
      /// Drawing units per scale unit, and the scale value drawn at the start of the span;
      /// UpdateScaleParameters sets both from the paging settings.
      /// </summary>
      [System.NonSerialized]
      internal double CoordinatePerValue;
      [System.NonSerialized]
      internal double ViewStartValue;

      [System.Runtime.CompilerServices.MethodImpl( System.Runtime.CompilerServices.MethodImplOptions.NoInlining )]
      [System.ComponentModel.EditorBrowsable( System.ComponentModel.EditorBrowsableState.Never )]
      public AxisRuler()
      {
         // Defaults: the ruler spans the whole axis and paging is off. If paging is turned on, a
         // page is a fifth of the scale or 10 units, depending on the mode. InvertedValue keeps
         // its default of false.
         StartCoordinate = 0.0f;
         EndCoordinate = 0.0f;

         LowerPercent = 0;
         UpperPercent = 100;

         StartPercentValue = 0;
         EndPercentValue = 100;

         PagingModeValue = RulerPagingMode.None;
         PageCountValue = 5;
         PageSizeValue = 10.0;

         CurrentPageModeValue = RulerCurrentPageMode.Index;
         CurrentPageIndexValue = 0;
         CurrentBeginValue = 0.0;

         this.CreateNonSerializedObjects();
      }

      [System.Runtime.CompilerServices.MethodImpl( System.Runtime.CompilerServices.MethodImplOptions.NoInlining )]
      [System.ComponentModel.EditorBrowsable( System.ComponentModel.EditorBrowsableState.Never )]
      public void UpdateBackpointers( IRebindableParent parent )
      {
         ParentReference = parent;
         // The parent is converted to the owning Axis here. The layout and mapping methods all
         // read m_oAxis, so they need this call first.
         m_oAxis = (Axis)ParentReference.ConvertTo( typeof( Axis ) );

         ReflectorReplicator oRr = new ReflectorReplicator();
         oRr.UpdateBackpointers( this, parent );
      }

      [System.Runtime.CompilerServices.MethodImpl( System.Runtime.CompilerServices.MethodImplOptions.NoInlining )]
      [System.ComponentModel.EditorBrowsable( System.ComponentModel.EditorBrowsableState.Never )]
      public void ClearBackpointers()
      {
         // Once both references are dropped, the layout and mapping methods fail on m_oAxis until
         // UpdateBackpointers runs again.
         ParentReference = null;
         m_oAxis = null;

         ReflectorReplicator oRr = new ReflectorReplicator();
         oRr.ClearBackpointers( this );
      }

      [System.Runtime.CompilerServices.MethodImpl( System.Runtime.CompilerServices.MethodImplOptions.NoInlining )]
      [System.ComponentModel.EditorBrowsable( System.ComponentModel.EditorBrowsableState.Never )]
      public void CreateNonSerializedObjects()
      {
         ReflectorReplicator oRr = new ReflectorReplicator();
         oRr.CreateNonSerializedObjects( this );
      }

      [System.Runtime.CompilerServices.MethodImpl( System.Runtime.CompilerServices.MethodImplOptions.NoInlining )]
      [System.ComponentModel.EditorBrowsable( System.ComponentModel.EditorBrowsableState.Never )]
      public virtual IRebindableParent GetParent()
      {
         return ( ParentReference );
      }

      [System.Runtime.CompilerServices.MethodImpl( System.Runtime.CompilerServices.MethodImplOptions.NoInlining )]
      [System.ComponentModel.EditorBrowsable( System.ComponentModel.EditorBrowsableState.Never )]
      public virtual void SetParent( IRebindableParent parent )
      {
         // Only ParentReference changes; m_oAxis keeps the previous axis until UpdateBackpointers
         // is called.
         ParentReference = parent;
      }

      [System.Runtime.CompilerServices.MethodImpl( System.Runtime.CompilerServices.MethodImplOptions.NoInlining )]
      public object Clone()
      {
         ReflectorReplicator oRr = new ReflectorReplicator();
         AxisRuler oClone = (AxisRuler)oRr.Replicate( this );
         // The copy is rebound to this ruler's parent, so it maps against the same axis. With no
         // parent set, ConvertTo is called on null and throws.
         oClone.UpdateBackpointers( ParentReference );

         return ( oClone );
      }

      [System.ComponentModel.DefaultValue( RulerPagingMode.None )]
      [System.ComponentModel.Category( "Paging" )]
      [System.ComponentModel.Description( "Controls the paging mode of the axis" )]
      public RulerPagingMode PagingMode
      {
         [System.Runtime.CompilerServices.MethodImpl( System.Runtime.CompilerServices.MethodImplOptions.NoInlining )]
         get
         {
            return ( PagingModeValue );
         }
         [System.Runtime.CompilerServices.MethodImpl( System.Runtime.CompilerServices.MethodImplOptions.NoInlining )]
         set
         {
            PagingModeValue = value;
         }
      }

      [System.ComponentModel.Category( "Paging" )]
      [System.ComponentModel.Description( "Specifies the number of axis pages when the PagingMode is set FixedPageCount" )]
      [System.ComponentModel.DefaultValue( 5 )]
      public int PageCount
      {
         [System.Runtime.CompilerServices.MethodImpl( System.Runtime.CompilerServices.MethodImplOptions.NoInlining )]
         get
         {
            return ( PageCountValue );
         }
         [System.Runtime.CompilerServices.MethodImpl( System.Runtime.CompilerServices.MethodImplOptions.NoInlining )]
         set
         {
            // Stored without validation. UpdateScaleParameters and ClampValueToPage divide by
            // PageCountValue, so zero yields an infinite or NaN page length.
            PageCountValue = value;
         }
      }

      [System.ComponentModel.Category( "Paging" )]
      [System.ComponentModel.DefaultValue( 10.0 )]
      [System.ComponentModel.Description( "Specifies the size of axis pages when the PagingMode is FixedPageSize" )]
      public double PageSize
      {
         [System.Runtime.CompilerServices.MethodImpl( System.Runtime.CompilerServices.MethodImplOptions.NoInlining )]
         get
         {
            return ( PageSizeValue );
         }
         [System.Runtime.CompilerServices.MethodImpl( System.Runtime.CompilerServices.MethodImplOptions.NoInlining )]
         set
         {
            // Stored as given; the page-size mode bounds it between 0 and the scale total each
            // time it is used.
            PageSizeValue = value;
         }
      }

      [System.ComponentModel.Category( "Paging" )]
      [System.ComponentModel.Description( "Specifies the mode of the current page displayed by the axis" )]
      [System.ComponentModel.DefaultValue( RulerCurrentPageMode.Index )]
      public RulerCurrentPageMode CurrentPageMode
      {
         [System.Runtime.CompilerServices.MethodImpl( System.Runtime.CompilerServices.MethodImplOptions.NoInlining )]
         get
         {
            return ( CurrentPageModeValue );
         }
         [System.Runtime.CompilerServices.MethodImpl( System.Runtime.CompilerServices.MethodImplOptions.NoInlining )]
         set
         {
            CurrentPageModeValue = value;
         }
      }

      [System.ComponentModel.DefaultValue( 0 )]
      [System.ComponentModel.Category( "Paging" )]
      [System.ComponentModel.Description( "Specifies the index the current page when the CurrentPageMode property is set to Index" )]
      public int CurrentPageIndex
      {
         [System.Runtime.CompilerServices.MethodImpl( System.Runtime.CompilerServices.MethodImplOptions.NoInlining )]
         get
         {
            return ( CurrentPageIndexValue );
         }
         [System.Runtime.CompilerServices.MethodImpl( System.Runtime.CompilerServices.MethodImplOptions.NoInlining )]
         set
         {
            // Not bounded here; the page start derived from it is bounded later by the scale
            // limits in UpdateScaleParameters and ClampValueToPage.
            CurrentPageIndexValue = value;
         }
      }

      [System.ComponentModel.Category( "Paging" )]
      [System.ComponentModel.Description( "Specifies the begin value of the current page when the CurrentPageMode property is set to BeginValue" )]
      [System.ComponentModel.DefaultValue( 0.0 )]
      public double CurrentPageBeginValue
      {
         [System.Runtime.CompilerServices.MethodImpl( System.Runtime.CompilerServices.MethodImplOptions.NoInlining )]
         get
         {
            return ( CurrentBeginValue );
         }
         [System.Runtime.CompilerServices.MethodImpl( System.Runtime.CompilerServices.MethodImplOptions.NoInlining )]
         set
         {
            CurrentBeginValue = value;
         }
      }

      [System.ComponentModel.Category( "General" )]
      [System.ComponentModel.Description( "When set to true the axis ruler is displayed in inverted manner" )]
      [System.ComponentModel.DefaultValue( false )]
      public bool Inverted
      {
         [System.Runtime.CompilerServices.MethodImpl( System.Runtime.CompilerServices.MethodImplOptions.NoInlining )]
         get
         {
            return ( InvertedValue );
         }
         [System.Runtime.CompilerServices.MethodImpl( System.Runtime.CompilerServices.MethodImplOptions.NoInlining )]
         set
         {
            InvertedValue = value;
         }
      }

      [System.ComponentModel.Description( "Specifies the start of the axis ruler in percents of the axis length" )]
      [System.ComponentModel.Category( "Position" )]
      [System.ComponentModel.DefaultValue( 0 )]
      public int PositionStartPercent
      {
         [System.Runtime.CompilerServices.MethodImpl( System.Runtime.CompilerServices.MethodImplOptions.NoInlining )]
         get
         {
            return StartPercentValue;
         }
         [System.Runtime.CompilerServices.MethodImpl( System.Runtime.CompilerServices.MethodImplOptions.NoInlining )]
         set
         {
            // Values are clamped into 0..100, so -5 stores 0 and 130 stores 100. Start may still
            // exceed end, which UpdateCoordinates resolves.
            if( value < 0 )
            {
               StartPercentValue = 0;
            }
            else if( value > 100 )
            {
               StartPercentValue = 100;
            }
            else
            {
               StartPercentValue = value;
            }
         }
      }

      [System.ComponentModel.Category( "Position" )]
      [System.ComponentModel.DefaultValue( 100 )]
      [System.ComponentModel.Description( "Specifies the end of the axis ruler in percents of the axis length" )]
      public int PositionEndPercent
      {
         [System.Runtime.CompilerServices.MethodImpl( System.Runtime.CompilerServices.MethodImplOptions.NoInlining )]
         get
         {
            return EndPercentValue;
         }
         [System.Runtime.CompilerServices.MethodImpl( System.Runtime.CompilerServices.MethodImplOptions.NoInlining )]
         set
         {
            // Clamped into 0..100 exactly like PositionStartPercent.
            if( value < 0 )
            {
               EndPercentValue = 0;
            }
            else if( value > 100 )
            {
               EndPercentValue = 100;
            }
            else
            {
               EndPercentValue = value;
            }
         }
      }

      [System.Runtime.CompilerServices.MethodImpl( System.Runtime.CompilerServices.MethodImplOptions.NoInlining )]
      internal void UpdateCoordinates()
      {
         Chart oChart = m_oAxis.OwnerChart;

         // The two percents are put in order, so swapping start and end does not flip the ruler;
         // direction comes only from Inverted. Start 80 with end 20 gives Lower 20 and Upper 80.
         if( StartPercentValue <= EndPercentValue )
         {
            LowerPercent = StartPercentValue;
            UpperPercent = EndPercentValue;
         }
         else
         {
            LowerPercent = EndPercentValue;
            UpperPercent = StartPercentValue;
         }

         // Orientations not listed here leave StartCoordinate and EndCoordinate as they were.
         switch( m_oAxis.OrientationValue )
         {
            // Depth runs the opposite way to the other two orientations. The start moves down from
            // CB5xxtx55D and the end moves up from Qf5xqmUbFa, each by the share of oChart.Depth
            // outside the percent range.
            case AxisOrientation.Depth:
               {
                  float width = oChart.Depth;

                  StartCoordinate = oChart.CB5xxtx55D - LowerPercent * width / 100.0f;
                  EndCoordinate = oChart.Qf5xqmUbFa + ( 100 - UpperPercent ) * width / 100.0f;
               }
               break;

            case AxisOrientation.Horizontal:
               {
                  float width = oChart.Width;

                  // An int percent times a float width is float arithmetic, so nothing is
                  // truncated. Width 500 with Lower 20 and Upper 80 gives StartCoordinate
                  // UM8xBK4DNZ + 100 and EndCoordinate nGhxJwGdYb - 100.
                  StartCoordinate = oChart.UM8xBK4DNZ + LowerPercent * width / 100.0f;
                  EndCoordinate = oChart.nGhxJwGdYb - ( 100 - UpperPercent ) * width / 100.0f;
               }
               break;

            case AxisOrientation.Vertical:
               {
                  float height;
                  float top;
                  float bottom;

                  // AxisIndex 6 and 5 take the height from the axis itself, with top at 0. The
                  // casts throw if the axis at that index is not a PolarAxis or RadarAxis.
                  if( m_oAxis.AxisIndex == 6 )
                  {
                     height = ( (PolarAxis)m_oAxis ).CenterY;
                     top = 0.0f;
                     bottom = height;
                  }
                  else if( m_oAxis.AxisIndex == 5 )
                  {
                     height = ( (RadarAxis)m_oAxis ).radarHeight;
                     top = 0.0f;
                     bottom = height;
                  }
                  else
                  {
                     // Any other vertical axis uses the chart height, with if2xGx9s66 and
                     // XTWx3RSBPL as its ends.
                     height = oChart.Height;
                     top = oChart.if2xGx9s66;
                     bottom = oChart.XTWx3RSBPL;
                  }

                  // Example: height 400, top 0, bottom 400, Lower 0 and Upper 50 give
                  // StartCoordinate 0 and EndCoordinate 400 - 200 = 200.
                  StartCoordinate = top + LowerPercent * height / 100.0f;
                  EndCoordinate = bottom - ( 100 - UpperPercent ) * height / 100.0f;
               }
               break;
         }
      }

      [System.Runtime.CompilerServices.MethodImpl( System.Runtime.CompilerServices.MethodImplOptions.NoInlining )]
      internal void ClampValueToPage( ref double end )
      {
         // These two scale fields are the bounds passed to the clamps below, with SI7ByNoL0R as
         // the lower one.
         double cAxisBegin = m_oAxis.ActiveScale.SI7ByNoL0R;
         double cAxisEnd = m_oAxis.ActiveScale.dv3BgXm4WW;

         // Without paging, end is only kept within the scale bounds.
         if( PagingModeValue == RulerPagingMode.None )
         {
            CommonFunctions.ClampValueDouble( cAxisBegin, cAxisEnd, ref end );
            return;
         }

         double cPageDisplayLength = 0;

         double cAxisTotal = m_oAxis.ActiveScale.GetTotal();

         if( PagingModeValue == RulerPagingMode.FixedPageCount )
         {
            // Example: GetTotal 100 and PageCountValue 5 give a page length of 20.
            cPageDisplayLength = cAxisTotal / PageCountValue;
         }
         else
         {
            cPageDisplayLength = PageSizeValue;
            // A page size larger than the total is held at the total, so a single page can show
            // the whole scale.
            CommonFunctions.ClampValueDouble( 0, cAxisTotal, ref cPageDisplayLength );
         }

         double cBegin;

         if( CurrentPageModeValue == RulerCurrentPageMode.BeginValue )
         {
            cBegin = CurrentBeginValue;
            // The latest allowed begin is the scale end minus one page, so a full page fits inside
            // the scale.
            CommonFunctions.ClampValueDouble( cAxisBegin, cAxisEnd - cPageDisplayLength, ref cBegin );
         }
         else
         {
            // Example: a scale from 0 to 100 with page length 20 and index 2 gives begin 40,
            // inside the allowed range of 0 to 80.
            cBegin = cAxisBegin + ( cPageDisplayLength * CurrentPageIndexValue );
            CommonFunctions.ClampValueDouble( cAxisBegin, cAxisEnd - cPageDisplayLength, ref cBegin );
         }

         // Finally, end is held inside the current page: 40 to 60 in the example above. This must
         // be the same page that UpdateScaleParameters maps, so clamped values land on the drawn
         // span.
         CommonFunctions.ClampValueDouble( cBegin, cBegin + cPageDisplayLength, ref end );
      }

      [System.Runtime.CompilerServices.MethodImpl( System.Runtime.CompilerServices.MethodImplOptions.NoInlining )]
      internal void UpdateScaleParameters()
      {
         // Reads StartCoordinate and EndCoordinate, so UpdateCoordinates must already have run for
         // the current layout.
         ScaleRange = m_oAxis.ActiveScale.GetTotal();

         ScaleMinimum = m_oAxis.ActiveScale.SI7ByNoL0R;
         ScaleMaximum = m_oAxis.ActiveScale.dv3BgXm4WW;

         if( PagingModeValue == RulerPagingMode.None )
         {
            // The whole scale spreads across the span: StartCoordinate 100, EndCoordinate 600 and
            // ScaleRange 100 give 5 drawing units per value. If ScaleRange is 0, this division is
            // infinite or NaN, but MapValueToCoordinate and CoordinateToValue return early in that
            // case.
            CoordinatePerValue = ( EndCoordinate - StartCoordinate ) / ScaleRange;
            ViewStartValue = ScaleMinimum;
            return;
         }

         double cPageDisplayLength = 0;

         if( PagingModeValue == RulerPagingMode.FixedPageCount )
         {
            // One page fills the span. With the numbers above and 5 pages this gives 25 per value,
            // so a 20-unit page covers 500 drawing units.
            CoordinatePerValue = ( ( EndCoordinate - StartCoordinate ) * PageCountValue ) / ScaleRange;
            cPageDisplayLength = ScaleRange / PageCountValue;
         }
         else
         {
            cPageDisplayLength = PageSizeValue;
            CommonFunctions.ClampValueDouble( 0, ScaleRange, ref cPageDisplayLength );

            // A page size of 20 over a 500-unit span also gives 25 per value; a page size held at
            // 0 makes this division infinite.
            CoordinatePerValue = ( EndCoordinate - StartCoordinate ) / cPageDisplayLength;
         }

         if( CurrentPageModeValue == RulerCurrentPageMode.BeginValue )
         {
            ViewStartValue = CurrentBeginValue;
            // This page start repeats the calculation in ClampValueToPage, so the two methods must
            // stay in step.
            CommonFunctions.ClampValueDouble( ScaleMinimum, ScaleMaximum - cPageDisplayLength, ref ViewStartValue );
         }
         else
         {
            ViewStartValue = ScaleMinimum + ( cPageDisplayLength * CurrentPageIndexValue );
            CommonFunctions.ClampValueDouble( ScaleMinimum, ScaleMaximum - cPageDisplayLength, ref ViewStartValue );
         }
      }

      [System.Runtime.CompilerServices.MethodImpl( System.Runtime.CompilerServices.MethodImplOptions.NoInlining )]
      internal float ValueToCoordinate( double value )
      {
         // Maps onto the full StartCoordinate to EndCoordinate span; paging is already built into
         // CoordinatePerValue and ViewStartValue.
         return ( this.MapValueToCoordinate( value, StartCoordinate, EndCoordinate ) );
      }

      [System.Runtime.CompilerServices.MethodImpl( System.Runtime.CompilerServices.MethodImplOptions.NoInlining )]
      internal float GetCoordinateLength()
      {
         return ( Math.Abs( EndCoordinate - StartCoordinate ) );
      }

      [System.Runtime.CompilerServices.MethodImpl( System.Runtime.CompilerServices.MethodImplOptions.NoInlining )]
      internal void ClampCoordinate( ref float coordinate )
      {
         // The bounds are put in order before clamping, so either coordinate order works.
         if( StartCoordinate < EndCoordinate )
         {
            CommonFunctions.ClampValueFloat( StartCoordinate, EndCoordinate, ref coordinate );
         }
         else
         {
            CommonFunctions.ClampValueFloat( EndCoordinate, StartCoordinate, ref coordinate );
         }
      }

      [System.Runtime.CompilerServices.MethodImpl( System.Runtime.CompilerServices.MethodImplOptions.NoInlining )]
      private float MapValueToCoordinate( double value, float coordinateStart, float coordinateEnd )
      {
         // When Ty2B1fF2Ix is false on the active scale, or ScaleRange is 0, every value lands on
         // one edge: the start, or the end when inverted.
         if( m_oAxis.ActiveScale.Ty2B1fF2Ix == false )
         {
            return ( InvertedValue == false ) ? coordinateStart : coordinateEnd;
         }

         if( ScaleRange == 0 )
         {
            return ( InvertedValue == false ) ? coordinateStart : coordinateEnd;
         }

         if( m_oAxis.ScaleMode == AxisScaleMode.Logarithmic )
         {
            // Zero and negative values have no logarithm, so they go to the same edge as the cases
            // above.
            if( value <= 0.0 )
            {
               return( InvertedValue == false ) ? coordinateStart : coordinateEnd;
            }

            // From here on, value is in logarithmic units and is compared directly with
            // ViewStartValue.
            value = CommonFunctions.Logarithm( m_oAxis.LogarithmicScale.iFiJq8p5kl, value );
         }

         float result;

         if( InvertedValue == false )
         {
            // Example: StartCoordinate 100, CoordinatePerValue 5, ViewStartValue 40 and value 50
            // give 150; inverted, with EndCoordinate 600, the result is 550. Values outside the
            // current page map beyond the span.
            result = (float)( coordinateStart + ( CoordinatePerValue * ( value - ViewStartValue ) ) );
         }
         else
         {
            result = (float)( coordinateEnd - ( CoordinatePerValue * ( value - ViewStartValue ) ) );
         }

         return ( result );
      }

      [System.Runtime.CompilerServices.MethodImpl( System.Runtime.CompilerServices.MethodImplOptions.NoInlining )]
      public double CoordinateToValue( float fCoord )
      {
         // Inverse of MapValueToCoordinate; the span ends are copied into locals once.
         float fVisibleStart = StartCoordinate;
         float fVisibleEnd = EndCoordinate;

         // These degenerate cases return 0.0 rather than an edge value. CoordinatePerValue of 0 is
         // checked too, because it is the divisor below.
         if( m_oAxis.ActiveScale.Ty2B1fF2Ix == false )
         {
            return 0.0;
         }

         if( ScaleRange == 0 )
         {
            return 0.0;
         }
         if( CoordinatePerValue == 0 )
         {
            return 0.0;
         }

         double value;

         if( InvertedValue == false )
         {
            // With the numbers above, 150 gives 40 + 50 / 5 = 50, and inverted, 550 gives 40 -
            // (550 - 600) / 5 = 50. The coordinate difference is computed in float before the
            // double division.
            value = ViewStartValue + ( ( ( fCoord - fVisibleStart ) / ( CoordinatePerValue ) ) );
         }
         else
         {
            value = ViewStartValue - ( ( ( fCoord - fVisibleEnd ) / ( CoordinatePerValue ) ) );
         }

         if( m_oAxis.ScaleMode == AxisScaleMode.Logarithmic )
         {
            double dLogBase = m_oAxis.LogarithmicScale.iFiJq8p5kl;

            // Raises the base iFiJq8p5kl to the power value, computed as 10^(value·log10 base);
            // with base 10, a value of 2 becomes 100.
            value = Math.Pow( 10.0, value * Math.Log10( dLogBase ) );
         }

         return ( value );
      }
   }
}
