/*
 * Holds a chart's tick-step bindings as a rebindable list and answers lookups over them. Three
 * searches return the first enabled binding whose axis has a given axis type; that axis is fetched
 * from OwnerChart using the binding's count. Two more find or remove a binding by that same count.
 * OwnerChart is set by UpdateBackpointers and is not serialized, so the type-based searches need
 * UpdateBackpointers to have run after the list is built or deserialized.
 */
namespace ChartAxisBinding
{
   using System;
   using Xceed.Chart.Core;
   using Xceed.Chart.Utilities;

   [Serializable]
   [System.ComponentModel.EditorBrowsable( System.ComponentModel.EditorBrowsableState.Never )]
   [System.Runtime.InteropServices.ClassInterface( System.Runtime.InteropServices.ClassInterfaceType.AutoDual )]
   internal class AxisBindingList : RebindableArrayList
   {
      /// <summary>
      /// Not serialized, so it is null after deserialization until UpdateBackpointers runs again;
      /// the three type-based searches dereference it.
      /// </summary>
      [System.NonSerialized]
      internal Chart OwnerChart;

      [System.Runtime.CompilerServices.MethodImpl( System.Runtime.CompilerServices.MethodImplOptions.NoInlining )]
      [System.ComponentModel.EditorBrowsable( System.ComponentModel.EditorBrowsableState.Never )]
      public override void UpdateBackpointers( IRebindableParent parent )
      {
         base.UpdateBackpointers( parent );
         // Read from m_Parent only after the base call; the cast throws if ConvertTo returns an
         // object that is not a Chart.
         OwnerChart = (Chart)( m_Parent.ConvertTo( typeof( Chart ) ) );
      }

      [System.Runtime.CompilerServices.MethodImpl( System.Runtime.CompilerServices.MethodImplOptions.NoInlining )]
      internal Xceed.Chart.Steps.TickStep FindVerticalAxisBinding()
      {
         // Scans in list order, so when several enabled bindings point at vertical axes the
         // earliest one wins. Returns null when none match, including for an empty list.
         for( int index = 0 ; index < this.Count ; index++ )
         {
            Xceed.Chart.Steps.TickStep binding =
            (Xceed.Chart.Steps.TickStep)this[ index ];

            // Disabled bindings are skipped before the chart is asked for an axis, so their count
            // is never looked up.
            if( binding.enabled == true )
            {
               // The binding's count is the axis id passed to OwnerChart.Axis; a null result
               // counts as no match.
               Axis axis = OwnerChart.Axis( binding.count );

               if( ( axis != null ) && ( axis is VerticalAxis ) )
               {
                  return ( binding );
               }
            }
         }

         return( null );
      }

      [System.Runtime.CompilerServices.MethodImpl( System.Runtime.CompilerServices.MethodImplOptions.NoInlining )]
      internal Xceed.Chart.Steps.TickStep FindPolarAxisBinding()
      {
         for( int index = 0 ; index < this.Count ; index++ )
         {
            Xceed.Chart.Steps.TickStep binding =
            (Xceed.Chart.Steps.TickStep)this[ index ];

            if( binding.enabled == true )
            {
               Axis axis = OwnerChart.Axis( binding.count );

               // Matches DepthAxisCharts.DepthAxis and any subclass of it, since 'is' accepts
               // derived types.
               if( ( axis != null ) && ( axis is DepthAxisCharts.DepthAxis ) )
               {
                  return ( binding );
               }
            }
         }

         return( null );
      }

      [System.Runtime.CompilerServices.MethodImpl( System.Runtime.CompilerServices.MethodImplOptions.NoInlining )]
      internal Xceed.Chart.Steps.TickStep FindRadarAxisBinding()
      {
         for( int index = 0 ; index < this.Count ; index++ )
         {
            Xceed.Chart.Steps.TickStep binding =
            (Xceed.Chart.Steps.TickStep)this[ index ];

            if( binding.enabled == true )
            {
               Axis axis = OwnerChart.Axis( binding.count );

               // Same scan as the other searches, but the axis must be a ChartAxes.WallAxis.
               if( ( axis != null ) && ( axis is ChartAxes.WallAxis ) )
               {
                  return ( binding );
               }
            }
         }

         return( null );
      }

      [System.Runtime.CompilerServices.MethodImpl( System.Runtime.CompilerServices.MethodImplOptions.NoInlining )]
      internal Xceed.Chart.Steps.TickStep FindBindingByAxisId( int axisId )
      {
         // Unlike the type-based searches, this ignores the enabled flag and never touches
         // OwnerChart, so it works before UpdateBackpointers. The first binding whose count equals
         // axisId is returned.
         for( int index = 0 ; index < this.Count ; index++ )
         {
            if( ( (Xceed.Chart.Steps.TickStep)this[ index ] ).count == axisId )
            {
               return ( (Xceed.Chart.Steps.TickStep)this[ index ] );
            }
         }

         return( null );
      }

      [System.Runtime.CompilerServices.MethodImpl( System.Runtime.CompilerServices.MethodImplOptions.NoInlining )]
      internal void RemoveBindingByAxisId( int axisId )
      {
         for( int index = 0 ; index < this.Count ; index++ )
         {
            if( ( (Xceed.Chart.Steps.TickStep)this[ index ] ).count == axisId )
            {
               // Only the first match is removed and the loop stops at once, so other bindings
               // with the same id stay; returning here also avoids stepping over the element that
               // RemoveAt shifts into this index.
               this.RemoveAt( index );
               return;
            }
         }
      }
   }
}
