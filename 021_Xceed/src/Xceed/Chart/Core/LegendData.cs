using System;
using System.ComponentModel;
using System.Drawing;
using System.Runtime.InteropServices;
using Xceed.Chart.Standard;
using Xceed.Chart.GraphicsCore;
using Xceed.Chart.Graphics2D;
using Xceed.Chart.Graphics2D.Shapes;
using Xceed.Chart.GraphicsGL;
using Xceed.Chart;
using Xceed.Chart.Utilities;
using Xceed.Chart.Core;
using System.Drawing.Design;

namespace Xceed.Chart.Core
{
	/// <summary>
	/// LegendData represents all the data rendered inside the legend.
	/// </summary>
	[ClassInterface( ClassInterfaceType.AutoDual ) ]
	[Editor(typeof(Xceed.Chart.Utilities.ObjectEditor),typeof(UITypeEditor))]
	[SerializableAttribute]
	public class LegendData : LegendComponent
	{
		/// <summary>
		/// Creates an instance of LegendData.
		/// </summary>
		public LegendData()
		{
			m_nExpandMode = LegendExpandMode.RowsOnly;

			m_nMarkSize = 7;
			m_nRowCount = 10;
			m_nColCount = 10;

			m_nTextOffset = 4;

			m_TextProps = new ChartText();
			m_TextProps.HorzAlign = HorzAlign.Center;
			m_TextProps.Backplane.Visible = false;

			m_nInflateCellWidth = 4;
			m_nInflateCellHeight = 4;

			DataItems = new LegendDataItemCollection();

			m_HorizontalLinesProps  = new LineProperties();
			m_VerticalLinesProps    = new LineProperties();
			m_OutlineHorizontalLinesProps = new LineProperties();
			m_OutlineVerticalLinesProps   = new LineProperties();			
		}

		/// <summary>
		/// Updates the backpointers of the object.
		/// </summary>
		/// <param name="parent">The parent object to refer to for the backpointers.</param>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public override void  UpdateBackpointers(Xceed.Chart.Utilities.IRebindableParent parent)
		{
			m_Parent = parent;
			// Caches the owning legend. The outer grid lines read its ItemRectangle.
			m_Legend = (Legend)m_Parent.ConvertTo(typeof(Legend));

			ReflectorReplicator utility = new ReflectorReplicator();
			utility.UpdateBackpointers(this,m_Parent);
		}

		/// <summary>
		/// Clears the backpointers that this object holds with its parent.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public override void  ClearBackpointers()
		{
			m_Parent = null;
			m_Legend = null;

			ReflectorReplicator utility = new ReflectorReplicator();
			utility.ClearBackpointers(this);
		}

		#region Public Properties
		/// <summary>
		/// The expand strategy of the legend.
		/// </summary>
		[Category("General")]
		[Description("The expand strategy of the legend.")]
		[DefaultValue(LegendExpandMode.RowsOnly)]
		public LegendExpandMode ExpandMode
		{
			get { return m_nExpandMode; }
			set { m_nExpandMode = value; }
		}

		/// <summary>
		/// The maximum number of rows when ExpandMode is <see cref="LegendExpandMode.RowsFixed">LegendExpandMode.RowsFixed</see>.
		/// </summary>
		[Category("General")]
		[Description("The maximum number of rows when ExpandMode is LegendExpandMode.RowsFixed.")]
		[DefaultValue(10)]
		public int RowCount
		{
			get { return m_nRowCount; }
			// Values below 1 are ignored. A zero count would cause division by zero in
			// GetColumnCount, GetRowCount and GetRowCol.
			set { if( value >= 1 ) {m_nRowCount = value; } }
		}

		/// <summary>
		/// The maximum number of columns when ExpandMode is <see cref="LegendExpandMode.ColsFixed">LegendExpandMode.ColsFixed</see>.
		/// </summary>
		[Category("General")]
		[Description("The maximum number of columns when ExpandMode is LegendExpandMode.ColsFixed.")]
		[DefaultValue(10)]
		public int ColCount
		{
			get { return m_nColCount; }
			// Values below 1 are ignored, for the same reason as RowCount.
			set { if( value >= 1 ) {m_nColCount = value;} }
		}

		/// <summary>
		/// An additional width inflate for each legend item.
		/// </summary>
		[Category("General")]
		[Description("An additional width inflate for each legend item.")]
		[DefaultValue(4)]
		public int InflateCellWidth
		{
			get { return m_nInflateCellWidth; }
			set { m_nInflateCellWidth = value; }
		}

		/// <summary>
		/// An additional height inflate for each legend item.
		/// </summary>
		[Category("General")]
		[Description("An additional height inflate for each legend item.")]
		[DefaultValue(4)]
		public int InflateCellHeight
		{
			get { return m_nInflateCellHeight; }
			set { m_nInflateCellHeight = value; }
		}

		/// <summary>
		/// The size of the legend items mark.
		/// </summary>
		[Category("General")]
		[Description("The size of the legend items mark.")]
		[DefaultValue(7)]
		public int MarkSize
		{
			get { return m_nMarkSize; }
			set { m_nMarkSize = value; }
		}

		/// <summary>
		/// The offset of the legend item texts from the legend item marks.
		/// </summary>
		[Category("General")]
		[Description("The offset of the legend item texts from the legend item marks.")]
		[DefaultValue(4)]
		public int TextOffset
		{
			get { return m_nTextOffset; }
			set { m_nTextOffset = value; }
		}

		/// <summary>
		/// The data contained in the legend when legend mode is <see cref="LegendMode.Manual">LegendMode.Manual</see>
		/// </summary>
		[Category("General")]
		[Description("The data contained in the legend when legend mode is LegendMode.Manual")]
		public LegendDataItemCollection Items
		{
			get { return DataItems; }
			set 
			{
				DataItems = value;
				// Rebinds the new collection to the current parent. Before UpdateBackpointers
				// runs, m_Parent may not be set yet.
				DataItems.UpdateBackpointers(m_Parent);
			}
		}

		/// <summary>
		/// The text properties of the legend data item texts.
		/// </summary>
		[Category("General")]
		[Description("The text properties of the legend data item texts.")]
		public ChartText TextProps
		{
			get { return m_TextProps; }
			set { m_TextProps = value; }
		}

		/// <summary>
		/// The line properties used to draw the horizontal legend grid lines.
		/// </summary>
		[Category("General")]
		[Description("The line properties used to draw the horizontal legend grid lines.")]
		public LineProperties HorizontalLinesProps
		{
			get { return m_HorizontalLinesProps; }
			set { m_HorizontalLinesProps = value; }
		}

		/// <summary>
		/// The line properties used to draw the vertical legend grid lines.
		/// </summary>
		[Category("General")]
		[Description("The line properties used to draw the vertical legend grid lines.")]
		public LineProperties VerticalLinesProps
		{
			get { return m_VerticalLinesProps; }
			set { m_VerticalLinesProps = value; }
		}

		/// <summary>
		/// The line properties used to draw the outer horizontal legend grid lines.
		/// </summary>
		[Category("General")]
		[Description("The line properties used to draw the outer horizontal legend grid lines.")]
		public LineProperties OutlineHorizontalLinesProps
		{
			get { return m_OutlineHorizontalLinesProps; }
			set { m_OutlineHorizontalLinesProps = value; }
		}

		/// <summary>
		/// The line properties used to draw the outer vertical legend grid lines.
		/// </summary>
		[Category("General")]
		[Description("The line properties used to draw the outer vertical legend grid lines.")]
		public LineProperties OutlineVerticalLinesProps
		{
			get { return m_OutlineVerticalLinesProps; }
			set { m_OutlineVerticalLinesProps = value; }
		}
		#endregion

		#region Public Methods
		/// <summary>
		/// Returns the LegendDataItem positionned at the specified row and col in the legend grid.
		/// </summary>
		/// <param name="row">The row to access in the grid.</param>
		/// <param name="col">The column to access in the grid.</param>
		public LegendDataItem GetRowCol(int row, int col)
		{
			int item = 0;
			switch( m_nExpandMode)
			{
				case LegendExpandMode.RowsOnly:
					// Only one column exists in this mode, so the column index is ignored. In
					// ColsOnly the row index is ignored in the same way.
					item = row;
					break;

				case LegendExpandMode.ColsOnly:
					item = col;
					break;

				case LegendExpandMode.RowsFixed:
					// RowsFixed fills column by column. With RowCount 10, row 3 of column 2 maps
					// to item 23. A (row, col) past the end of the list gets null, which every
					// caller skips.
					item = col*m_nRowCount+row;
					break;

				case LegendExpandMode.ColsFixed:
					// ColsFixed fills row by row. With ColCount 10, row 2 of column 3 maps to item
					// 23.
					item = row*m_nColCount+col;
					break;
			}

			// The last column (RowsFixed) or last row (ColsFixed) may be partly filled. Cells past
			// the item count have no item, and callers must handle null.
			if( item >= DataItems.Count )
				return null;

			return (LegendDataItem)DataItems[item];
		}
		#endregion

		#region Protected Fields
		/// <summary>
		/// The expand mode strategy
		/// </summary>
		protected LegendExpandMode m_nExpandMode;

		/// <summary>
		/// The size of a legend item mark when no item mark symbol exists.
		/// </summary>
		protected int m_nMarkSize;

		/// <summary>
		/// The maximum allowed number of rows in the legend when m_nExpandMode == LegendExpandMode.RowsFixed.
		/// </summary>
		protected int m_nRowCount;

		/// <summary>
		/// The maximum allowed number of columns in the legend when m_nExpandMode == LegendExpandMode.ColsFixed.
		/// </summary>
		protected int m_nColCount;

		/// <summary>
		/// The legend item grid content InflateCell width.
		/// </summary>
		protected int m_nInflateCellWidth;

		/// <summary>
		/// The legend item grid content InflateCell height. 
		/// </summary>
		protected int m_nInflateCellHeight;

		/// <summary>
		/// The offset between the legend item texts and the legend item marks.
		/// </summary>
		protected int	m_nTextOffset;

		/// <summary>
		/// The text properties used to render the legend item texts
		/// </summary>
		protected ChartText	m_TextProps;

		/// <summary>
		/// The legend data items contained in the legend.
		/// </summary>
		internal LegendDataItemCollection DataItems;

		/// <summary>
		/// The line properties used to draw the horizontal legend grid lines
		/// </summary>
		protected LineProperties m_HorizontalLinesProps;

		/// <summary>
		/// The line properties used to draw the vertical legend grid lines
		/// </summary>
		protected LineProperties m_VerticalLinesProps;

		/// <summary>
		/// The line properties used to draw the outer horizontal legend grid lines
		/// </summary>
		protected LineProperties m_OutlineHorizontalLinesProps;

		/// <summary>
		/// The line properties used to draw the outer vertical legend grid lines
		/// </summary>
		protected LineProperties m_OutlineVerticalLinesProps;
		#endregion
	
		#region Internal Fields
		/// <summary>
		/// The legend content real InflateCell width.
		/// </summary>
		[NonSerialized]
		public int m_nScaledInflateCellWidth;

		/// <summary>
		/// The legend content real InflateCell height.
		/// </summary>
		[NonSerialized]
		public int m_nScaledInflateCellHeight;

		/// <summary>
		/// The real size of a legend item mark.
		/// </summary>
		[NonSerialized]
		public int m_nScaledMarkSize;

		/// <summary>
		/// The real size of the text offset.
		/// </summary>
		[NonSerialized]
		public int m_nScaledTextOffset;
		#endregion

		#region Protected Fields
		/// <summary>
		/// Backpointer to the parent legend.
		/// </summary>
		[NonSerialized]
		protected Legend		m_Legend;
		#endregion
		
		/// <summary>
		/// Scales the property of the object.
		/// </summary>
		/// <param name="device">The target graphics device.</param>
		[EditorBrowsable(EditorBrowsableState.Never)]
		internal override void Scale2DObjectProperties(GraphicsDeviceBase device)
		{
			// Scales by the device factor, rounds to nearest, then truncates to an even number.
			// For example, 7 at scale 1.0 gives 7.5, then 7, then 6. At scale 1.5 it gives 11,
			// then 10. Even values split evenly on both sides of a centre line.
			m_nScaledInflateCellWidth = ((int)((float)m_nInflateCellWidth*device.m_fScale2DObjects+0.5f)/2)*2;
			m_nScaledInflateCellHeight = ((int)((float)m_nInflateCellHeight*device.m_fScale2DObjects+0.5f)/2)*2;
			m_nScaledTextOffset = ((int)((float)m_nTextOffset*device.m_fScale2DObjects+0.5f)/2)*2;
			m_nScaledMarkSize = ((int)((float)m_nMarkSize*device.m_fScale2DObjects+0.5f)/2)*2;
		}

		/// <summary>
		/// Returns the number of grid columns inside the legend.
		/// </summary>
		/// <returns>The number of columns in the legend grid.</returns>
		[EditorBrowsable(EditorBrowsableState.Never)]
		internal int GetColumnCount()
		{
			switch( m_nExpandMode)
			{
				case LegendExpandMode.RowsOnly:
					return 1;

				case LegendExpandMode.ColsOnly:
					return DataItems.Count;

				case LegendExpandMode.RowsFixed:
					// Rounds up so a partial column counts. For example, 23 items with RowCount 10
					// give 3 columns. An empty list gives 0 columns.
					if( (DataItems.Count % m_nRowCount) == 0 )
						return DataItems.Count/m_nRowCount;
					else
						return DataItems.Count/m_nRowCount+1;

				case LegendExpandMode.ColsFixed:
					// Columns are capped at ColCount. With fewer items than that, there is one
					// column per item.
					if( DataItems.Count > m_nColCount )
						return m_nColCount;
					else
						return DataItems.Count;

				// Unrecognised modes give an empty grid, so both renderers skip the grid lines.
				default:
					return 0;
			}
		}

		/// <summary>
		/// Returns the number of grid rows inside the legend.
		/// </summary>
		/// <returns>The number of rows in the legend grid.</returns>
		[EditorBrowsable(EditorBrowsableState.Never)]
		internal int GetRowCount()
		{
			switch( m_nExpandMode)
			{
				case LegendExpandMode.RowsOnly:
					return DataItems.Count;

				case LegendExpandMode.ColsOnly:
					return 1;

				case LegendExpandMode.RowsFixed:
					// Rows are capped at RowCount. With fewer items than that, there is one row
					// per item.
					if( DataItems.Count > m_nRowCount )
						return m_nRowCount;
					else
						return DataItems.Count;
				
				case LegendExpandMode.ColsFixed:
					// Rounds up so a partial row counts. For example, 23 items with ColCount 10
					// give 3 rows.
					if( (DataItems.Count % m_nColCount) == 0 )
						return DataItems.Count/m_nColCount;
					else
						return DataItems.Count/m_nColCount+1;

				default:
					return 0;
			}
		}

		#region 3D Rendering

		/// <summary>
		/// Render all the legend shadow projections and the legend grid to the given device.
		/// </summary>
		/// <param name="device">The target device to render to.</param>
		/// <param name="legend">The legend that renders the object.</param>
		[EditorBrowsable(EditorBrowsableState.Never)]
		internal override void Render(GLDevice device, Legend legend)
		{
			// Items are drawn before the grid, so grid lines appear on top of the cell contents.
			foreach(LegendDataItem item in DataItems)
			{
				item.Render(device,this);
			}
			// Resets the interactivity sink so the grid lines are not tied to the last item's
			// event target.
			device.SetEventSink(legend.InteractivityHandler,0);
			RenderDataGrid(device);
		}

		/// <summary>
		/// Draw all the horizontal legend grid lines.
		/// </summary>
		/// <param name="device">The rendering device to draw on.</param>
		protected void DrawHorizontalLines(GLDevice device)
		{
			if(!m_HorizontalLinesProps.CanRender())
				return;

			GLLine line = device.Line;

			float currentPos = m_rcItem.Top;

			device.ActivateLineProperties(m_HorizontalLinesProps);

			// Starts one unit right of the left edge so the line does not overdraw the outer
			// vertical line.
			line.v1.x = m_rcItem.Left+1;
			line.v2.x = m_rcItem.Right;
			line.v1.z = 0;
			line.v2.z = 0;
			
			// Only inner separators are drawn here: one fewer than the row count. The top and
			// bottom edges come from the outer lines. Each line goes below the tallest cell of its
			// row, so it assumes rows line up across columns.
			for(int i=0; i < GetRowCount()-1; i++)
			{
				float maxHeightRow = 0f;
				for(int j=0; j < GetColumnCount(); j++)
				{
					LegendDataItem item = GetRowCol(i,j);
					if( item != null )
					{
						if( item.GetItemBounds().Height > maxHeightRow )
							maxHeightRow = (float) item.GetItemBounds().Height;
					}
				}

				currentPos += maxHeightRow;

				line.v1.y = currentPos;
				line.v2.y = currentPos;
				line.RenderBorderSinglePass();
			}
		}

		/// <summary>
		/// Draw all the vertical legend grid lines.
		/// </summary>
		/// <param name="device">The rendering device to draw on.</param>
		protected void DrawVerticalLines(GLDevice device)
		{
			if(!m_VerticalLinesProps.CanRender())
				return;

			GLLine line = device.Line;
			device.ActivateLineProperties(m_VerticalLinesProps);

			float currentPos = m_rcItem.Left;

			line.v1.y = m_rcItem.Top;
			line.v2.y = m_rcItem.Bottom;
			line.v1.z = 0;
			line.v2.z = 0;

			// One fewer than the column count. Each line goes at the right edge of the widest cell
			// in that column.
			for(int i=0; i < GetColumnCount()-1; i++)
			{
				float maxColWidth = 0f;
				for(int j=0; j < GetRowCount();j++)
				{
					LegendDataItem item = GetRowCol(j,i);
					if( item != null )
					{
						if( item.GetItemBounds().Width > maxColWidth )
							maxColWidth = (float) item.GetItemBounds().Width;
					}
				}

				currentPos += maxColWidth;

				line.v1.x = currentPos;
				line.v2.x = currentPos;
				line.RenderBorderSinglePass();
			}
		}

		/// <summary>
		/// Draw vertical legend outer lines.
		/// </summary>
		/// <param name="device">The rendering device to draw on.</param>
		protected void DrawVerticalOuterLines(GLDevice device)
		{
			if(!m_OutlineVerticalLinesProps.CanRender())
				return;

			GLLine line = device.Line;

			line.v1.y = m_rcItem.Top;
			// Extends one unit down so this line meets the bottom horizontal outline.
			line.v2.y = m_rcItem.Bottom+1;
			line.v1.z = 0;
			line.v2.z = 0;

			device.ActivateLineProperties(m_OutlineVerticalLinesProps);

			// X comes from the parent legend's item rectangle, while Y comes from this object's
			// own bounds. UpdateBackpointers must have set m_Legend first.
			line.v1.x = m_Legend.ItemRectangle.Left;
			line.v2.x = m_Legend.ItemRectangle.Left;
			line.RenderBorderSinglePass();

			line.v1.x = m_Legend.ItemRectangle.Right;
			line.v2.x = m_Legend.ItemRectangle.Right;
			line.RenderBorderSinglePass();
		}

		/// <summary>
		/// Draw the horizontal legend outer lines.
		/// </summary>
		/// <param name="device">The rendering device to draw on.</param>
		protected void DrawHorizontalOuterLines(GLDevice device)
		{
			if(!m_OutlineHorizontalLinesProps.CanRender())
				return;

			GLLine line = device.Line;

			line.v1.x = m_Legend.ItemRectangle.Left+1;
			line.v2.x = m_Legend.ItemRectangle.Right;
			line.v1.z = 0;
			line.v2.z = 0;

			device.ActivateLineProperties(m_OutlineHorizontalLinesProps);

			line.v1.y = m_rcItem.Top;
			line.v2.y = m_rcItem.Top;
			line.RenderBorderSinglePass();

			line.v1.y = m_rcItem.Bottom;
			line.v2.y = m_rcItem.Bottom;
			line.RenderBorderSinglePass();
		}
		#endregion

		#region 2D Rendering
		/// <summary>
		/// Render all the legend grid primitives.
		/// </summary>
		/// <param name="device">The target device to render to.</param>
		/// <param name="legend">The legend that renders the object.</param>
		[EditorBrowsable(EditorBrowsableState.Never)]
		internal override void Render2D(GraphicsDeviceGDI device, Legend legend)
		{
			foreach(LegendDataItem item in DataItems)
			{
				item.Render2D(device,this);
			}
			device.SetEventSink(legend.InteractivityHandler,0);
			RenderDataGrid2D(device);
		}

		/// <summary>
		/// Draw all the horizontal legend grid lines.
		/// </summary>
		/// <param name="device">The rendering device to draw on.</param>
		protected void DrawHorizontalLines2D(GraphicsDeviceGDI device)
		{
			if(!m_HorizontalLinesProps.CanRender())
				return;

			device.ActivateLineProperties(m_HorizontalLinesProps,0);
			Line line = device.Line;

			float currentPos = m_rcItem.Top;

			line.v1.X = m_rcItem.Left+1;
			line.v2.X = m_rcItem.Right;
			
			for(int i=0; i < GetRowCount()-1; i++)
			{
				float maxHeightRow = 0f;
				for(int j=0; j < GetColumnCount(); j++)
				{
					LegendDataItem item = GetRowCol(i,j);
					if( item != null )
					{
						if( item.GetItemBounds().Height > maxHeightRow )
							maxHeightRow = (float) item.GetItemBounds().Height;
					}
				}

				currentPos += maxHeightRow;

				line.v1.Y = currentPos;
				line.v2.Y = currentPos;
				line.Render();
			}
		}

		/// <summary>
		/// Draw all the vertical legend grid lines.
		/// </summary>
		/// <param name="device">The rendering device to draw on.</param>
		protected void DrawVerticalLines2D(GraphicsDeviceGDI device)
		{
			if(!m_VerticalLinesProps.CanRender())
				return;

			Line line = device.Line;
			device.ActivateLineProperties(m_VerticalLinesProps,0);

			float currentPos = m_rcItem.Left;

			line.v1.Y = m_rcItem.Top;
			line.v2.Y = m_rcItem.Bottom;

			for(int i=0; i < GetColumnCount()-1; i++)
			{
				float maxColWidth = 0f;
				for(int j=0; j < GetRowCount();j++)
				{
					LegendDataItem item = GetRowCol(j,i);
					if( item != null )
					{
						if( item.GetItemBounds().Width > maxColWidth )
							maxColWidth = (float) item.GetItemBounds().Width;
					}
				}

				currentPos += maxColWidth;

				line.v1.X = currentPos;
				line.v2.X = currentPos;
				line.Render();
			}
		}

		/// <summary>
		/// Draw vertical legend outer lines.
		/// </summary>
		/// <param name="device">The rendering device to draw on.</param>
		protected void DrawVerticalOuterLines2D(GraphicsDeviceGDI device)
		{
			if(!m_OutlineVerticalLinesProps.CanRender())
				return;

			Line line = device.Line;

			line.v1.Y = m_rcItem.Top;
			line.v2.Y = m_rcItem.Bottom;

			device.ActivateLineProperties(m_OutlineVerticalLinesProps,0);

			line.v1.X = m_Legend.ItemRectangle.Left;
			line.v2.X = m_Legend.ItemRectangle.Left;
			line.Render();

			line.v1.X = m_Legend.ItemRectangle.Right;
			line.v2.X = m_Legend.ItemRectangle.Right;
			line.Render();
		}

		/// <summary>
		/// Draw the horizontal legend outer lines.
		/// </summary>
		/// <param name="device">The rendering device to draw on.</param>
		protected void DrawHorizontalOuterLines2D(GraphicsDeviceGDI device)
		{
			if(!m_OutlineHorizontalLinesProps.CanRender())
				return;

			Line line = device.Line;

			line.v1.X = m_Legend.ItemRectangle.Left+1;
			line.v2.X = m_Legend.ItemRectangle.Right;

			device.ActivateLineProperties(m_OutlineHorizontalLinesProps,0);

			line.v1.Y = m_rcItem.Top;
			line.v2.Y = m_rcItem.Top;
			line.Render();

			line.v1.Y = m_rcItem.Bottom;
			line.v2.Y = m_rcItem.Bottom;
			line.Render();
		}

		/// <summary>
		/// Render the legend grid lines to the given device.
		/// </summary>
		/// <param name="device">The target device to render to.</param>
		protected void RenderDataGrid2D(GraphicsDeviceGDI device)
		{
			// Skips the grid when neither dimension has cells, as with an empty item list.
			if( ( this.GetColumnCount() == 0 ) && ( this.GetRowCount() == 0 ) )
				return;

			// Turns antialiasing off so grid lines land on whole pixels. The previous mode is put
			// back afterwards, because the device is shared.
			System.Drawing.Drawing2D.SmoothingMode prevSmoothing = device.SmoothingMode;
			device.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.None;
			DrawHorizontalOuterLines2D(device);
			DrawHorizontalLines2D(device);
			DrawVerticalLines2D(device);
			DrawVerticalOuterLines2D(device);
			device.SmoothingMode = prevSmoothing;
		}

		/// <summary>
		/// Render the legend grid lines to the given device.
		/// </summary>
		/// <param name="device">The target device to render to.</param>
		protected void RenderDataGrid(GLDevice device)
		{
			if( ( this.GetColumnCount() == 0 ) && ( this.GetRowCount() == 0 ) )
				return;

			// Outer lines are drawn first, then inner lines, inside a 2D line mode.
			// Deactivate2DLines must match every Activate2DLines call.
			device.Activate2DLines(false);
			DrawHorizontalOuterLines(device);
			DrawHorizontalLines(device);
			DrawVerticalLines(device);
			DrawVerticalOuterLines(device);
			device.Deactivate2DLines();
		}
		#endregion

		#region Measure
		/// <summary>
		/// Measures the amount of space needed by the legend grid contents,
		/// such as the legend items, in 2D mode.
		/// </summary>
		/// <param name="device">The target device to use as a measure surface.</param>
		[EditorBrowsable(EditorBrowsableState.Never)]
		internal override void MeasureItem(GraphicsDeviceBase device)
		{
			// With no items, the bounds collapse to an empty rectangle and no item bounds are set.
			if( DataItems.Count == 0 )
			{	
				m_rcItem = new Rectangle(0,0,0,0);
				return;
			}

			bool hasMarks = false;

			LegendDataItem item;
			SizeF textSize = new SizeF(0,0);
			Size szPrim = new Size(0,0);
			int nNominalCellWidth,nNominalCellHeight;

			int nCurrentX = 0;
			int nCurrentY = 0;

			// Texts
			int nTextHeight;
			int nMaxTextHeight;
			int nTestCellWidth;

			// Sets the minimum row height to the font's line spacing, so rows of short or empty
			// text keep a full line of height.
			int nNominalCellSize = (int)device.TextRenderer.GetSharedFont(m_TextProps).m_fLineSpacing;

			// Each column gets its own width from its widest cell. Each column also gets its own
			// row height from its tallest text or mark. Rows in different columns may therefore
			// differ in height.
			for(int j=0; j < this.GetColumnCount(); j++)
			{
				nCurrentY = 0;

				// Initialize
				nNominalCellWidth = m_nScaledInflateCellWidth;

				hasMarks = false;
				nMaxTextHeight = 0;

				for(int i=0; i < this.GetRowCount(); i++)
				{
					item = GetRowCol(i,j);
					if( item != null )
					{
						textSize = m_TextProps.MeasureString(device,item.Text);
						szPrim.Width = (int)(textSize.Width+0.5f);
						szPrim.Height = (int)(textSize.Height+0.5f);

						nTextHeight = szPrim.Height;

						// Width = text + inflate, plus 2 text offsets if there is a mark or a line
						// sample. Add one mark size for a marker and two for a line sample. With
						// defaults at scale 1, text 40 with a mark and a line gives 44 + 8 + 6 +
						// 12 = 70.
						nTestCellWidth = szPrim.Width+m_nScaledInflateCellWidth;

						if( item.MarkShape != MarkShape.None || item.LineProps.CanRender() )
						{
							nTestCellWidth += 2*m_nScaledTextOffset;

							if( item.MarkShape != MarkShape.None )
							{
								nTestCellWidth += m_nScaledMarkSize;
								hasMarks = true;
							}
							if( item.LineProps.CanRender() )
							{
								nTestCellWidth += 2*m_nScaledMarkSize;
								hasMarks = true;
							}
						}

						if( nNominalCellWidth < nTestCellWidth )
							nNominalCellWidth = nTestCellWidth;

						if( nMaxTextHeight < nTextHeight )
							nMaxTextHeight = nTextHeight;
					}
				}

				// The cell height is determined by the maximum of the following
				if( nMaxTextHeight < nNominalCellSize )
					nMaxTextHeight = nNominalCellSize;

				// Marks only raise the row height when some cell in this column has a mark or line
				// sample and the mark is taller than the text.
				if( nMaxTextHeight > m_nScaledMarkSize || !hasMarks )
					nNominalCellHeight = nMaxTextHeight + m_nScaledInflateCellHeight;
				else
					nNominalCellHeight = m_nScaledMarkSize + m_nScaledInflateCellHeight;

				// (n*2)/2 gives back n, so the net effect is adding one pixel to every cell
				// height. For example, a text height of 13 plus an inflate of 4 gives a cell 18
				// high.
				nNominalCellHeight = ((nNominalCellHeight*2)/2)+1;

				// Every row slot advances Y, including empty ones in a partly filled column. The
				// column height is therefore always rows × cell height.
				for(int i=0; i < this.GetRowCount(); i++)
				{
					item = GetRowCol(i,j);
					
					if( item != null )
						item.SetItemBounds(new Rectangle(nCurrentX,nCurrentY,nNominalCellWidth,nNominalCellHeight));

					nCurrentY += nNominalCellHeight;
				}

				nCurrentX += nNominalCellWidth;
			}

			// The legend bounds are the summed column widths by the height of the last column.
			// These start at the origin and are moved later by Offset.
			szPrim.Width = (int)System.Math.Abs(nCurrentX);
			szPrim.Height= (int)System.Math.Abs(nCurrentY);

			m_rcItem = new Rectangle(0,0,szPrim.Width,szPrim.Height);
		}
		#endregion

		#region Scripting synchronization.
		/// <summary>
		/// Offsets the rectangles contained in the object.
		/// </summary>
		/// <param name="szOffset">The offset to apply.</param>
		[EditorBrowsable(EditorBrowsableState.Never)]
		internal override void Offset(Size szOffset)
		{	
			// Shifts the legend bounds and every item's bounds by the same amount, so the grid
			// lines stay aligned with the cells.
			m_rcItem = new Rectangle(m_rcItem.Left+szOffset.Width,m_rcItem.Top+szOffset.Height,
									m_rcItem.Width,m_rcItem.Height);

			for(int i=0; i < DataItems.Count; i++)
			{
				((LegendDataItem)DataItems[i]).Offset(szOffset);
			}
		}
		#endregion
	}
}
