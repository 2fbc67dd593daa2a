/*
 * Draws a surface series whose values sit on a regular grid, where each entry of
 * SurfaceData.DataSeriesCol is one Z row and a value's index within it is its X column. The
 * axis-range methods turn the grid size and the data's extremes into X, Y and Z ranges, and record
 * the Y extremes in paletteMinimum/paletteMaximum along the way. Each render path walks the
 * (GridSizeX-1)*(GridSizeZ-1) grid cells, skips any cell with a DBNull corner, and loads its
 * corners into the shared meshBuffer as two triangles. The triangles feed CPU polygon filling, GL
 * uniform fill, contour/mesh frame lines and outline picking, while dots are drawn per vertex.
 * PrepareRenderState caches the series index in m_extrudedBaseZ, which every path adds to the row
 * index to place the surface in depth.
 */
using System;
using System.ComponentModel;
using System.Drawing.Design;
using System.Runtime.InteropServices;
using System.Drawing;
using Xceed.Chart.Graphics2D;
using Xceed.Chart.GraphicsCore;
using Xceed.Chart.GraphicsGL;
using Xceed.Chart.Utilities;

namespace Xceed.Chart.Core
{
	/// <summary>
	/// Values live in a GridSurfaceData; the base class supplies the shared rendering state this
	/// class fills in: meshBuffer, the axes, baseCoordinate, the palette and the frame settings.
	/// </summary>
	[ClassInterface(ClassInterfaceType.AutoDual), Serializable]
	public class GridSurfaceSeries : SurfaceSeriesBase
	{
		public GridSurfaceSeries()
		{
			// Storage exists from construction, so Data and the render paths can use SurfaceData
			// before any series is assigned.
			SurfaceData = new GridSurfaceData();
		}

		/// <summary>
		/// Grid storage; each element of its DataSeriesCol is one Z row of values indexed by X.
		/// </summary>
		internal GridSurfaceData SurfaceData;

		/// <summary>
		/// Depth offset for this series' rows, copied from GetSeriesIndex in PrepareRenderState; it
		/// is not serialized, so it holds its default until that call runs.
		/// </summary>
		[NonSerialized]
		private int m_extrudedBaseZ;

		[Category("Data Series"),
		Description("Gives access to the GridSurfaceData object controlling the surface data storage.")]
		public GridSurfaceData Data
		{
			get
			{
				return SurfaceData;
			}
		}

		public override DataSeriesCollection GetDataSeries(DataSeriesMask included, DataSeriesMask excluded, bool forceAlign)
		{
			DataSeriesCollection col = new DataSeriesCollection();

			// A mask that does not match Values yields an empty collection, not null, so callers
			// can always enumerate the result.
			if(!MatchesMask(included, excluded, DataSeriesMask.Values))
				return col;

			foreach(DataSeries ds in SurfaceData.DataSeriesCol)
				col.Add(ds);

			return col;
		}

		#region implementation

		internal override string GetSeriesTypeStr()
		{
			return "GridSurface";
		}

		internal override SeriesType GetSeriesType()
		{
			return SeriesType.GridSurface;
		}

		/// <summary>
		/// Besides returning the minimum, the Y case stores the raw data minimum in paletteMinimum,
		/// so the palette follows the data even when the axis is widened.
		/// </summary>
		internal override object GetMinValue(DimensionType DimType, int nAxisId)
		{
			switch(DimType)
			{
				case DimensionType.XDimension:
					return (double) 0;

				case DimensionType.YDimension:
					paletteMinimum = SurfaceData.GetMinValue();
					// A flat surface drawn at a custom position below the data must still fall
					// inside the axis; e.g. data minimum 5 and position 2 returns 2 while
					// paletteMinimum stays 5.
					if(m_bDrawFlat && m_PositionMode == SurfacePositionMode.CustomValue
						&& m_dPositionValue < paletteMinimum)
					{
						return m_dPositionValue;
					}
					return paletteMinimum;

				case DimensionType.ZDimension:
					// Rows occupy Z slots starting at the series index, matching the
					// m_extrudedBaseZ offset used when drawing.
					return GetSeriesIndex();
			}
			return (double) 0;
		}

		internal override object GetMaxValue(DimensionType DimType, int nAxisId)
		{
			double max;

			switch(DimType)
			{
				case DimensionType.XDimension:
					// X runs over column indices, so GridSizeX 10 gives a maximum of 9; an empty
					// grid gives 0 instead of -1.
					max = GetCategoriesCount();
					return (max == 0) ? 0 : (max - 1);

				case DimensionType.YDimension:
					// As in GetMinValue, the palette keeps the data maximum while a higher flat
					// custom position only widens the axis.
					paletteMaximum = SurfaceData.GetMaxValue();
					if(m_bDrawFlat && m_PositionMode == SurfacePositionMode.CustomValue
						&& m_dPositionValue > paletteMaximum)
					{
						return m_dPositionValue;
					}
					return paletteMaximum;

				case DimensionType.ZDimension:
					// Last occupied Z slot: series index 2 with 4 rows gives 2+4-1 = 5; an
					// invisible series has span 0, so index 0 gives 0.
					max = GetSeriesIndex() + GetSeriesSpan();
					return (max == 0) ? 0 : (max - 1);
			}
			return 0;
		}

		internal override int GetCategoriesCount()
		{
			return SurfaceData.GridSizeX;
		}

		internal override int GetLevelsCount()
		{
			// The palette bounds are refreshed from the data before the base computes the level
			// count, which may otherwise see stale values.
			paletteMinimum = SurfaceData.GetMinValue();
			paletteMaximum = SurfaceData.GetMaxValue();

			return base.GetLevelsCount();
		}

		internal override int GetSeriesSpan()
		{
			// A hidden series claims no depth, which also shrinks the Z maximum computed in
			// GetMaxValue.
			if(!IsVisible)
				return 0;

			return SurfaceData.GridSizeZ;
		}

		/// <summary>
		/// The flat index is split into column and row by the number of cells per row; with
		/// GridSizeX 5 the count is 4, so index 9 gives X=1, Z=2. This is the inverse of the
		/// picking key built in RenderOutline.
		/// </summary>
		internal override string GetFormattedString(int index, string sFormatString)
		{
			if(sFormatString == null)
				return "";

			string result = sFormatString;
			int X = index % GetSampleCount();
			int Z = index / GetSampleCount();
			double dVal = CommonFunctions.ToDouble(SurfaceData.GetValue(X, Z));

			// "V" is replaced with the grid value at (X, Z), formatted by m_ValueFormat, before
			// the %E keys are substituted.
			ReplaceFormattedValue("V", dVal, m_ValueFormat, ref result);

			//replace standard key words
			result = result.Replace("%EP", index.ToString());
			result = result.Replace("%EX", X.ToString());
			result = result.Replace("%EZ", Z.ToString());

			return result;
		}

		internal override void SetDataSeries(DataSeriesCollection dataSeriesCollection)
		{
			// Incoming series become the grid rows; the grid dimensions then come from this data.
			SurfaceData.AssignDataSeries(dataSeriesCollection);
		}

		#endregion

		#region CPU rendering

		/// <summary>
		/// Each cell is drawn as two triangles through BuildFillPolygons, in the order the
		/// GridIterator picks for the current renderPass.
		/// </summary>
		internal override void Draw1CPU()
		{
			// Iterate the mesh triangles to draw the surface
			Vector	pt = new Vector();
			float base_x, base_z;
			int quad_index, nb_quads;
			DataSeries ds_z0, ds_z1;
			object x00, x01, x11, x10;
			MeshGeometry.ContourVertex temp;

			GridIterator iterator = new GridIterator();
			iterator.Init(renderPass, SurfaceData.GridSizeX, SurfaceData.GridSizeZ);

			int x = iterator.FirstX;
			int z = iterator.FirstZ;
			
			// The loop only counts cells, while the iterator supplies x and z; GridSizeX 4 and
			// GridSizeZ 3 give 3*2 = 6 cells.
			nb_quads = (SurfaceData.GridSizeX - 1)
				* (SurfaceData.GridSizeZ - 1);

			for(quad_index = 0; quad_index < nb_quads; quad_index++, iterator.Increment(ref x, ref z))
			{
				// all values are needed anyway
				ds_z0 = (DataSeries) SurfaceData.DataSeriesCol[z];
				// Row z+1 is read, so z from the iterator must stop one short of GridSizeZ.
				ds_z1 = (DataSeries) SurfaceData.DataSeriesCol[z + 1];

				x00 = ds_z0.GetValueForIndex(x);
				// One missing corner drops the whole cell and leaves a hole; continue still runs
				// the for clause, so the iterator keeps advancing in step with quad_index.
				if(x00 == DBNull.Value) continue;
				x01 = ds_z0.GetValueForIndex(x + 1);
				if(x01 == DBNull.Value) continue;
				x11 = ds_z1.GetValueForIndex(x + 1);
				if(x11 == DBNull.Value) continue;
				x10 = ds_z1.GetValueForIndex(x);
				if(x10 == DBNull.Value) continue;

				// add the series extruded depth to have the right z 
				// (values are already organized by series)
				base_x = XAxis.GetValueCoordinate(x); // constant on x
				pt.x = XAxis.GetValueCoordinate(x+1);

				meshBuffer.LowerLeft.coordinates.x = base_x;
				meshBuffer.LowerRight.coordinates.x = pt.x;
				meshBuffer.UpperLeft.coordinates.x = base_x;

				// Adding m_extrudedBaseZ places row z of the series with index 2 at Z slot z+2,
				// inside the range GetMinValue/GetMaxValue report.
				base_z = ZAxis.GetValueCoordinate(m_extrudedBaseZ + z);
				pt.z = ZAxis.GetValueCoordinate(m_extrudedBaseZ + z+1);

				meshBuffer.LowerLeft.coordinates.z = base_z;
				meshBuffer.LowerRight.coordinates.z = base_z;
				meshBuffer.UpperLeft.coordinates.z = pt.z;

				// Flat drawing puts every corner, including the far one kept in pt, at
				// baseCoordinate, while the data values below are still set.
				if (m_bDrawFlat)
				{
					pt.y = baseCoordinate;
					meshBuffer.LowerLeft.coordinates.y = baseCoordinate;
					meshBuffer.LowerRight.coordinates.y = baseCoordinate;
					meshBuffer.UpperLeft.coordinates.y = baseCoordinate;
				}
				else
				{
					meshBuffer.LowerLeft.coordinates.y
						= YAxis.GetValueCoordinate(CommonFunctions.ToDouble(x00));
					meshBuffer.LowerRight.coordinates.y
						= YAxis.GetValueCoordinate(CommonFunctions.ToDouble(x01));
					meshBuffer.UpperLeft.coordinates.y
						= YAxis.GetValueCoordinate(CommonFunctions.ToDouble(x10));
					pt.y = YAxis.GetValueCoordinate(CommonFunctions.ToDouble(x11));
				}

				// Raw values are stored next to the positions, so each vertex still carries its
				// data value when y is flattened.
				meshBuffer.LowerLeft.value = CommonFunctions.ToDouble(x00);
				meshBuffer.LowerRight.value = CommonFunctions.ToDouble(x01);
				meshBuffer.UpperLeft.value = CommonFunctions.ToDouble(x10);

				// Draw the first triangle of the quad
				BuildFillPolygons();

				// Move the quad one step forward
				temp = meshBuffer.LowerLeft;
				// Swapping the two lower vertices reuses the buffer for the second triangle; the
				// vertex held in temp then receives the x11 corner's value and its position from
				// pt.
				meshBuffer.LowerLeft = meshBuffer.LowerRight;
				meshBuffer.LowerRight = temp;

				temp.value = CommonFunctions.ToDouble(x11);
				temp.coordinates = pt;

				// Draw the second triangle of the quad
				BuildFillPolygons();
			}
		}

		#endregion

		#region GL rendering

		/// <summary>
		/// GL version of the fill: the same cell walk and skipping rules, with both triangles of
		/// every cell emitted between BeginTriangles and End.
		/// </summary>
		internal override void RenderUniformFill()
		{
			// Iterate the mesh triangles to draw the surface
			Vector tmp = new Vector();
			float base_x, base_z;
			int quad_index, nb_quads;
			DataSeries ds_z0, ds_z1;
			object x00, x01, x11, x10;
			MeshGeometry.ContourVertex temp;

			GridIterator iterator = new GridIterator();
			iterator.Init(renderPass, SurfaceData.GridSizeX, SurfaceData.GridSizeZ);

			int x = iterator.FirstX;
			int z = iterator.FirstZ;
			
			nb_quads = (SurfaceData.GridSizeX - 1) * (SurfaceData.GridSizeZ - 1);

			// All triangles go into one batch, so the loop must not begin or end other primitives.
			GLSurfacePolygon.BeginTriangles();

			for(quad_index = 0; quad_index < nb_quads; quad_index++, iterator.Increment(ref x, ref z))
			{
				// all values are needed anyway
				ds_z0 = (DataSeries) SurfaceData.DataSeriesCol[z];
				ds_z1 = (DataSeries) SurfaceData.DataSeriesCol[z + 1];

				x00 = ds_z0.GetValueForIndex(x);
				if(x00 == DBNull.Value) continue;
				x01 = ds_z0.GetValueForIndex(x + 1);
				if(x01 == DBNull.Value) continue;
				x11 = ds_z1.GetValueForIndex(x + 1);
				if(x11 == DBNull.Value) continue;
				x10 = ds_z1.GetValueForIndex(x);
				if(x10 == DBNull.Value) continue;

				// add the series extruded depth to have the right z 
				// (values are already organized by series)
				base_x = XAxis.GetValueCoordinate(x); // constant on x
				tmp.x = XAxis.GetValueCoordinate(x+1);

				meshBuffer.LowerLeft.coordinates.x = base_x;
				meshBuffer.LowerRight.coordinates.x = tmp.x;
				meshBuffer.UpperLeft.coordinates.x = base_x;

				base_z = ZAxis.GetValueCoordinate(m_extrudedBaseZ + z);
				tmp.z = ZAxis.GetValueCoordinate(m_extrudedBaseZ + z+1);

				meshBuffer.LowerLeft.coordinates.z = base_z;
				meshBuffer.LowerRight.coordinates.z = base_z;
				meshBuffer.UpperLeft.coordinates.z = tmp.z;

				if (m_bDrawFlat)
				{
					tmp.y = baseCoordinate;
					meshBuffer.LowerLeft.coordinates.y = baseCoordinate;
					meshBuffer.LowerRight.coordinates.y = baseCoordinate;
					meshBuffer.UpperLeft.coordinates.y = baseCoordinate;
				}
				else
				{
					meshBuffer.LowerLeft.coordinates.y
						= YAxis.GetValueCoordinate(CommonFunctions.ToDouble(x00));
					meshBuffer.LowerRight.coordinates.y
						= YAxis.GetValueCoordinate(CommonFunctions.ToDouble(x01));
					meshBuffer.UpperLeft.coordinates.y
						= YAxis.GetValueCoordinate(CommonFunctions.ToDouble(x10));
					tmp.y = YAxis.GetValueCoordinate(CommonFunctions.ToDouble(x11));
				}

				// Draw the first triangle of the quad
				meshBuffer.EmitTriangle();

				// Move the quad one step forward
				temp = meshBuffer.LowerLeft;
				meshBuffer.LowerLeft = meshBuffer.LowerRight;
				meshBuffer.LowerRight = temp;

				// Only the position is copied to the swapped vertex here; this path emits geometry
				// without per-vertex values.
				temp.coordinates = tmp;

				// Draw the second triangle of the quad
				meshBuffer.EmitTriangle();
			}

			GLSurfacePolygon.End();
		}

		/// <summary>
		/// Draws frame lines per cell: contour segments for the Contour styles, every cell edge for
		/// the Mesh styles, and otherwise only the outer border of the grid.
		/// </summary>
		internal override void RenderContourFrame(SceneGL scene)
		{
			// Iterate the mesh triangles to draw the surface contour
			Vector tmp = new Vector();
			float base_x, base_z;
			int quad_index, nb_quads;
			MeshGeometry.ContourVertex temp;
			
			// MeshContour enables both flags, so one pass draws contour segments and mesh edges
			// together.
			bool bContour = (m_FrameStyle == SurfaceFrameStyle.Contour || 
				m_FrameStyle == SurfaceFrameStyle.MeshContour);
			bool bMesh = (m_FrameStyle == SurfaceFrameStyle.Mesh ||
				m_FrameStyle == SurfaceFrameStyle.MeshContour);

			GridIterator iterator = new GridIterator();
			iterator.Init(renderPass, SurfaceData.GridSizeX, SurfaceData.GridSizeZ);

			int x = iterator.FirstX;
			int z = iterator.FirstZ;

			nb_quads = (SurfaceData.GridSizeX - 1) * (SurfaceData.GridSizeZ - 1);

			// Indices of the last cell column and row; GridSizeX 6 gives ni 4, the cell spanning
			// columns 4 and 5.
			int ni = SurfaceData.GridSizeX-2;
			int nj = SurfaceData.GridSizeZ-2;

			scene.SurfacePolygon.BeginLines();

			for(quad_index = 0; quad_index < nb_quads; quad_index++, iterator.Increment(ref x, ref z))
			{
				// all values are needed anyway
				DataSeries ds_z0 = (DataSeries) SurfaceData.DataSeriesCol[z];
				DataSeries ds_z1 = (DataSeries) SurfaceData.DataSeriesCol[z + 1];

				object x00 = ds_z0.GetValueForIndex(x);
				if(x00 == DBNull.Value) continue;
				object x01 = ds_z0.GetValueForIndex(x + 1);
				if(x01 == DBNull.Value) continue;
				object x11 = ds_z1.GetValueForIndex(x + 1);
				if(x11 == DBNull.Value) continue;
				object x10 = ds_z1.GetValueForIndex(x);
				if(x10 == DBNull.Value) continue;

				// add the series extruded depth to have the right z 
				// (values are already organized by series)
				base_x = XAxis.GetValueCoordinate(x); // constant on x
				tmp.x = XAxis.GetValueCoordinate(x + 1);

				meshBuffer.LowerLeft.coordinates.x = base_x;
				meshBuffer.LowerRight.coordinates.x = tmp.x;
				meshBuffer.UpperLeft.coordinates.x = base_x;

				base_z = ZAxis.GetValueCoordinate(m_extrudedBaseZ + z);
				tmp.z = ZAxis.GetValueCoordinate(m_extrudedBaseZ + z + 1);

				meshBuffer.LowerLeft.coordinates.z = base_z;
				meshBuffer.LowerRight.coordinates.z = base_z;
				meshBuffer.UpperLeft.coordinates.z = tmp.z;

				if (m_bDrawFlat)
				{
					tmp.y = baseCoordinate;
					meshBuffer.LowerLeft.coordinates.y = baseCoordinate;
					meshBuffer.LowerRight.coordinates.y = baseCoordinate;
					meshBuffer.UpperLeft.coordinates.y = baseCoordinate;
				}
				else
				{
					meshBuffer.LowerLeft.coordinates.y
						= YAxis.GetValueCoordinate(CommonFunctions.ToDouble(x00));
					meshBuffer.LowerRight.coordinates.y
						= YAxis.GetValueCoordinate(CommonFunctions.ToDouble(x01));
					meshBuffer.UpperLeft.coordinates.y
						= YAxis.GetValueCoordinate(CommonFunctions.ToDouble(x10));
					tmp.y = YAxis.GetValueCoordinate(CommonFunctions.ToDouble(x11));
				}

				meshBuffer.LowerLeft.value = CommonFunctions.ToDouble(x00);
				meshBuffer.LowerRight.value = CommonFunctions.ToDouble(x01);
				meshBuffer.UpperLeft.value = CommonFunctions.ToDouble(x10);

				if (bContour)
				{
					// Contour segments are emitted for each triangle of the cell, once before the
					// swap and once after.
					EmitFrameSegments();
				}

				// In mesh mode each cell draws only its left and front edges, so every inner edge
				// is drawn once, by the cell that has it as its left or front edge; without mesh
				// these edges are drawn only on the grid's first column and first row.
				if (bMesh || x == 0)
				{
					EmitFrameEdge(meshBuffer.UpperLeft, meshBuffer.LowerLeft);
				}
				
				if (bMesh || z == 0)
				{
					EmitFrameEdge(meshBuffer.LowerLeft, meshBuffer.LowerRight);
				}

				// Move the quad one step forward
				temp = meshBuffer.LowerLeft;
				meshBuffer.LowerLeft = meshBuffer.LowerRight;
				meshBuffer.LowerRight = temp;

				temp.value = CommonFunctions.ToDouble(x11);
				temp.coordinates = tmp;

				if (bContour)
				{
					EmitFrameSegments();
				}
				
				// After the swap the buffer holds the second triangle, whose edges supply the
				// border on the last cell column and the last cell row; this closes the border
				// that the left and front edges leave open.
				if (x == ni)
					EmitFrameEdge(meshBuffer.LowerLeft, meshBuffer.LowerRight);
				
				if (z == nj)
					EmitFrameEdge(meshBuffer.LowerRight, meshBuffer.UpperLeft);
			}

			GLSurfacePolygon.End();
		}

		/// <summary>
		/// Draws one point per grid vertex rather than per cell, so the iterator is set up with
		/// InitVertices and the count is GridSizeX*GridSizeZ.
		/// </summary>
		internal override void RenderDotFrame(SceneGL scene)
		{
			// iterate on all points
			DataSeries ds;
			object val;
			Vector pt = new Vector();

			GridIterator iterator = new GridIterator();
			iterator.InitVertices(renderPass, SurfaceData.GridSizeX, SurfaceData.GridSizeZ);

			int x = iterator.FirstX;
			int z = iterator.FirstZ;

			int count = SurfaceData.GridSizeX * SurfaceData.GridSizeZ;

			// The point size is taken from the frame line width.
			scene.Point.BeginPoints((float) m_FrameLine.Width);

			for(int i = 0; i < count; i++, iterator.Increment(ref x, ref z))
			{
				//get value on second axis
				ds = (DataSeries) SurfaceData.DataSeriesCol[z];
				val = ds.GetValueForIndex(x);

				// skip missing points
				if(val == DBNull.Value)
					continue;

				//calculate final coordinates
				pt.x = XAxis.GetValueCoordinate(x);
				pt.z = ZAxis.GetValueCoordinate(m_extrudedBaseZ + z);

				if (m_bDrawFlat)
				{
					pt.y = baseCoordinate;
				}
				else
				{
					pt.y = YAxis.GetValueCoordinate(CommonFunctions.ToDouble(val));
				}

				// Rasterize it
				if(m_bPaletteFrame)
				{
					// With a palette frame each point takes its value's palette color, either a
					// smooth blend or a banded color.
					if(m_bSmoothPalette)
						GLSurfacePolygon.Color(
							activePalette.GetDefaultSmoothColor(CommonFunctions.ToDouble(val)));
					else
						GLSurfacePolygon.Color(
							activePalette.GetDefaultColor(CommonFunctions.ToDouble(val)));
				}

				GLSurfacePolygon.Vertex(pt.x, pt.y, pt.z);
			}

			scene.Point.EndPoints();
		}

		/// <summary>
		/// Redraws the cells for mouse picking, tagging each cell with its own event key; it uses
		/// plain row-major loops instead of the GridIterator, so rows are fetched once per z.
		/// </summary>
		internal override void RenderOutline(SceneGL scene)
		{
			// Iterate the mesh triangles to update the mouse cursor
			int Key;
			float base_x, base_z;
			Vector tmp = new Vector();
			MeshGeometry.ContourVertex temp;

			int nQuadsX = SurfaceData.GridSizeX - 1;
			int nQuadsZ = SurfaceData.GridSizeZ - 1;

			for(int z = 0; z < nQuadsZ; z++)
			{
				DataSeries ds_z0 = (DataSeries) SurfaceData.DataSeriesCol[z];
				DataSeries ds_z1 = (DataSeries) SurfaceData.DataSeriesCol[z + 1];

				for(int x = 0; x < nQuadsX; x++)
				{
					// all values are needed anyway
					object x00 = ds_z0.GetValueForIndex(x);
					if(x00 == DBNull.Value) continue;
					object x01 = ds_z0.GetValueForIndex(x + 1);
					if(x01 == DBNull.Value) continue;
					object x11 = ds_z1.GetValueForIndex(x + 1);
					if(x11 == DBNull.Value) continue;
					object x10 = ds_z1.GetValueForIndex(x);
					if(x10 == DBNull.Value) continue;

					// add the series extruded depth to have the right z 
					// (values are already organized by series)
					base_x = XAxis.GetValueCoordinate(x); // constant on x
					tmp.x = XAxis.GetValueCoordinate(x + 1);

					meshBuffer.LowerLeft.coordinates.x = base_x;
					meshBuffer.LowerRight.coordinates.x = tmp.x;
					meshBuffer.UpperLeft.coordinates.x = base_x;

					base_z = ZAxis.GetValueCoordinate(m_extrudedBaseZ + z);
					tmp.z = ZAxis.GetValueCoordinate(m_extrudedBaseZ + z + 1);

					meshBuffer.LowerLeft.coordinates.z = base_z;
					meshBuffer.LowerRight.coordinates.z = base_z;
					meshBuffer.UpperLeft.coordinates.z = tmp.z;

					if (m_bDrawFlat)
					{
						tmp.y = baseCoordinate;
						meshBuffer.LowerLeft.coordinates.y = baseCoordinate;
						meshBuffer.LowerRight.coordinates.y = baseCoordinate;
						meshBuffer.UpperLeft.coordinates.y = baseCoordinate;
					}
					else
					{
						meshBuffer.LowerLeft.coordinates.y = YAxis.GetValueCoordinate(CommonFunctions.ToDouble(x00));
						meshBuffer.LowerRight.coordinates.y = YAxis.GetValueCoordinate(CommonFunctions.ToDouble(x01));
						meshBuffer.UpperLeft.coordinates.y = YAxis.GetValueCoordinate(CommonFunctions.ToDouble(x10));
						tmp.y = YAxis.GetValueCoordinate(CommonFunctions.ToDouble(x11));
					}

					// The key is the cell's row-major index; with 4 cells per row, z=2 and x=1
					// give 9, which GetFormattedString maps back to X=1, Z=2.
					Key =  z * nQuadsX + x;
					scene.SetEventSink((IObjectEventSink) InteractivitySettings, Key);

					meshBuffer.LowerLeft.value = CommonFunctions.ToDouble(x00);
					meshBuffer.LowerRight.value = CommonFunctions.ToDouble(x01);
					meshBuffer.UpperLeft.value = CommonFunctions.ToDouble(x10);

					// Draw the first triangle of the quad
					GLSurfacePolygon.BeginFan();
					// Each triangle is its own fan, drawn under the event key set just above.
					GLSurfacePolygon.Vertex(ref meshBuffer.LowerLeft.coordinates);
					GLSurfacePolygon.Vertex(ref meshBuffer.LowerRight.coordinates);
					GLSurfacePolygon.Vertex(ref meshBuffer.UpperLeft.coordinates);
					GLSurfacePolygon.End();

					// Move the quad one step forward
					temp = meshBuffer.LowerLeft;
					meshBuffer.LowerLeft = meshBuffer.LowerRight;
					meshBuffer.LowerRight = temp;

					temp.value = CommonFunctions.ToDouble(x11);
					temp.coordinates = tmp;

					// Draw the second triangle of the quad
					GLSurfacePolygon.BeginFan();
					GLSurfacePolygon.Vertex(ref meshBuffer.LowerLeft.coordinates);
					GLSurfacePolygon.Vertex(ref meshBuffer.LowerRight.coordinates);
					GLSurfacePolygon.Vertex(ref meshBuffer.UpperLeft.coordinates);
					GLSurfacePolygon.End();
				}
			}
		}

		#endregion

		#region texture generation / application

		internal override bool ShouldSkipRender()
		{
			// Rendering is skipped whenever the grid data reports itself as impulse data.
			return SurfaceData.IsImpulse();
		}

		internal override int GetSampleCount()
		{
			// This is the number of cells per row, not of vertices, and it is the divisor
			// GetFormattedString uses.
			return SurfaceData.GridSizeX - 1;
		}

		/// <summary>
		/// Texture coordinates come from a plane spanning the series' X and Z extent at y=0; the
		/// origin is the (x_min, z_min) corner, U runs along Z and V runs along X.
		/// </summary>
		internal override void SetTexturePlanes(SceneGL scene)
		{
			// (1) Find the axis spans

			// only X and Z dimensions are needed 
			// since texture planes are both parallel to xz plane
			// Y is 0
			double x_min=0, x_max=0;
			// If either range cannot be obtained, the planes are left unchanged.
			if (!GetMinMaxValueDbl(DimensionType.XDimension, XAxis.AxisId, ref x_min, ref x_max))
				return;

			double z_min=0, z_max=0;
			if(!GetMinMaxValueDbl(DimensionType.ZDimension, XAxis.AxisId, ref z_min, ref z_max))
				return;

			float x_min_f = XAxis.GetValueCoordinate(CommonFunctions.ToDouble(x_min));
			float x_max_f = XAxis.GetValueCoordinate(CommonFunctions.ToDouble(x_max));
			float z_min_f = ZAxis.GetValueCoordinate(CommonFunctions.ToDouble(z_min));
			float z_max_f = ZAxis.GetValueCoordinate(CommonFunctions.ToDouble(z_max));

			Vector origin = new Vector(x_min_f, 0, z_min_f);
			Vector U = new Vector(x_min_f, 0, z_max_f);
			Vector V = new Vector(x_max_f, 0, z_min_f);

			scene.CurrentTexture.SetTextureGenerationPlanes(ref origin, ref U, ref V);
		}

		internal override void PrepareRenderState(SceneGL scene)
		{
			// The base state is prepared first; then the series index is cached for the Z offset
			// that every render path adds.
			base.PrepareRenderState(scene);
			m_extrudedBaseZ = GetSeriesIndex();
		}

		#endregion
	}
}
