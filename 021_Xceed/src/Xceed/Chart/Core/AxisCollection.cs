/*
 * Holds a chart's axes in one list. Slots 0 to 6 hold the standard axes, each addressed directly
 * by its id, and later slots hold custom axes found by their AxisId. The chart drives the list
 * through RecalculateAxes, RenderAxes or RenderAxes2D, and ApplyChartStyle, and the recalculate
 * and render loops skip slots 5 and 6. AddCustomAxis and RemoveCustomAxis change only the custom
 * part of the list. A modal design-time editor opens AxisCollectionEditorForm, whose add button
 * asks for an orientation and a position and passes them to AddCustomAxis.
 */
using System;
using System.ComponentModel;
using System.Runtime.InteropServices;
using System.Drawing.Drawing2D;
using System.Windows.Forms;
using Xceed.Chart.Utilities;
using Xceed.Chart.GraphicsCore;
using Xceed.Chart.Graphics2D;
using Xceed.Chart.GraphicsGL;
using ChartAxes;

namespace Xceed.Chart.Core
{
  [ClassInterface( ClassInterfaceType.AutoDual )]
  [
  Editor( typeof( AxisEditorUi.AxisCollectionEditor ), typeof( System.Drawing.Design.UITypeEditor ) )
  ]
  [Serializable()]
  public class AxisCollection : RebindableArrayList
  {
    /// <summary>
    /// Runs the base rebinding first, then converts m_Parent to a Chart and stores it in
    /// OwnerChart; OwnerChart is NonSerialized and gets its value here.
    /// </summary>
    [EditorBrowsable( EditorBrowsableState.Never )]
    public override void UpdateBackpointers( IRebindableParent parent )
    {
      base.UpdateBackpointers( parent );

      OwnerChart = ( Chart )( m_Parent.ConvertTo( typeof( Chart ) ) );
    }

    #region internal
    /// <summary>
    /// Two passes: every axis computes its scale and ruler before any axis computes its center and
    /// dimensions, so the second step only starts once all scales are done. Slots 5 and 6 are
    /// skipped in both passes.
    /// </summary>
    internal void RecalculateAxes()
    {
      int i;
      for( i = 0; i < Count; i ++ )
      {
        if( i == 6 || i == 5 )
          continue;

        Axis axis = ( Axis )this[ i ];

        axis.CalculateScaleAndRuler();
      }
      for( i = 0; i < Count; i ++ )
      {
        if( i == 6 || i == 5 )
          continue;

        Axis axis = ( Axis )this[ i ];

        axis.CalculateCenterAndDimensions();
      }
    }

    /// <summary>
    /// Fills arAxesId with the values CollectDisplayedSeriesIndices reports for axisId, then widens
    /// the set: any other axis of the same runtime type whose values overlap the set adds all of
    /// its values. Passes repeat until one adds nothing. Example: the axis reports {0}, B reports
    /// {0,2} and C reports {2,3}; B brings in 2, and C, now sharing 2, brings in 3, giving {0,2,3}.
    /// If GetAxis finds no axis, its null result makes the next call throw.
    /// </summary>
    internal void CollectLinkedAxisIds( int axisId, ref TypedArrayList arAxesId )
    {
      TypedArrayList TempArray = new TypedArrayList( typeof( int ) );

      // The caller's list is emptied first, so none of its earlier contents reach the result.
      arAxesId.Clear();

      Axis axis = GetAxis( axisId );
      axis.CollectDisplayedSeriesIndices( ref arAxesId );

      // Set again whenever a value is added, because a new value can link an axis that was already
      // passed over earlier in the same pass.
      bool bRepeat = true;
      while( bRepeat )
      {
        bRepeat = false;

        for( int j = 0; j < Count; j ++ )
        {
          Axis relAxis = ( Axis )this[ j ];

          // Axes of a different runtime type are never merged, and neither is the starting axis
          // itself.
          if( ( relAxis.GetType() != axis.GetType() ) || ( relAxis.AxisId == axisId ) )
            continue;

          relAxis.CollectDisplayedSeriesIndices( ref TempArray );

          for( int i = 0; i < arAxesId.Count; ++ i )
          {
            if( TempArray.FindInt( ( int )arAxesId[ i ] ) != -1 )
            {

              for( int k = 0; k < TempArray.Count; ++ k )
              {
                if( arAxesId.FindInt( ( int )TempArray[ k ] ) == -1 )
                {
                  arAxesId.Add( ( int )TempArray[ k ] );
                  bRepeat = true;
                }
              }
            }
          }
        }
      }
    }

    /// <summary>
    /// Only three styles are handled; for any other style the method returns before touching any
    /// axis. For a handled style it first sets wall visibility and predefined positions on the axes
    /// with ids 0, 1 and 4, then lets every axis in the list apply the style itself.
    /// </summary>
    internal void ApplyChartStyle( PredefinedChartStyle style )
    {
      Axis axisx = GetAxis( 0 );
      Axis axisz = GetAxis( 1 );
      Axis axisy = GetAxis( 4 );

      switch( style )
      {
        case PredefinedChartStyle.Vertical:
          axisx.SetMajorShowAtWall( ChartWallType.Right, false );
          axisx.SetMinorShowAtWall( ChartWallType.Right, false );
          axisx.SetMajorShowAtWall( ChartWallType.Left, true );

          axisx.PredefinedPositionValue = AxisPredefinedPosition.FrontLeft;
          axisz.PredefinedPositionValue = AxisPredefinedPosition.BackRight;
          axisy.PredefinedPositionValue = AxisPredefinedPosition.BottomRight;
          break;

        case PredefinedChartStyle.HorizontalRight:
          axisx.SetMajorShowAtWall( ChartWallType.Right, false );
          axisx.SetMinorShowAtWall( ChartWallType.Right, false );
          axisx.SetMajorShowAtWall( ChartWallType.Left, true );

          axisx.PredefinedPositionValue = AxisPredefinedPosition.FrontLeft;
          axisz.PredefinedPositionValue = AxisPredefinedPosition.BackRight;
          axisy.PredefinedPositionValue = AxisPredefinedPosition.TopLeft;
          break;

        case PredefinedChartStyle.HorizontalLeft:
          axisx.SetMajorShowAtWall( ChartWallType.Left, false );
          axisx.SetMinorShowAtWall( ChartWallType.Left, false );
          axisx.SetMajorShowAtWall( ChartWallType.Right, true );

          axisx.PredefinedPositionValue = AxisPredefinedPosition.FrontRight;
          axisz.PredefinedPositionValue = AxisPredefinedPosition.FrontLeft;
          axisy.PredefinedPositionValue = AxisPredefinedPosition.TopRight;
          break;

        default:
          return;
      }

      foreach( Axis axis in this )
        axis.ApplyChartStyle( style );
    }

    /// <summary>
    /// Ids 0 through 6 count as standard, and so does any negative id.
    /// </summary>
    internal bool IsStandardAxis( int axisId )
    {
      return axisId <= 6;
    }

    /// <summary>
    /// First slot searched for custom axes; it has to stay one above the largest standard id, since
    /// GetAxis uses standard ids directly as positions.
    /// </summary>
    internal int GetFirstCustomAxisIndex()
    {
      return 7;
    }

    /// <summary>
    /// Skips slots 5 and 6 as RecalculateAxes does; the other axes render in list order.
    /// </summary>
    internal void RenderAxes( SceneGL scene, RenderPass renderPass )
    {
      for( int i = 0; i < Count; i ++ )
      {
        if( i == 6 || i == 5 )
          continue;

        Axis axis = ( Axis )this[ i ];

        axis.Render( scene, renderPass );
      }
    }

    /// <summary>
    /// 2D counterpart of RenderAxes, skipping the same slots.
    /// </summary>
    internal void RenderAxes2D( SceneGDI scene, RenderPass renderPass )
    {
      for( int i = 0; i < Count; i ++ )
      {
        if( i == 6 || i == 5 )
          continue;

        Axis axis = ( Axis )this[ i ];

        axis.Render2D( scene, renderPass );
      }
    }
    #endregion internal

    #region public
    /// <summary>
    /// Depth is rejected with a message and any unlisted value with a bare ArgumentException, so
    /// custom axes are only vertical or horizontal; horizontal ones are WallAxis instances. The
    /// axis joins the list before its position, user flag, index and defaults are set. Last, it
    /// takes the chart's current predefined style, which needs the collection's parent to convert
    /// to a Chart.
    /// </summary>
    public Axis AddCustomAxis( AxisOrientation orientation, AxisPredefinedPosition pos )
    {
      Axis genericAxis;

      switch( orientation )
      {
        case( AxisOrientation.Depth ):
          throw( new System.ArgumentException( CoreSR.InvalidAxisOrientation() ) );
        case( AxisOrientation.Vertical ):
          genericAxis = new VerticalAxis();
          break;
        case( AxisOrientation.Horizontal ):
          genericAxis = new WallAxis();
          break;
        default:
          throw( new System.ArgumentException() );
      }

      this.Add( genericAxis );
      genericAxis.PredefinedPosition = pos;
      genericAxis.IsUser = true;
      // AxisIndex takes the counter's value and the counter then advances, e.g. 0 for the first
      // custom axis and 1 for the next; removing an axis never lowers it.
      genericAxis.AxisIndex = m_currentId ++;
      genericAxis.ResetToDefaults();

      Chart chart = ( Chart )( GetParent().ConvertTo( typeof( Chart ) ) );
      genericAxis.ApplyChartStyle( chart.PredefinedChartStyle );

      return genericAxis;
    }

    /// <summary>
    /// Standard ids are rejected. The search starts at slot 5. An id that is not found is ignored
    /// silently.
    /// </summary>
    public void RemoveCustomAxis( int nAxisId )
    {
      if( IsStandardAxis( nAxisId ) )
        throw( new System.ArgumentException( CoreSR.InvalidAxisId() ) );

      // Only the first axis with a matching AxisId is removed.
      for( int Index = 5; Index < Count; Index ++ )
      {
        Axis storedAxis = ( Axis )this[ Index ];

        if( storedAxis.AxisId == nAxisId )
        {
          RemoveAt( Index );
          return;
        }
      }
    }

    /// <summary>
    /// A standard id is used directly as a list position, so standard axis n must sit at slot n.
    /// Custom ids are matched by AxisId from GetFirstCustomAxisIndex on, and null comes back when
    /// nothing matches.
    /// </summary>
    public Axis GetAxis( int nAxisId )
    {
      if( IsStandardAxis( nAxisId ) )
        return( ( Axis )this[ nAxisId ] );

      for( int Index = GetFirstCustomAxisIndex(); Index < Count; Index ++ )
      {
        if( ( ( Axis )this[ Index ] ).AxisId == nAxisId )
          return ( Axis )this[ Index ];
      }
      return null;
    }
    #endregion public

    private int m_currentId;
    [NonSerialized()]
    internal Chart OwnerChart;
  }
}

namespace AxisEditorUi
{
  using System;
  using System.ComponentModel;
  using System.Windows.Forms;
  using Bef1krTRuEkY0D32o2;

  /// <summary>
  /// Shows the axis collection form as a modal dialog. On Cancel the original collection comes back
  /// unchanged; otherwise the form's m_CollectionOut replaces the property value.
  /// </summary>
  [EditorBrowsable( EditorBrowsableState.Never )]
  internal class AxisCollectionEditor : System.Drawing.Design.UITypeEditor
  {
    public AxisCollectionEditor()
    {
    }

    public override System.Drawing.Design.UITypeEditorEditStyle GetEditStyle( System.ComponentModel.ITypeDescriptorContext context )
    {
      return System.Drawing.Design.UITypeEditorEditStyle.Modal;
    }

    public override object EditValue( System.ComponentModel.ITypeDescriptorContext context, IServiceProvider isp, object value )
    {
      AxisCollectionEditorForm cef = new AxisCollectionEditorForm( true );

      cef.m_CollectionIn = ( Xceed.Chart.Core.AxisCollection )value;

      if( cef.ShowDialog() == DialogResult.Cancel )
        return value;

      return cef.m_CollectionOut;
    }
  }
}

namespace Bef1krTRuEkY0D32o2
{
  using System;
  using System.ComponentModel;
  using System.Windows.Forms;

  using Xceed.Chart.Core;
  using Xceed.Chart.Standard;
  using ComboSelection;

  [EditorBrowsable( EditorBrowsableState.Never )]
  internal partial class AxisCollectionEditorForm : CollectionForm
  {
    /// <summary>
    /// Maps the two combo selections to an orientation and a position, e.g. category 1 with item 2
    /// gives Horizontal at BackTop; unmatched indices keep the Vertical and FrontLeft defaults. The
    /// axis goes straight into m_Collection through AddCustomAxis, then the view is rebuilt and the
    /// new last item selected. Null is returned on every path, including Cancel.
    /// </summary>
    protected override object OnAddButtonClicked()
    {
      SelectionForm addCustomAxisDialog = new SelectionForm();

      if( addCustomAxisDialog.ShowDialog() == DialogResult.Cancel )
        return null;

      AxisOrientation orientation = AxisOrientation.Vertical;
      AxisPredefinedPosition pos = AxisPredefinedPosition.FrontLeft;

      switch( addCustomAxisDialog.categoryCombo.SelectedIndex )
      {
        // Orientation is vertical
        case( 0 ):
          orientation = AxisOrientation.Vertical;
          switch( addCustomAxisDialog.itemCombo.SelectedIndex )
          {
            case( 0 ):
              pos = AxisPredefinedPosition.FrontLeft;
              break;
            case( 1 ):
              pos = AxisPredefinedPosition.FrontRight;
              break;
            case( 2 ):
              pos = AxisPredefinedPosition.BackRight;
              break;
          }
          break;
        // Orientation is horizontal
        case( 1 ):
          {
            orientation = AxisOrientation.Horizontal;
            switch( addCustomAxisDialog.itemCombo.SelectedIndex )
            {
              case( 0 ):
                pos = AxisPredefinedPosition.FrontBottom;
                break;
              case( 1 ):
                pos = AxisPredefinedPosition.FrontTop;
                break;
              case( 2 ):
                pos = AxisPredefinedPosition.BackTop;
                break;
            }
          }
          break;
      }

      AxisCollection axisCollection = ( AxisCollection )( this.m_Collection );

      axisCollection.AddCustomAxis( orientation, pos );
      this.RebuildView();
      this.SelectObject( m_Collection.Count - 1 );
      return null;
    }

    protected override object CreateCollection()
    {
      return new AxisCollection();
    }

    protected override string GetObjectName(object axis, int index)
    {
      return( ( Axis )axis ).GetName();
    }

    protected override int GetImageIndex( object axis, int index )
    {
      // Image index is 18 plus the orientation's integer value, e.g. 19 for a value of 1.
      return 18 + ( ( int )( ( Axis )axis ).OrientationValue );
    }

    /// <summary>
    /// Only slots from GetFirstCustomAxisIndex on can be deleted, which keeps the standard axes in
    /// their fixed slots.
    /// </summary>
    protected override bool CanDeleteAtIndex( int index )
    {
      if( index >= ( ( AxisCollection )m_Collection ).GetFirstCustomAxisIndex() )
        return true;

      return false;
    }
  }
}
