/*
 * A mouse drag tool, on the right button by default, that pans axes using FixedPageSize paging by
 * moving each ruler's current page. OnBeginDrag records the start point and both page begin
 * values. OnDoDrag tracks the current point and can update the axes at each step, and OnEndDrag
 * always applies the final movement. UpdateAxes turns both points into axis values and shifts each
 * paged axis by the difference, clamped to the scale. It then makes the current point the new
 * start, so later steps apply only new movement. CancelOperation restores the recorded page begin
 * values.
 */
namespace Xceed.Chart.Core
{
	#region Using directives.

using System;
using System.Runtime.InteropServices;
using System.ComponentModel;
using System.Windows.Forms; // For MouseButtons

using Xceed.Chart.GraphicsCore;

#endregion

[Serializable()]
  [ClassInterface( ClassInterfaceType.AutoDual )]
public class DataPanTool : ChartMouseTool
{
	#region DataPanTool: constructors

	[System.Runtime.CompilerServices.MethodImpl( System.Runtime.CompilerServices.MethodImplOptions.NoInlining )]
	public DataPanTool()
	{
		// in the constructor, utilize the right mouse button for default drag motions
		m_nMouseDragButton = MouseButtons.Right;
		// By default the axes move and the chart repaints on every drag step, not only at the end.
		m_bRepaintChartWhileDragging = true;
	}

	#endregion

	#region DataPanTool: properties

	public bool RepaintChartWhileDragging
	{
		[System.Runtime.CompilerServices.MethodImpl( System.Runtime.CompilerServices.MethodImplOptions.NoInlining )]
		get
		{
			return m_bRepaintChartWhileDragging;
		}

		[System.Runtime.CompilerServices.MethodImpl( System.Runtime.CompilerServices.MethodImplOptions.NoInlining )]
		set
		{
			m_bRepaintChartWhileDragging = value;
		}
	}

	#endregion

	#region DataPanTool methods

	[System.Runtime.CompilerServices.MethodImpl( System.Runtime.CompilerServices.MethodImplOptions.NoInlining )]
	public override void CancelOperation()
	{
		GraphicsDeviceBase device = GetDevice();
		if( !m_bProcessing || ( device == null ) )
			return;

		// Both page begins are written back when either axis is paged; a non-paged axis gets back
		// the value it already had.
		if( ( m_HorzAxis.Ruler.PagingMode == RulerPagingMode.FixedPageSize ) ||
			( m_VertAxis.Ruler.PagingMode == RulerPagingMode.FixedPageSize ) )
		{
			m_HorzAxis.Ruler.CurrentPageBeginValue = m_fXAxisBeginValue;
			m_VertAxis.Ruler.CurrentPageBeginValue = m_fYAxisBeginValue;
		}

		base.CancelOperation();
		device.Refresh();
	}

	[System.Runtime.CompilerServices.MethodImpl( System.Runtime.CompilerServices.MethodImplOptions.NoInlining )]
	[EditorBrowsableAttribute( EditorBrowsableState.Never )]
	public override void OnBeginDrag( ref EventDescription eventDescription )
	{
		// On failure the drag is not started in the base tool and no begin values are recorded.
		if( !Init( ref eventDescription ) )
			return;

		if( !MapViewPointToModelPlane( ref eventDescription, ref m_StartPoint ) )
			return;

		if( ( m_HorzAxis.Ruler.PagingMode == RulerPagingMode.FixedPageSize ) ||
			( m_VertAxis.Ruler.PagingMode == RulerPagingMode.FixedPageSize ) )
		{
			// The base drag and the saved values happen only when at least one axis is paged,
			// since panning changes nothing otherwise.
			base.OnBeginDrag(ref eventDescription);

			m_fXAxisBeginValue = m_HorzAxis.Ruler.CurrentPageBeginValue;
			m_fYAxisBeginValue = m_VertAxis.Ruler.CurrentPageBeginValue;
		}
	}

	[System.Runtime.CompilerServices.MethodImpl( System.Runtime.CompilerServices.MethodImplOptions.NoInlining )]
	[EditorBrowsableAttribute( EditorBrowsableState.Never )]
	public override void OnDoDrag( ref EventDescription eventDescription )
	{
		if( !MapViewPointToModelPlane( ref eventDescription, ref m_CurrentPoint ) )
			return;

		// When repainting is off, m_CurrentPoint still advances but m_StartPoint does not, so
		// OnEndDrag applies the whole movement at once.
		if( m_bRepaintChartWhileDragging )
		{	
			UpdateAxes( ref eventDescription );
		}
	}

	[System.Runtime.CompilerServices.MethodImpl( System.Runtime.CompilerServices.MethodImplOptions.NoInlining )]
	[EditorBrowsableAttribute( EditorBrowsableState.Never )]
	public override void OnEndDrag( ref EventDescription eventDescription )
	{
		UpdateAxes( ref eventDescription );
		base.OnEndDrag( ref eventDescription );
	}

	[System.Runtime.CompilerServices.MethodImpl( System.Runtime.CompilerServices.MethodImplOptions.NoInlining )]
	protected void UpdateAxes( ref EventDescription eventDescription )
	{
		double fStartValueX = 0, fStartValueY = 0;
		double fEndValueX = 0, fEndValueY = 0;

		MapPointToAxisValues( ref m_StartPoint, ref fStartValueX, ref fStartValueY );
		MapPointToAxisValues( ref m_CurrentPoint, ref fEndValueX, ref fEndValueY );

		UpdateAxis( m_HorzAxis, fStartValueX, fEndValueX );
		UpdateAxis( m_VertAxis, fStartValueY, fEndValueY );

		// Moving the start up to the current point makes each later update apply only the movement
		// since the previous one.
		m_StartPoint = m_CurrentPoint;

		eventDescription.m_Device.Refresh();
	}

	[System.Runtime.CompilerServices.MethodImpl( System.Runtime.CompilerServices.MethodImplOptions.NoInlining )]
	protected void UpdateAxis( Axis axis, double fStartValue, double fEndValue )
	{
		// Axes that are not FixedPageSize are left unchanged.
		if( axis.Ruler.PagingMode == RulerPagingMode.FixedPageSize )
		{
			// Start value 10 and end value 12 give -2, so the page begin drops by 2 and the
			// content follows the pointer.
			double deltaPanned = fStartValue - fEndValue;

			axis.Ruler.CurrentPageBeginValue = axis.Ruler.CurrentPageBeginValue + deltaPanned;

			// Clamps the page begin into [MinValue, MaxValue - Ruler.MaxValues]; with scale 0..100
			// and MaxValues 20 it stays within 0..80.
			if( axis.ActiveScale.MinValue > axis.Ruler.CurrentPageBeginValue )
			{
				axis.Ruler.CurrentPageBeginValue = axis.ActiveScale.MinValue;
			}
			else if( ( axis.ActiveScale.MaxValue - axis.Ruler.MaxValues ) < axis.Ruler.CurrentPageBeginValue)
			{
				axis.Ruler.CurrentPageBeginValue = axis.ActiveScale.MaxValue - axis.Ruler.MaxValues;
			}
		}
	}

	#endregion

	#region DataPanTool private fields

	protected bool m_bRepaintChartWhileDragging;
	/// <summary>
	/// Saved page begins for CancelOperation; NonSerialized because they only matter during a live
	/// drag.
	/// </summary>
	[NonSerialized]
	protected double m_fXAxisBeginValue;
	[NonSerialized]
	protected double m_fYAxisBeginValue;
 
	#endregion
}
}
