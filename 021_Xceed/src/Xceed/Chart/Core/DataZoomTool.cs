using System;
using System.ComponentModel;
using Xceed.Chart.Standard;
using System.Runtime.InteropServices;
using Xceed.Chart.GraphicsCore;
using Xceed.Chart.GraphicsGL;
using Xceed.Chart.Core;
namespace Xceed.Chart.Core
{
	/// <summary>
	/// A mouse tool used to zoom in and out of the data displayed in a chart.
	/// </summary>
	/// <remarks>
	/// <para> The zoom tool lets the user select a zoom rectangle by
	/// dragging the mouse over an existing plot on a chart. The tool
	/// determines whether the user is zooming in or out from the direction
	/// in which the selection was dragged. </para>
	/// <para> When zooming in, the tool sets the horiz and vert axis to fixed-page mode
	/// and sets their page sizes to the selected range, and beginning 
	/// values to the lower left-hand corner of the selection.</para>
	/// <para> When zooming out, the tool resets the paging mode of the axes if
	/// ZoomOutResetsAxes is true; otherwise it sets the horiz and vert axis to
	/// fixed-page mode and enlarges the page sizes in proportion to the
	/// selected range.</para>
	/// </remarks>
	[System.Serializable]
	[ClassInterface( ClassInterfaceType.AutoDual )]
	public class DataZoomTool : ChartMouseTool
	{
		[Category( "Appearance" )]
		[Description( "The fill effect used to paint the selected area in the chart when the tool will zoom in." )]
		public FillEffect	ZoomInFillEffect
		{
			get
			{
				return m_ZoomInFillEffect;
			}
			set
			{
				m_ZoomInFillEffect = value;
			}
		}

		[Category( "Appearance" )]
		[Description( "The border used to paint the selected area in the chart when the tool will zoom in." )]
		public LineProperties	ZoomInBorder
		{
			get
			{
				return m_ZoomInBorder;
			}
			set
			{
				m_ZoomInBorder = value;
			}
		}

		[Category( "Appearance" )]
		[Description( "The fill effect used to paint the selected area in the chart when the tool will zoom out." )]
		public FillEffect	ZoomOutFillEffect
		{
			get
			{
				return m_ZoomOutFillEffect;
			}
			set
			{
				m_ZoomOutFillEffect = value;
			}
		}

		[Category( "Appearance" )]
		[Description( "The border used to paint the selected area in the chart when the tool will zoom out." )]
		public LineProperties	ZoomOutBorder
		{
			get
			{
				return m_ZoomOutBorder;
			}
			set
			{
				m_ZoomOutBorder = value;
			}
		}


		[Category( "Axis Configuration" )]
		[Description( "When the user selects a zoom out rect and this property is true the axes will zoom out as much as possible." )]
		[DefaultValue( true )]
		public bool	ZoomOutResetsAxes
		{
			get
			{
				return m_bZoomOutResetsAxes;
			}
			set
			{
				m_bZoomOutResetsAxes = value;
			}
		}

		[Category( "Axis Configuration" )]
		[Description( "The minimum page size that the user can select for the horizontal axis." )]
		[DefaultValue( 1 )]
		public float	MinHorzPageSize
		{
			get
			{
				return m_fMinHorzPageSize;
			}
			set
			{
				m_fMinHorzPageSize = value;
			}
		}

		[Category( "Axis Configuration" )]
		[Description( "The minimum page size that the user can select for the vertical axis." )]
		[DefaultValue( 1 )]
		public float	MinVertPageSize
		{
			get
			{
				return m_fMinVertPageSize;
			}
			set
			{
				m_fMinVertPageSize = value;
			}
		}

		/// <summary>
		/// Stops any current operation being performed by the tool.
		/// </summary>
		public override void CancelOperation()
		{
			GraphicsDeviceBase	device = GetDevice();

			// With nothing in progress, or no device to redraw, there is no selection overlay to
			// remove.
			if( !m_bProcessing || device == null )
				return;

			base.CancelOperation();

			// Refresh device so the selection doesn't show
			device.Refresh();
		}

		#region Mouse Events
		[EditorBrowsable( EditorBrowsableState.Never )]
		public override void OnBeginDrag( ref EventDescription eventDescription )
		{
			if( !Init( ref eventDescription ) )
				return;

			// If the start point can't be mapped onto the model plane, the drag never begins, and
			// the tool stays out of the processing state.
			if (!MapViewPointToModelPlane(ref eventDescription, ref m_StartPoint))
				return;

			base.OnBeginDrag( ref eventDescription );

			// Prepare the render surface for drawing the selection overlay
			m_Device.m_RenderSurface.SetControlFlagsForOverlayDrawing();
		}

		[EditorBrowsable( EditorBrowsableState.Never )]
		public override void OnDoDrag(
			ref EventDescription eventDescription )
		{
			// If the pointer leaves the plane, the last mapped point is kept, so the rectangle
			// stays where it was.
			if (!MapViewPointToModelPlane(ref eventDescription, ref m_CurrentPoint))
				return;

			// This will cause the control to redraw itself
			eventDescription.m_Device.Invalidate();
		}

		[EditorBrowsable( EditorBrowsableState.Never )]
		public override void OnEndDrag(
			ref EventDescription eventDescription )
		{
			double	dHorzStartValue = 0;
			double	dVertStartValue = 0;
			double	dHorzEndValue = 0;
			double	dVertEndValue = 0;

			// Normal flags are restored before any axis change, so the redraw that follows renders
			// the chart rather than the overlay.
			m_Device.m_RenderSurface.SetNormalControlFlags();

			MapPointToAxisValues(
				ref m_StartPoint,
				ref dHorzStartValue,
				ref dVertStartValue );
			MapPointToAxisValues(
				ref m_CurrentPoint,
				ref dHorzEndValue,
				ref dVertEndValue );

			// Test for zoom in
			if( IsZoomIn( dHorzStartValue, dVertStartValue, dHorzEndValue, dVertEndValue ) )
			{
				ZoomIn( dHorzStartValue, dVertStartValue, dHorzEndValue, dVertEndValue );
			}
			else
			{
				// With ZoomOutResetsAxes, any zoom-out drag shows the full range no matter how
				// large the selection is.
				if ( m_bZoomOutResetsAxes )
				{
					m_HorzAxis.Ruler.PagingMode = RulerPagingMode.None;
					m_VertAxis.Ruler.PagingMode = RulerPagingMode.None;
				}
				else
				{
					ZoomOut( dHorzStartValue, dVertStartValue, dHorzEndValue, dVertEndValue );
				}
			}

			// Refresh the device so the chart is redrawn
			eventDescription.m_Device.Refresh();

			// The base call comes after the axes change and the refresh.
			base.OnEndDrag( ref eventDescription );
		}
		#endregion Mouse Events

		#region	Render
		[EditorBrowsable( EditorBrowsableState.Never )]
		public override void Render( GraphicsDeviceBase device )
		{
			if( !m_bProcessing )
				return;

			Vector		vecModelMapPoint1 = new Vector();
			Vector		vecModelMapPoint2 = new Vector();
			MapPointToAxisRuler(
				ref m_StartPoint,
				ref vecModelMapPoint1 );
			MapPointToAxisRuler(
				ref m_CurrentPoint,
				ref vecModelMapPoint2 );

			// vec1 is the diagonal from the start to the current point in model space. Its
			// projections onto the horizontal and vertical axis directions give the two remaining
			// corners of the rectangle.
			Vector	vec1 = new Vector();
			Vector	vecOut = new Vector();
			vec1.Subtract( ref vecModelMapPoint2, ref vecModelMapPoint1 );
			float	fDotProduct;
			// Corners are stored in order start, horizontal corner, end, vertical corner, so the
			// four points trace the rectangle's outline without crossing.
			Vector[]	pto = new Vector[4];
			m_Device.Project( m_Chart.View, ref vecModelMapPoint1, ref pto[0] );
			fDotProduct = m_vecHorzAxis.DotProduct( ref vec1 );
			vecOut.Multiply( ref m_vecHorzAxis, fDotProduct );
			pto[1] = vecModelMapPoint1;
			// Corner 1 is the start point moved along the horizontal axis by the diagonal's
			// horizontal component.
			pto[1].Add( ref vecModelMapPoint1, ref vecOut );
			m_Device.Project( m_Chart.View, ref pto[1], ref pto[1] );
			m_Device.Project( m_Chart.View, ref vecModelMapPoint2, ref pto[2] );
			fDotProduct = m_vecVertAxis.DotProduct( ref vec1 );
			vecOut.Multiply( ref m_vecVertAxis, fDotProduct );
			pto[3] = vecModelMapPoint1;
			// Corner 3 is the start point moved along the vertical axis by the diagonal's vertical
			// component.
			pto[3].Add( ref vecModelMapPoint1, ref vecOut );
			m_Device.Project(  m_Chart.View, ref pto[3], ref pto[3] );

			double	dHorzStartValue = 0;
			double	dVertStartValue = 0;
			double	dHorzEndValue = 0;
			double	dVertEndValue = 0;

			// The same IsZoomIn test as OnEndDrag picks the colours, so the rectangle's tint
			// during the drag matches the action taken on release.
			MapPointToAxisValues(
				ref m_StartPoint,
				ref dHorzStartValue,
				ref dVertStartValue );
			MapPointToAxisValues(
				ref m_CurrentPoint,
				ref dHorzEndValue,
				ref dVertEndValue );

			// Test for zoom in
			if( IsZoomIn( dHorzStartValue, dVertStartValue, dHorzEndValue, dVertEndValue ) )
			{
				device.SelectionRenderer.Render(
					m_ZoomInFillEffect,
					m_ZoomInBorder,
					pto );
			}
			else
			{
				device.SelectionRenderer.Render(
					m_ZoomOutFillEffect,
					m_ZoomOutBorder,
					pto );
			}
		}
		#endregion	Render

		protected void ZoomOut( double dHorzStartValue, double dVertStartValue, double dHorzEndValue,
								double dVertEndValue )
		{
			// Selection extents in axis units, unsigned, so the drag direction doesn't matter
			// here; direction was already decided by IsZoomIn.
			double	dSelRangeWidth = Math.Abs( dHorzStartValue - dHorzEndValue );
			double	dSelRangeHeight = Math.Abs( dVertStartValue - dVertEndValue );

			// Is there only one point?
			if ( dSelRangeWidth == 0 && dSelRangeHeight == 0 )
				return;

			// If we are free-distribution or have no page, zooming is impossible
			if ( dSelRangeWidth == 0 || dSelRangeHeight == 0 ||
				 m_HorzAxis.Ruler.PagingMode != RulerPagingMode.FixedPageSize ||
			     m_VertAxis.Ruler.PagingMode != RulerPagingMode.FixedPageSize ||
			     m_HorzAxis.Ruler.PageSize == 0 || m_VertAxis.Ruler.PageSize == 0 )
			{
				m_HorzAxis.Ruler.PagingMode = RulerPagingMode.None;
				m_VertAxis.Ruler.PagingMode = RulerPagingMode.None;
				return;
			}

			// The page grows by the ratio of the current page to the selection. For example, a
			// page of 10 with a selection width of 5 gives 10 * (10 / 5) = 20. The result is never
			// below MinHorzPageSize.
			double	dNewHorzPageSize = Math.Max(
				m_HorzAxis.Ruler.PageSize *
				( m_HorzAxis.Ruler.PageSize / dSelRangeWidth ),
				m_fMinHorzPageSize );

			// Same proportional growth for the vertical axis, never below MinVertPageSize.
			double	dNewVertPageSize = Math.Max(
				m_VertAxis.Ruler.PageSize *
				( m_VertAxis.Ruler.PageSize / dSelRangeHeight ),
				m_fMinVertPageSize );

            // Based upon the page sizes and the selected range, determine
            // the starting values for each axis
			double dHorzDelta = Math.Abs( dNewHorzPageSize - dSelRangeWidth ) / 2;
			double	dVertDelta = Math.Abs( dNewVertPageSize - dSelRangeHeight ) / 2;
			
			double	dNewHorzPageBeginValue =
				m_HorzAxis.RulerInstance.IsReverse ?
				Math.Max( dHorzStartValue, dHorzEndValue ) :
				Math.Min( dHorzStartValue, dHorzEndValue ) -
				dHorzDelta;

			double	dNewVertPageBeginValue =
				m_VertAxis.RulerInstance.IsReverse ?
				Math.Max( dVertStartValue, dVertEndValue ) :
				Math.Min( dVertStartValue, dVertEndValue ) -
				dVertDelta;

			// Paging mode is set before the page size and begin value, and CurrentPageMode last,
			// so the begin value is the one the ruler uses to place the page.
			m_HorzAxis.Ruler.PagingMode = RulerPagingMode.FixedPageSize;
			m_HorzAxis.Ruler.PageSize = dNewHorzPageSize;
			m_HorzAxis.Ruler.CurrentPageBeginValue = dNewHorzPageBeginValue;
			m_HorzAxis.Ruler.CurrentPageMode = RulerCurrentPageMode.BeginValue;
			m_VertAxis.Ruler.PagingMode = RulerPagingMode.FixedPageSize;
			m_VertAxis.Ruler.PageSize = dNewVertPageSize;
			m_VertAxis.Ruler.CurrentPageBeginValue = dNewVertPageBeginValue;
			m_VertAxis.Ruler.CurrentPageMode = RulerCurrentPageMode.BeginValue;
		}

		protected void ZoomIn( double dHorzStartValue, double dVertStartValue, double dHorzEndValue,
							   double dVertEndValue )
		{
			// The page size is equal to the selected range
			double	dNewPageSize = Math.Max(
				Math.Abs( dHorzStartValue - dHorzEndValue ),
				m_fMinHorzPageSize );

			double	dNewVertPageSize = Math.Max(
				Math.Abs( dVertStartValue - dVertEndValue ),
				m_fMinVertPageSize );

			if ( dNewPageSize <= 0 || dNewVertPageSize <= 0 )
				return;

			// PageBeginValue will be the lower left-hand corner
			// of the selection
			double	dHorzPageBeginValue =
				m_HorzAxis.RulerInstance.IsReverse ?
				Math.Max( dHorzStartValue, dHorzEndValue ) :
				Math.Min( dHorzStartValue, dHorzEndValue );
			double	dVertPageBeginValue =
				m_VertAxis.RulerInstance.IsReverse ?
				Math.Max( dVertStartValue, dVertEndValue ) :
				Math.Min( dVertStartValue, dVertEndValue );

			m_HorzAxis.Ruler.PagingMode = RulerPagingMode.FixedPageSize;
			m_HorzAxis.Ruler.PageSize = dNewPageSize;
			m_HorzAxis.Ruler.CurrentPageBeginValue = dHorzPageBeginValue;
			m_HorzAxis.Ruler.CurrentPageMode = RulerCurrentPageMode.BeginValue;
			m_VertAxis.Ruler.PagingMode = RulerPagingMode.FixedPageSize;
			m_VertAxis.Ruler.PageSize = dNewVertPageSize;
			m_VertAxis.Ruler.CurrentPageBeginValue = dVertPageBeginValue;
			m_VertAxis.Ruler.CurrentPageMode = RulerCurrentPageMode.BeginValue;
		}

		// Is the movement a zoom in or a zoom out?
		protected bool IsZoomIn( double dHorzStartValue, double dVertStartValue, double dHorzEndValue,
								 double dVertEndValue )
		{
			// If the reverse flags are set the values on the axis are opposite. For example if
			// the reverse flag is set for the HorzAxis then start value will be larger than the endValue.
			bool	bRetVal = true;
			// Zoom in only when both axes moved in the zoom-in direction. On normal axes that
			// means the horizontal value increases and the vertical value decreases. Equal start
			// and end values fail the strict comparisons, so a click without movement is treated
			// as zoom out.
			if (m_HorzAxis.RulerInstance.IsReverse)
				bRetVal = bRetVal && dHorzStartValue > dHorzEndValue;
			else
				bRetVal = bRetVal && dHorzStartValue < dHorzEndValue;

			// The vertical test is the inverse of the horizontal one, so the vertical value
			// decreases on a normal axis and increases on a reversed one.
			if (m_VertAxis.RulerInstance.IsReverse)
				bRetVal = bRetVal && dVertStartValue < dVertEndValue;
			else
				bRetVal = bRetVal && dVertEndValue < dVertStartValue;

			return bRetVal;
		}

		#region Member Variables
		/// <summary>
		/// The fill effect used to paint the selected area in
		/// the chart when the tool will zoom in.
		/// </summary>
		protected FillEffect		m_ZoomInFillEffect = new FillEffect(
			System.Drawing.Color.FromArgb(32, 0, 0, 255) );

		/// <summary>
		/// The border used to paint the selected area in
		/// the chart when the tool will zoom in.
		/// </summary>
		protected LineProperties		m_ZoomInBorder  =
			new LineProperties();

		/// <summary>
		/// The fill effect used to paint the selected area in
		/// the chart when the tool will zoom out.
		/// </summary>
		protected FillEffect		m_ZoomOutFillEffect = new FillEffect(
			System.Drawing.Color.FromArgb(32, 255, 0, 0) );

		/// <summary>
		/// The border used to paint the selected area in
		/// the chart when the tool will zoom out.
		/// </summary>
		protected LineProperties		m_ZoomOutBorder = new LineProperties();

		/// <summary>
		/// Default constructor.
		/// </summary>
		public DataZoomTool()
		{
		}

		/// <summary>
		/// The minimum page size that the user can select for the horizontal axis.
		/// </summary>
		protected float	m_fMinHorzPageSize = 1;
		
		/// <summary>
		/// The minimum page size that the user can select for the vertical axis.
		/// </summary>
		protected float	m_fMinVertPageSize = 1;


		/// <summary>
		/// When the user selects a zoom out rect and this flag set
		/// the axes will zoom out as much as possible.
		/// </summary>
		protected bool	m_bZoomOutResetsAxes = true;

		#endregion Member Variables
	}
}
