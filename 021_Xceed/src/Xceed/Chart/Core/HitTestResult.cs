/*
 * Turns a hit description (an element kind plus a row of indices) into typed lookups in the chart
 * control's stores. Each property pair first checks the element kind and returns null or -1 when
 * that kind does not carry the requested level. Otherwise it reads the index at a fixed position.
 * Position 0 picks a chart, label, watermark or legend in the control. Position 1 picks a wall,
 * series, axis or legend item inside it, and positions 2 and 3 go one level deeper. Object
 * properties chain through each other, and nothing is cached, so every read goes back to the
 * current stores.
 */
using System;
using System.Collections;
using System.Windows;
using System.Drawing.Imaging;
using System.Drawing.Drawing2D;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.ComponentModel.Design.Serialization;
using System.Xml.Serialization;

namespace Xceed.Chart.Core
{
  /// <summary>
  /// Wraps one hit and exposes each level of it both as an object and as an index. For kinds that
  /// don't carry a level, the object form gives null and the index form gives -1.
  /// </summary>
  public class HitTestResult
  {
    #region Fields

    /// <summary>
    /// Holds the hit kind (m_nChartElement), the hit object (m_Object) and the index path
    /// (m_arrIndices) that every property reads from.
    /// </summary>
    protected Xceed.Chart.GraphicsCore.ObjectDescription m_ObjectDescription;
    /// <summary>
    /// Source of the top-level stores (charts, labels, watermarks, legends, background) that the
    /// position-0 indices are resolved against.
    /// </summary>
    protected ChartControlBase m_ChartControlBase;

    #endregion Fields

    [System.Runtime.CompilerServices.MethodImplAttribute( System.Runtime.CompilerServices.MethodImplOptions.NoInlining )]
    [System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
    public HitTestResult( ref Xceed.Chart.GraphicsCore.ObjectDescription objectDescription, ChartControlBase chartControlBase )
    {
      // Neither argument is checked. A null chartControlBase only shows up when a property that
      // reads one of its stores is called.
      this.m_ObjectDescription = objectDescription;
      this.m_ChartControlBase = chartControlBase;
    }

    #region Public Properties

    public Object Object
    {
      [System.Runtime.CompilerServices.MethodImplAttribute( System.Runtime.CompilerServices.MethodImplOptions.NoInlining )]
      get
      {
        // Returned as stored, whatever the kind, so it gives no type guarantee. Callers use
        // ChartElement to decide what to cast it to.
        return this.m_ObjectDescription.m_Object;
      }
    }

    public Xceed.Chart.GraphicsCore.ChartElement ChartElement
    {
      [System.Runtime.CompilerServices.MethodImplAttribute( System.Runtime.CompilerServices.MethodImplOptions.NoInlining )]
      get
      {
        return this.m_ObjectDescription.m_nChartElement;
      }
    }

    public Chart Chart
    {
      [System.Runtime.CompilerServices.MethodImplAttribute( System.Runtime.CompilerServices.MethodImplOptions.NoInlining )]
      get
      {
        // These five kinds all sit inside a chart and carry its index at position 0. ChartWall,
        // Series and Axis call this getter, so removing a kind here makes those getters fail on a
        // null Chart.
        switch ( this.m_ObjectDescription.m_nChartElement )
        {
          case ( Xceed.Chart.GraphicsCore.ChartElement.DataPoint ) :
            
          case ( Xceed.Chart.GraphicsCore.ChartElement.Series ) :
            
          case ( Xceed.Chart.GraphicsCore.ChartElement.Axis ) :
            
          case ( Xceed.Chart.GraphicsCore.ChartElement.AxisStripe ) :
            
          case ( Xceed.Chart.GraphicsCore.ChartElement.ChartWallElement ) :
            
            // Example: an AxisStripe hit with indices {2, 1, 3} returns ChartStore[2].
            return this.m_ChartControlBase.ChartStore[this.m_ObjectDescription.m_arrIndices[0]];
        }
        return null;
      }
    }

    public Int32 ChartIndex
    {
      [System.Runtime.CompilerServices.MethodImplAttribute( System.Runtime.CompilerServices.MethodImplOptions.NoInlining )]
      get
      {
        // Must list the same kinds as Chart so that ChartIndex is -1 exactly when Chart is null.
        switch ( this.m_ObjectDescription.m_nChartElement )
        {
          case ( Xceed.Chart.GraphicsCore.ChartElement.DataPoint ) :
            
          case ( Xceed.Chart.GraphicsCore.ChartElement.Series ) :
            
          case ( Xceed.Chart.GraphicsCore.ChartElement.Axis ) :
            
          case ( Xceed.Chart.GraphicsCore.ChartElement.AxisStripe ) :
            
          case ( Xceed.Chart.GraphicsCore.ChartElement.ChartWallElement ) :
            
            return this.m_ObjectDescription.m_arrIndices[0];
        }
        return -1;
      }
    }

    public ChartWall ChartWall
    {
      [System.Runtime.CompilerServices.MethodImplAttribute( System.Runtime.CompilerServices.MethodImplOptions.NoInlining )]
      get
      {
        if ( this.m_ObjectDescription.m_nChartElement != Xceed.Chart.GraphicsCore.ChartElement.ChartWallElement )
        {
          return null;
        }
        // Relies on Chart being non-null for ChartWallElement. WallStore is cast to ArrayList, so
        // a store of any other runtime type throws InvalidCastException here.
        return (ChartWall)((System.Collections.ArrayList)this.Chart.WallStore)[this.m_ObjectDescription.m_arrIndices[1]];
      }
    }

    public Int32 ChartWallIndex
    {
      [System.Runtime.CompilerServices.MethodImplAttribute( System.Runtime.CompilerServices.MethodImplOptions.NoInlining )]
      get
      {
        if ( this.m_ObjectDescription.m_nChartElement != Xceed.Chart.GraphicsCore.ChartElement.ChartWallElement )
        {
          return -1;
        }
        return this.m_ObjectDescription.m_arrIndices[1];
      }
    }

    public SeriesBase Series
    {
      [System.Runtime.CompilerServices.MethodImplAttribute( System.Runtime.CompilerServices.MethodImplOptions.NoInlining )]
      get
      {
        if ( (this.m_ObjectDescription.m_nChartElement != Xceed.Chart.GraphicsCore.ChartElement.Series) && (this.m_ObjectDescription.m_nChartElement != Xceed.Chart.GraphicsCore.ChartElement.DataPoint) )
        {
          return null;
        }
        // Both Series and DataPoint hits keep the series index at position 1. For a DataPoint hit,
        // the point's own index follows at position 2 (see DataPointIndex).
        return this.Chart.SeriesStore[this.m_ObjectDescription.m_arrIndices[1]];
      }
    }

    public Int32 SeriesIndex
    {
      [System.Runtime.CompilerServices.MethodImplAttribute( System.Runtime.CompilerServices.MethodImplOptions.NoInlining )]
      get
      {
        if ( (this.m_ObjectDescription.m_nChartElement != Xceed.Chart.GraphicsCore.ChartElement.Series) && (this.m_ObjectDescription.m_nChartElement != Xceed.Chart.GraphicsCore.ChartElement.DataPoint) )
        {
          return -1;
        }
        return this.m_ObjectDescription.m_arrIndices[1];
      }
    }

    public Axis Axis
    {
      [System.Runtime.CompilerServices.MethodImplAttribute( System.Runtime.CompilerServices.MethodImplOptions.NoInlining )]
      get
      {
        switch ( this.m_ObjectDescription.m_nChartElement )
        {
          case ( Xceed.Chart.GraphicsCore.ChartElement.Axis ) :
            
          case ( Xceed.Chart.GraphicsCore.ChartElement.AxisStripe ) :
            
            // Axis and AxisStripe hits share the layout chart, axis, with the stripe adding
            // position 2. For indices {2, 1, 3} this returns the chart's AxisStore[1], cast
            // through ArrayList like the wall store.
            return (Axis)((System.Collections.ArrayList)this.Chart.AxisStore)[this.m_ObjectDescription.m_arrIndices[1]];
        }
        return null;
      }
    }

    public Int32 AxisIndex
    {
      [System.Runtime.CompilerServices.MethodImplAttribute( System.Runtime.CompilerServices.MethodImplOptions.NoInlining )]
      get
      {
        switch ( this.m_ObjectDescription.m_nChartElement )
        {
          case ( Xceed.Chart.GraphicsCore.ChartElement.Axis ) :
            
          case ( Xceed.Chart.GraphicsCore.ChartElement.AxisStripe ) :
            
            // Same case list as Axis, so AxisIndex is -1 exactly when Axis is null.
            return this.m_ObjectDescription.m_arrIndices[1];
        }
        return -1;
      }
    }

    public AxisStripe AxisStripe
    {
      [System.Runtime.CompilerServices.MethodImplAttribute( System.Runtime.CompilerServices.MethodImplOptions.NoInlining )]
      get
      {
        if ( this.m_ObjectDescription.m_nChartElement != Xceed.Chart.GraphicsCore.ChartElement.AxisStripe )
        {
          return null;
        }
        // Goes through Axis, which goes through Chart. For indices {2, 1, 3} this is
        // ChartStore[2], then AxisStore[1], then StripeStore[3]. Each link must stay valid for
        // this kind.
        return this.Axis.StripeStore[this.m_ObjectDescription.m_arrIndices[2]];
      }
    }

    public Int32 AxisStripeIndex
    {
      [System.Runtime.CompilerServices.MethodImplAttribute( System.Runtime.CompilerServices.MethodImplOptions.NoInlining )]
      get
      {
        if ( this.m_ObjectDescription.m_nChartElement != Xceed.Chart.GraphicsCore.ChartElement.AxisStripe )
        {
          return -1;
        }
        return this.m_ObjectDescription.m_arrIndices[2];
      }
    }

    public Xceed.Chart.Standard.ChartLabel Label
    {
      [System.Runtime.CompilerServices.MethodImplAttribute( System.Runtime.CompilerServices.MethodImplOptions.NoInlining )]
      get
      {
        if ( this.m_ObjectDescription.m_nChartElement != Xceed.Chart.GraphicsCore.ChartElement.Label )
        {
          return null;
        }
        // Labels belong to the control itself, not to a chart, so position 0 here indexes
        // LabelStore instead of ChartStore.
        return this.m_ChartControlBase.LabelStore[this.m_ObjectDescription.m_arrIndices[0]];
      }
    }

    public Int32 LabelIndex
    {
      [System.Runtime.CompilerServices.MethodImplAttribute( System.Runtime.CompilerServices.MethodImplOptions.NoInlining )]
      get
      {
        if ( this.m_ObjectDescription.m_nChartElement != Xceed.Chart.GraphicsCore.ChartElement.Label )
        {
          return -1;
        }
        return this.m_ObjectDescription.m_arrIndices[0];
      }
    }

    public Xceed.Chart.Standard.Watermark Watermark
    {
      [System.Runtime.CompilerServices.MethodImplAttribute( System.Runtime.CompilerServices.MethodImplOptions.NoInlining )]
      get
      {
        if ( this.m_ObjectDescription.m_nChartElement != Xceed.Chart.GraphicsCore.ChartElement.Watermark )
        {
          return null;
        }
        // Like Label, a control-level lookup. Position 0 indexes WatermarkStore.
        return this.m_ChartControlBase.WatermarkStore[this.m_ObjectDescription.m_arrIndices[0]];
      }
    }

    public Int32 WatermarkIndex
    {
      [System.Runtime.CompilerServices.MethodImplAttribute( System.Runtime.CompilerServices.MethodImplOptions.NoInlining )]
      get
      {
        if ( this.m_ObjectDescription.m_nChartElement != Xceed.Chart.GraphicsCore.ChartElement.Watermark )
        {
          return -1;
        }
        return this.m_ObjectDescription.m_arrIndices[0];
      }
    }

    public Legend Legend
    {
      [System.Runtime.CompilerServices.MethodImplAttribute( System.Runtime.CompilerServices.MethodImplOptions.NoInlining )]
      get
      {
        if ( (this.m_ObjectDescription.m_nChartElement != Xceed.Chart.GraphicsCore.ChartElement.Legend) && (this.m_ObjectDescription.m_nChartElement != Xceed.Chart.GraphicsCore.ChartElement.LegendDataItem) )
        {
          return null;
        }
        // Legend and LegendDataItem hits both keep the legend index at position 0. LegendDataItem
        // depends on that, because it calls this getter.
        return this.m_ChartControlBase.LegendStore[this.m_ObjectDescription.m_arrIndices[0]];
      }
    }

    public Int32 LegendIndex
    {
      [System.Runtime.CompilerServices.MethodImplAttribute( System.Runtime.CompilerServices.MethodImplOptions.NoInlining )]
      get
      {
        if ( (this.m_ObjectDescription.m_nChartElement != Xceed.Chart.GraphicsCore.ChartElement.Legend) && (this.m_ObjectDescription.m_nChartElement != Xceed.Chart.GraphicsCore.ChartElement.LegendDataItem) )
        {
          return -1;
        }
        return this.m_ObjectDescription.m_arrIndices[0];
      }
    }

    public LegendDataItem LegendDataItem
    {
      [System.Runtime.CompilerServices.MethodImplAttribute( System.Runtime.CompilerServices.MethodImplOptions.NoInlining )]
      get
      {
        if ( this.m_ObjectDescription.m_nChartElement != Xceed.Chart.GraphicsCore.ChartElement.LegendDataItem )
        {
          return null;
        }
        // Resolves the legend first, then casts its data's ItemStore to ArrayList and reads
        // position 1. For indices {0, 4} this returns item 4 of legend 0.
        return (LegendDataItem)((System.Collections.ArrayList)this.Legend.Data.ItemStore)[this.m_ObjectDescription.m_arrIndices[1]];
      }
    }

    public Int32 LegendDataItemIndex
    {
      [System.Runtime.CompilerServices.MethodImplAttribute( System.Runtime.CompilerServices.MethodImplOptions.NoInlining )]
      get
      {
        if ( this.m_ObjectDescription.m_nChartElement != Xceed.Chart.GraphicsCore.ChartElement.LegendDataItem )
        {
          return -1;
        }
        return this.m_ObjectDescription.m_arrIndices[1];
      }
    }

    public Xceed.Chart.Standard.Background Background
    {
      [System.Runtime.CompilerServices.MethodImplAttribute( System.Runtime.CompilerServices.MethodImplOptions.NoInlining )]
      get
      {
        if ( this.m_ObjectDescription.m_nChartElement != Xceed.Chart.GraphicsCore.ChartElement.Background )
        {
          return null;
        }
        // The one lookup that uses no index. A Background hit returns the control's
        // BackgroundStore as a whole, so there is no matching index property.
        return this.m_ChartControlBase.BackgroundStore;
      }
    }

    public Int32 DataPointIndex
    {
      [System.Runtime.CompilerServices.MethodImplAttribute( System.Runtime.CompilerServices.MethodImplOptions.NoInlining )]
      get
      {
        if ( this.m_ObjectDescription.m_nChartElement != Xceed.Chart.GraphicsCore.ChartElement.DataPoint )
        {
          return -1;
        }
        // Only DataPoint hits qualify. A Series hit also has a value at position 2, but that value
        // is read by SurfaceDataPointX, not here.
        return this.m_ObjectDescription.m_arrIndices[2];
      }
    }

    public Int32 SurfaceDataPointX
    {
      [System.Runtime.CompilerServices.MethodImplAttribute( System.Runtime.CompilerServices.MethodImplOptions.NoInlining )]
      get
      {
        if ( this.m_ObjectDescription.m_nChartElement != Xceed.Chart.GraphicsCore.ChartElement.Series )
        {
          return -1;
        }
        // Checks for a Series kind, not DataPoint. For a Series hit with indices {0, 2, 5, 7},
        // this returns 5 and SurfaceDataPointZ returns 7, while DataPointIndex stays -1.
        return this.m_ObjectDescription.m_arrIndices[2];
      }
    }

    public Int32 SurfaceDataPointZ
    {
      [System.Runtime.CompilerServices.MethodImplAttribute( System.Runtime.CompilerServices.MethodImplOptions.NoInlining )]
      get
      {
        if ( this.m_ObjectDescription.m_nChartElement != Xceed.Chart.GraphicsCore.ChartElement.Series )
        {
          return -1;
        }
        // Needs a fourth entry in the index path for every Series hit that is asked for it. Series
        // and SeriesIndex only read up to position 1.
        return this.m_ObjectDescription.m_arrIndices[3];
      }
    }

    #endregion Public Properties
  }
}
