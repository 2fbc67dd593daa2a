/*
 * Turns a grid of sampled points into a 3D mesh surface chart series, where every grid node
 * carries its own X, Y (value) and Z coordinate and so need not lie on a regular lattice. The data
 * lives in a MeshSurfaceData object whose rows (m_Levels) each hold parallel value, X and Z data
 * series. The axis-range queries read the data bounds and cache the X and Z extremes, which
 * SetTexturePlanes later uses. The render methods walk the grid cell by cell, skip any cell with a
 * DBNull corner, map the four corners through the X, Y and Z axes, and split each cell into two
 * triangles for filling, frame lines, outlines or dots.
 */
namespace Xceed.Chart.Core
{
	using System;
	using Xceed.Chart.Utilities;
	using Xceed.Chart.GraphicsCore;
	using Xceed.Chart.GraphicsGL;
	
	using System.ComponentModel;
	using System.Drawing;
	using System.Runtime.InteropServices;

	//----------------------------------------------------------------------------------
	// MeshSurfaceSeries
	//----------------------------------------------------------------------------------
	[ClassInterface(ClassInterfaceType.AutoDual)]
	[Serializable]
	public class MeshSurfaceSeries : SurfaceSeriesBase
	{
		/// <summary>
		/// Formatting for the X and Z coordinates used by GetFormattedString; the Y value is
		/// formatted with the base class's m_ValueFormat instead. Both objects are only exposed
		/// through read-only properties, so callers change their settings rather than replace them.
		/// </summary>
		internal ValueFormatting XValueFormatting = new ValueFormatting();
		internal ValueFormatting ZValueFormatting = new ValueFormatting();
		/// <summary>
		/// The grid store read by every method here; each entry of its m_Levels is a DataRow
		/// holding one grid row along Z.
		/// </summary>
		internal MeshSurfaceData SurfaceData;

		/// <summary>
		/// These four cached extremes are marked NonSerialized, so after deserialization they are 0
		/// until one of the refreshing methods runs again.
		/// </summary>
		[NonSerialized]
		double maxXValue;
		[NonSerialized]
		double maxZValue;
		[NonSerialized]
		double minXValue;
		[NonSerialized]
		double minZValue;

		[EditorBrowsable( EditorBrowsableState.Never )]
		public MeshSurfaceSeries()
		{
			// Starts with an empty grid, so ShouldSkipRender reports true until data is supplied.
			SurfaceData = new MeshSurfaceData();
		}//end MeshSurfaceSeries()

		//	Series Properties
		[Category("Data Series")]
		[Description("Gives access to the MeshSurfaceData object controlling the surface data storage.")]
		public MeshSurfaceData Data
		{
			get{return SurfaceData;}
			// Replacing the data object swaps the whole grid, but the cached X and Z extremes keep
			// their old values until the next range query.
			set{SurfaceData = value;}
		}//end Data property

		[Description("Gives access to the ValueFormatting object controlling the formatting of the X-values.")]
		[Category("Formatting")]
		public ValueFormatting ValueFormattingX
		{
			// There is no setter; the same ValueFormatting instance created with the series is
			// always returned.
			get{return XValueFormatting;}
		}

        [Category("Formatting"), Description("Gives access to the ValueFormatting object controlling the formatting of the Z-values.")]
		public ValueFormatting ValueFormattingZ
		{
			get{return ZValueFormatting;}
		}

		//	Series Methods
		public override DataSeriesCollection GetDataSeries(DataSeriesMask included, DataSeriesMask excluded, bool forceAlign)
		/////////////////////////////////////////////////////////////////////////////////////////////////////////////////////
		{
			// Builds a flat list of the series selected by the masks, taken row by row from the
			// grid. The mask tests do not depend on the row, so each row contributes the same
			// kinds. For example, with 3 rows and only Values and XValues matching, the result is
			// V0, X0, V1, X1, V2, X2 (6 entries).
			DataSeriesCollection dataSeries = new DataSeriesCollection();
			// An empty m_Levels yields an empty collection.
			foreach(DataRow level in SurfaceData.m_Levels ) 
			{
				if(MatchesMask(included,excluded,DataSeriesMask.Values))
				{
					dataSeries.Add(level.m_dsValues ); 
				}
				if(MatchesMask(included,excluded,DataSeriesMask.XValues))
				{
					dataSeries.Add( level.m_dsXValues ); 
				}
				if(MatchesMask(included,excluded,DataSeriesMask.ZValues))
				{
					dataSeries.Add( level.m_dsZValues );
				}
			}//end foreach level
			return dataSeries;
		}//end GetDataSeries()
		/////////////////

		//	Series Internals
		internal override string GetSeriesTypeStr()
		{
			return Localization.StringTable.GetString(25568);
		}//end GetSeriesTypeStr()

		internal override SeriesType GetSeriesType()
		{
			return SeriesType.MeshSurface;
		}//end GetSeriesType()

		/// <summary>
		/// Returns the lower bound for one axis dimension. For X and Z it also stores the result in
		/// the cache that SetTexturePlanes reads. For Y it stores it in paletteMinimum, which the
		/// palette uses.
		/// </summary>
		internal override object GetMinValue(DimensionType DimType, int nAxisId)
		{
			switch(DimType)
			{
				case DimensionType.XDimension:
					// The cached X, Z minimum and maximum are NonSerialized and are refreshed
					// here, in GetCategoriesCount and in GetSeriesSpan. SetTexturePlanes reads the
					// cached values, so one of these must run before it.
					minXValue = SurfaceData.GetMinValueX();
					return minXValue;
				case DimensionType.YDimension:
					// paletteMinimum always receives the true data minimum, even when the
					// flat-mode check below returns the lower custom position instead. For
					// example, data Y from 10 to 50 with a custom position of 5 gives an axis
					// minimum of 5 and a palette minimum of 10.
					paletteMinimum = SurfaceData.GetMinValueY();

					// If in "Flat" render mode then the minimum value should be no more
					// than the custom placement point
					if(m_bDrawFlat && m_PositionMode == SurfacePositionMode.CustomValue && m_dPositionValue < paletteMinimum)
						return m_dPositionValue;

					return paletteMinimum;
				case DimensionType.ZDimension:
					minZValue = SurfaceData.GetMinValueZ();
					return minZValue;
				default:
					// Unknown dimensions report 0.0 and leave all caches untouched.
					return 0.0;
			}//end switch
		}//end GetMinValue()

		/// <summary>
		/// Mirrors GetMinValue for the upper bounds. In flat mode with a custom position it widens
		/// the Y axis so the flat plane stays in range. For example, data Y from 10 to 50 with a
		/// custom position of 60 returns 60, while paletteMaximum stays 50.
		/// </summary>
		internal override object GetMaxValue(DimensionType DimType, int nAxisId)
		{
			switch(DimType)
			{
				case DimensionType.XDimension:
					maxXValue = SurfaceData.GetMaxValueX();
					return maxXValue;
				case DimensionType.YDimension:
					paletteMaximum = SurfaceData.GetMaxValueY();

					// If in "Flat" render mode then the maximum value should be at least
					// as high as the custom placement point
					if(m_bDrawFlat && m_PositionMode == SurfacePositionMode.CustomValue && m_dPositionValue > paletteMaximum)
						return m_dPositionValue;

					return paletteMaximum;
				case DimensionType.ZDimension:
					maxZValue = SurfaceData.GetMaxValueZ();
					return maxZValue;
				default:
					return 0.0;
			}//end switch
		}//end GetMaxValue()

		internal override int GetCategoriesCount()
		{
			// Refreshes the X extremes before delegating, so the base class and later texture
			// setup see current bounds.
			minXValue = SurfaceData.GetMinValueX();
			maxXValue = SurfaceData.GetMaxValueX();

			// This calls base.GetCategoriesCount to complete the calculation
			// and return the value
			return base.GetCategoriesCount();
		}//end GetCategoriesCount()

		internal override int GetLevelsCount()
		{
			// Refreshes both palette bounds from the raw Y data before the base class computes the
			// level count from them. No flat-mode adjustment is applied here.
			paletteMinimum = SurfaceData.GetMinValueY();
			paletteMaximum = SurfaceData.GetMaxValueY();

			return base.GetLevelsCount();
		}//end GetLevelsCount()

		internal override int GetSeriesSpan()
		{
			// An invisible series reports a span of 0 and returns early, so the Z cache is not
			// refreshed on this path.
			if( ! IsVisible )
				return 0;

			minZValue = SurfaceData.GetMinValueZ();
			maxZValue = SurfaceData.GetMaxValueZ();

			return base.GetSeriesSpan();
		}//end GetSeriesSpan()

		internal override string GetFormattedString(int index, string sFormatString)
		{
			// A null format yields an empty label rather than an exception.
			if(sFormatString == null)
				return "";

			string text = sFormatString;
			// Splits a flat cell index into grid coordinates using GetSampleCount (GridSizeX - 1)
			// as the row width. For example, with GridSizeX 5 the width is 4, so index 9 gives
			// column 1 and row 2. GridSizeX must be at least 2, or the modulo divides by zero.
			int siXpos = index % this.GetSampleCount();
			int siZpos = index / this.GetSampleCount();

			// The Y, X and Z values of that single grid node are read as doubles for substitution
			// into the template.
			double curYVal = CommonFunctions.ToDouble(SurfaceData.GetValueY(siXpos, siZpos));
			double curXVal = CommonFunctions.ToDouble(SurfaceData.GetValueX(siXpos, siZpos));
			double curZVal = CommonFunctions.ToDouble(SurfaceData.GetValueZ(siXpos, siZpos));

			// Format Y, X, and Z
			ReplaceFormattedValue(Localization.StringTable.GetString(25596), curYVal, m_ValueFormat, ref text);
			// X and Z are formatted with this series' own formatting objects, so they can differ
			// from the Y value's format.
			ReplaceFormattedValue(Localization.StringTable.GetString(25614), curXVal, this.XValueFormatting, ref text);
			ReplaceFormattedValue(Localization.StringTable.GetString(25634), curZVal, this.ZValueFormatting, ref text);

			// Besides the three values, the template can show the flat index and its column and
			// row parts as plain integers.
			text = text.Replace(Localization.StringTable.GetString(25654), index.ToString());//end replace total item index
			text = text.Replace(Localization.StringTable.GetString(25672), siXpos.ToString());//end replace x index
			text = text.Replace(Localization.StringTable.GetString(25692), siZpos.ToString());//end replace z index

			return text;
		}//end GetFormattedString()

		internal override void SetDataSeries(DataSeriesCollection dataSeriesCollection)
		{
			// Incoming series are handed straight to the data object, which decides how they fill
			// the grid rows.
			SurfaceData.SetDataSeries(dataSeriesCollection);
		}//end SetDataSeries()

		/// <summary>
		/// Feeds each complete grid cell, as two triangles, to BuildFillPolygons, which reads the
		/// shared meshBuffer vertices. Cells are visited in the order set by GridIterator for the
		/// current renderPass. The loop runs a fixed number of times and the iterator supplies the
		/// row and column of each cell.
		/// </summary>
		internal override void BuildPolygons()
		{
			MeshGeometry.ContourVertex swapVertex;
			DataRow row, nextRow;
			object value00, value01, value11, value10, x00, x01, x11, x10, z00, z01, z11, z10;

			var corner = new Vector();
			GridIterator iterator = new GridIterator();
			
			// Init the offset index counter
			iterator.InitCells(renderPass, SurfaceData.GridSizeX, SurfaceData.GridSizeZ);
			// The starting cell comes from the iterator, so the walk does not have to begin at row
			// 0, column 0.
			int columnIndex = iterator.StartColumn;
			int rowIndex = iterator.StartRow;

			// One cell lies between each pair of adjacent nodes. For example, a 4 by 3 grid has 3
			// × 2 = 6 cells. A dimension of 1 or less gives no positive count and no cells.
			int cellCount = ( SurfaceData.GridSizeX-1 ) * ( SurfaceData.GridSizeZ-1 );

			for(int i = 0; (i < cellCount); i++)
			{
				// Each cell spans row rowIndex and the next row, so the iterator must never hand
				// out the last row as a cell start.
				row = (DataRow)SurfaceData.m_Levels[rowIndex];
				nextRow = (DataRow)SurfaceData.m_Levels[rowIndex + 1];

				// Add first three data points for triangle 1
				if( ( value00 = row.m_dsValues.GetValueForIndex(columnIndex) ) != System.DBNull.Value )
				{
					// All twelve corner values (Y, X and Z at four corners) must be non-DBNull.
					// The && chain stops at the first missing value, and the whole cell is then
					// skipped, leaving a hole in the surface.
					if( ( value01 = row.m_dsValues.GetValueForIndex(columnIndex + 1) ) != System.DBNull.Value )
					{
						if( ( value11 = nextRow.m_dsValues.GetValueForIndex(columnIndex + 1) ) != System.DBNull.Value )
						{
							if( ( value10 = nextRow.m_dsValues.GetValueForIndex(columnIndex) ) != System.DBNull.Value )
							{
								if( ( x00 = row.m_dsXValues.GetValueForIndex(columnIndex) ) != System.DBNull.Value )
								{
									if( ( x01 = row.m_dsXValues.GetValueForIndex(columnIndex + 1) ) != System.DBNull.Value )
									{
										if( ( x11 = nextRow.m_dsXValues.GetValueForIndex(columnIndex + 1) ) != System.DBNull.Value )
										{
											if( ( x10 = nextRow.m_dsXValues.GetValueForIndex(columnIndex) ) != System.DBNull.Value )
											{
												if( ( z00 = row.m_dsZValues.GetValueForIndex(columnIndex) ) != System.DBNull.Value )
												{
													if( ( z01 = row.m_dsZValues.GetValueForIndex(columnIndex + 1) ) != System.DBNull.Value )
													{
														if( ( z11 = nextRow.m_dsZValues.GetValueForIndex(columnIndex + 1) ) != System.DBNull.Value )
														{
															if( ( z10 = nextRow.m_dsZValues.GetValueForIndex(columnIndex) ) != System.DBNull.Value )
															{
																// The first triangle uses corners 00, 01 and 10.
																// Corner 11 is held in the local corner vector until
																// the second triangle.
																meshBuffer.FirstVertex.Position.x = XAxis.GetValueCoordinate(CommonFunctions.ToDouble(x00));
																meshBuffer.SecondVertex.Position.x = XAxis.GetValueCoordinate(CommonFunctions.ToDouble(x01));
																meshBuffer.ThirdVertex.Position.x = XAxis.GetValueCoordinate(CommonFunctions.ToDouble(x10));
																corner.x = XAxis.GetValueCoordinate(CommonFunctions.ToDouble(x11));

																meshBuffer.FirstVertex.Position.z = ZAxis.GetValueCoordinate( CommonFunctions.ToDouble(z00) );
																meshBuffer.SecondVertex.Position.z = ZAxis.GetValueCoordinate( CommonFunctions.ToDouble(z01) );
																meshBuffer.ThirdVertex.Position.z = ZAxis.GetValueCoordinate( CommonFunctions.ToDouble(z10) );
																corner.z = ZAxis.GetValueCoordinate( CommonFunctions.ToDouble(z11) );
																// If we are drawing a flat map then Y is fixed for all points
																if(m_bDrawFlat)
																{
																	corner.y = baseCoordinate;
																	meshBuffer.FirstVertex.Position.y = baseCoordinate;
																	meshBuffer.SecondVertex.Position.y = baseCoordinate;
																	meshBuffer.ThirdVertex.Position.y = baseCoordinate;
																}
																else
																{
																	meshBuffer.FirstVertex.Position.y = YAxis.GetValueCoordinate( CommonFunctions.ToDouble(value00) );
																	meshBuffer.SecondVertex.Position.y = YAxis.GetValueCoordinate( CommonFunctions.ToDouble(value01) );
																	meshBuffer.ThirdVertex.Position.y = YAxis.GetValueCoordinate( CommonFunctions.ToDouble(value10) );
																	corner.y = YAxis.GetValueCoordinate( CommonFunctions.ToDouble(value11) );
																}

																// Only the three triangle vertices get data values
																// here; the corner's value is assigned after the
																// swap below.
																meshBuffer.FirstVertex.Value = CommonFunctions.ToDouble(value00);
																meshBuffer.SecondVertex.Value = CommonFunctions.ToDouble(value01);
																meshBuffer.ThirdVertex.Value = CommonFunctions.ToDouble(value10);

																// Call the derived method to generate the actual polygons
																BuildFillPolygons();

																// Add triangle two by just adding the redundant point then the
																// last brand new point
																swapVertex = meshBuffer.FirstVertex;
																// Exchanging the first and second vertex keeps the
																// 01 and 10 points in the buffer. swapVertex then
																// receives corner 11's value and position before the
																// second BuildFillPolygons call.
																meshBuffer.FirstVertex = meshBuffer.SecondVertex;
																meshBuffer.SecondVertex = swapVertex;
																swapVertex.Value = CommonFunctions.ToDouble(value11);
																swapVertex.Position = corner;
																// Call the derived method to generate the actual polygons
																BuildFillPolygons();
															}
														}
													}
												}
											}
										}
									}
								}
							}
						}
					}
				}

				// Advances even when the cell was skipped, so the loop count and cell positions
				// stay in step.
				iterator.Advance(ref columnIndex, ref rowIndex);
			}//end foreach cell
		}//end BuildPolygons()

		/// <summary>
		/// Same cell walk and corner mapping as BuildPolygons, but it emits the two triangles of
		/// each cell directly between BeginTriangles and End. No vertex Value fields are set,
		/// because a single uniform fill needs no per-vertex data.
		/// </summary>
		internal override void RenderUniformFill()
		{
			MeshGeometry.ContourVertex swapVertex;
			DataRow row, nextRow;
			object value00;
			object value01;
			object value11;
			object value10;
			object x00;
			object x01;
			object x11;
			object x10;
			object z00;
			object z01;
			object z11;
			object z10;

			var corner = new Vector();
			GridIterator iterator = new GridIterator();

			// Init the offset index counter
			iterator.InitCells(renderPass, SurfaceData.GridSizeX, SurfaceData.GridSizeZ);
			int columnIndex = iterator.StartColumn;
			int rowIndex = iterator.StartRow;

			int cellCount = ( SurfaceData.GridSizeX-1 ) * ( SurfaceData.GridSizeZ-1 );

			// Every EmitTriangle call in the loop falls inside this one triangle batch, which is
			// closed once after the loop.
			GLSurfacePolygon.BeginTriangles();

			for(int i = 0; (i < cellCount); i++)
			{
				row = (DataRow)SurfaceData.m_Levels[rowIndex];
				nextRow = (DataRow)SurfaceData.m_Levels[rowIndex + 1];

				// Add first three data points for triangle 1
				if( ( value00 = row.m_dsValues.GetValueForIndex(columnIndex) ) != System.DBNull.Value )
				{
					if( ( value01 = row.m_dsValues.GetValueForIndex(columnIndex + 1) ) != System.DBNull.Value )
					{
						if( ( value11 = nextRow.m_dsValues.GetValueForIndex(columnIndex + 1) ) != System.DBNull.Value )
						{
							if( ( value10 = nextRow.m_dsValues.GetValueForIndex(columnIndex) ) != System.DBNull.Value )
							{
								if( ( x00 = row.m_dsXValues.GetValueForIndex(columnIndex) ) != System.DBNull.Value )
								{
									if( ( x01 = row.m_dsXValues.GetValueForIndex(columnIndex + 1) ) != System.DBNull.Value )
									{
										if( ( x11 = nextRow.m_dsXValues.GetValueForIndex(columnIndex + 1) ) != System.DBNull.Value )
										{
											if( ( x10 = nextRow.m_dsXValues.GetValueForIndex(columnIndex) ) != System.DBNull.Value )
											{
												if( ( z00 = row.m_dsZValues.GetValueForIndex(columnIndex) ) != System.DBNull.Value )
												{
													if( ( z01 = row.m_dsZValues.GetValueForIndex(columnIndex + 1) ) != System.DBNull.Value )
													{
														if( ( z11 = nextRow.m_dsZValues.GetValueForIndex(columnIndex + 1) ) != System.DBNull.Value )
														{
															if( ( z10 = nextRow.m_dsZValues.GetValueForIndex(columnIndex) ) != System.DBNull.Value )
															{
																meshBuffer.FirstVertex.Position.x = XAxis.GetValueCoordinate(CommonFunctions.ToDouble(x00));
																meshBuffer.SecondVertex.Position.x = XAxis.GetValueCoordinate(CommonFunctions.ToDouble(x01));
																meshBuffer.ThirdVertex.Position.x = XAxis.GetValueCoordinate(CommonFunctions.ToDouble(x10));
																corner.x = XAxis.GetValueCoordinate(CommonFunctions.ToDouble(x11));

																meshBuffer.FirstVertex.Position.z = ZAxis.GetValueCoordinate( CommonFunctions.ToDouble(z00) );
																meshBuffer.SecondVertex.Position.z = ZAxis.GetValueCoordinate( CommonFunctions.ToDouble(z01) );
																meshBuffer.ThirdVertex.Position.z = ZAxis.GetValueCoordinate( CommonFunctions.ToDouble(z10) );
																corner.z = ZAxis.GetValueCoordinate( CommonFunctions.ToDouble(z11) );
																// If we are drawing a flat map then Y is fixed for all points
																if(m_bDrawFlat)
																{
																	corner.y = baseCoordinate;
																	meshBuffer.FirstVertex.Position.y = baseCoordinate;
																	meshBuffer.SecondVertex.Position.y = baseCoordinate;
																	meshBuffer.ThirdVertex.Position.y = baseCoordinate;
																}
																else
																{
																	meshBuffer.FirstVertex.Position.y = YAxis.GetValueCoordinate( CommonFunctions.ToDouble(value00) );
																	meshBuffer.SecondVertex.Position.y = YAxis.GetValueCoordinate( CommonFunctions.ToDouble(value01) );
																	meshBuffer.ThirdVertex.Position.y = YAxis.GetValueCoordinate( CommonFunctions.ToDouble(value10) );
																	corner.y = YAxis.GetValueCoordinate( CommonFunctions.ToDouble(value11) );
																}

																// Now create two triangles
																meshBuffer.EmitTriangle();
																// Second triangle of the cell: first and second swap
																// roles, and swapVertex is given corner 11's
																// position before the second emit.
																swapVertex = meshBuffer.FirstVertex;
																meshBuffer.FirstVertex = meshBuffer.SecondVertex;
																meshBuffer.SecondVertex = swapVertex;
																swapVertex.Position = corner;
																meshBuffer.EmitTriangle();
															}
														}
													}
												}
											}
										}
									}
								}
							}
						}
					}
				}

				iterator.Advance(ref columnIndex, ref rowIndex);
			}//end foreach cell

			// Closes the batch even when every cell was skipped, so Begin and End stay paired.
			GLSurfacePolygon.End();

		}//end RenderUniformFill()

		/// <summary>
		/// Draws surface frame lines according to m_FrameStyle: contour segments inside each
		/// triangle, mesh edges around each cell, or both. Contour segments come from
		/// EmitFrameSegments, which reads the meshBuffer vertices and their Value fields. The outer
		/// border of the grid is drawn for every style that reaches the edge calls.
		/// </summary>
		internal override void RenderContourFrame(SceneGL scene)
		{
			MeshGeometry.ContourVertex swapVertex;
			DataRow row, nextRow;

			object value00;
			object value01;
			object value11;
			object value10;
			object x00;
			object x01;
			object x11;
			object x10;
			object z00;
			object z01;
			object z11;
			object z10;

			var corner = new Vector();
			// One degree contour lines
			var drawContour = m_FrameStyle == SurfaceFrameStyle.Contour || m_FrameStyle == SurfaceFrameStyle.MeshContour;
			// Mesh lines
			var drawMesh = m_FrameStyle == SurfaceFrameStyle.Mesh || m_FrameStyle == SurfaceFrameStyle.MeshContour;

			// Calculate the max index values for the surface data so that we can tell
			// when we're processing the last edges
			int lastColumn = SurfaceData.GridSizeX - 2;
			// Index of the last cell column and cell row. For example, GridSizeX 5 has cell
			// columns 0 to 3, so lastColumn is 3.
			int lastRow = SurfaceData.GridSizeZ - 2;

			GridIterator iterator = new GridIterator();

			// Init the offset index counter
			iterator.InitCells(renderPass, SurfaceData.GridSizeX, SurfaceData.GridSizeZ);
			int columnIndex = iterator.StartColumn;
			int rowIndex = iterator.StartRow;

			int cellCount = ( SurfaceData.GridSizeX-1 ) * ( SurfaceData.GridSizeZ-1 );

			// All segments and edges of all cells are collected inside this single line batch.
			scene.SurfacePolygon.BeginLines();

			for(int i = 0; (i < cellCount); i++)
			{
				row = (DataRow)SurfaceData.m_Levels[rowIndex];
				nextRow = (DataRow)SurfaceData.m_Levels[rowIndex + 1];

				// Add first three data points for triangle 1
				if( ( value00 = row.m_dsValues.GetValueForIndex(columnIndex) ) != System.DBNull.Value )
				{
					if( ( value01 = row.m_dsValues.GetValueForIndex(columnIndex + 1) ) != System.DBNull.Value )
					{
						if( ( value11 = nextRow.m_dsValues.GetValueForIndex(columnIndex + 1) ) != System.DBNull.Value )
						{
							if( ( value10 = nextRow.m_dsValues.GetValueForIndex(columnIndex) ) != System.DBNull.Value )
							{
								if( ( x00 = row.m_dsXValues.GetValueForIndex(columnIndex) ) != System.DBNull.Value )
								{
									if( ( x01 = row.m_dsXValues.GetValueForIndex(columnIndex + 1) ) != System.DBNull.Value )
									{
										if( ( x11 = nextRow.m_dsXValues.GetValueForIndex(columnIndex + 1) ) != System.DBNull.Value )
										{
											if( ( x10 = nextRow.m_dsXValues.GetValueForIndex(columnIndex) ) != System.DBNull.Value )
											{
												if( ( z00 = row.m_dsZValues.GetValueForIndex(columnIndex) ) != System.DBNull.Value )
												{
													if( ( z01 = row.m_dsZValues.GetValueForIndex(columnIndex + 1) ) != System.DBNull.Value )
													{
														if( ( z11 = nextRow.m_dsZValues.GetValueForIndex(columnIndex + 1) ) != System.DBNull.Value )
														{
															if( ( z10 = nextRow.m_dsZValues.GetValueForIndex(columnIndex) ) != System.DBNull.Value )
															{
																meshBuffer.FirstVertex.Position.x = XAxis.GetValueCoordinate(CommonFunctions.ToDouble(x00));
																meshBuffer.SecondVertex.Position.x = XAxis.GetValueCoordinate(CommonFunctions.ToDouble(x01));
																meshBuffer.ThirdVertex.Position.x = XAxis.GetValueCoordinate(CommonFunctions.ToDouble(x10));
																corner.x = XAxis.GetValueCoordinate(CommonFunctions.ToDouble(x11));

																meshBuffer.FirstVertex.Position.z = ZAxis.GetValueCoordinate( CommonFunctions.ToDouble(z00) );
																meshBuffer.SecondVertex.Position.z = ZAxis.GetValueCoordinate( CommonFunctions.ToDouble(z01) );
																meshBuffer.ThirdVertex.Position.z = ZAxis.GetValueCoordinate( CommonFunctions.ToDouble(z10) );
																corner.z = ZAxis.GetValueCoordinate( CommonFunctions.ToDouble(z11) );
																// If we are drawing a flat map then Y is fixed for all points
																if(m_bDrawFlat)
																{
																	corner.y = baseCoordinate;
																	meshBuffer.FirstVertex.Position.y = baseCoordinate;
																	meshBuffer.SecondVertex.Position.y = baseCoordinate;
																	meshBuffer.ThirdVertex.Position.y = baseCoordinate;
																}
																else
																{
																	meshBuffer.FirstVertex.Position.y = YAxis.GetValueCoordinate( CommonFunctions.ToDouble(value00) );
																	meshBuffer.SecondVertex.Position.y = YAxis.GetValueCoordinate( CommonFunctions.ToDouble(value01) );
																	meshBuffer.ThirdVertex.Position.y = YAxis.GetValueCoordinate( CommonFunctions.ToDouble(value10) );
																	corner.y = YAxis.GetValueCoordinate( CommonFunctions.ToDouble(value11) );
																}

																// Vertex values are required here because the
																// contour segments are placed by data value, not by
																// position.
																meshBuffer.FirstVertex.Value = CommonFunctions.ToDouble(value00);
																meshBuffer.SecondVertex.Value = CommonFunctions.ToDouble(value01);
																meshBuffer.ThirdVertex.Value = CommonFunctions.ToDouble(value10);

																if(drawContour)
																	EmitFrameSegments();

																// First frame line - always draw for the first column or if
																// mesh lines are drawn
																if(drawMesh || columnIndex == 0)
																	EmitFrameEdge(meshBuffer.ThirdVertex, meshBuffer.FirstVertex);

																// Second frame line - always draw for the first row or if
																// mesh lines are drawn
																if(drawMesh || rowIndex == 0)
																	EmitFrameEdge(meshBuffer.FirstVertex, meshBuffer.SecondVertex);

																// Add triangle two by just adding the redundant point then the
																// last brand new point
																swapVertex = meshBuffer.FirstVertex;
																// Edge rule: the leading edges (10→00 on the column
																// side, 00→01 on the row side) are drawn for every
																// cell in mesh mode but only on column 0 or row 0
																// otherwise. The trailing edges below are drawn only
																// on the last column or last row. Each edge shared
																// by two neighbouring cells is therefore emitted
																// once, and the outer border always appears.
																meshBuffer.FirstVertex = meshBuffer.SecondVertex;
																meshBuffer.SecondVertex = swapVertex;
																
																swapVertex.Value = CommonFunctions.ToDouble(value11);
																swapVertex.Position = corner;
																if(drawContour)
																	EmitFrameSegments();

																// Third frame line - draw only on the last column
																if(columnIndex == lastColumn)
																	EmitFrameEdge(meshBuffer.FirstVertex, meshBuffer.SecondVertex);

																// Fourth frame line - draw only on the last row
																if(rowIndex == lastRow)
																	EmitFrameEdge(meshBuffer.SecondVertex, meshBuffer.ThirdVertex);
															}
														}
													}
												}
											}
										}
									}
								}
							}
						}
					}
				}

				iterator.Advance(ref columnIndex, ref rowIndex);

			}//end foreach cell

			GLSurfacePolygon.End();
		}//end RenderContourFrame()

		/// <summary>
		/// Draws each complete cell as two separate triangle fans, tagging every cell with an event
		/// sink index so the scene can map hits back to grid cells. It does not use GridIterator;
		/// it walks rows and columns in plain row-major order, so the sink index is a direct
		/// function of position.
		/// </summary>
		internal override void RenderOutline(SceneGL scene)
		{
			int sinkIndex;
			MeshGeometry.ContourVertex swapVertex;
			DataRow row, nextRow;
			object value00;
			object value01;
			object value11;
			object value10;
			object x00;
			object x01;
			object x11;
			object x10;
			object z00;
			object z01;
			object z11;
			object z10;

			var corner = new Vector();
			// Cell counts per direction. For example, a 4 by 3 grid gives 3 columns and 2 rows of
			// cells.
			int columnCount = SurfaceData.GridSizeX - 1;
			int rowCount = SurfaceData.GridSizeZ - 1;
			// The outer loop runs over cell rows (Z) and the inner loop over cell columns (X).
			for(int i = 0; i < rowCount; i++)
			{
				row = (DataRow)SurfaceData.m_Levels[i];
				nextRow = (DataRow)SurfaceData.m_Levels[i + 1];

				for(int n = 0; n < columnCount; n++)
				{
					// Add first three data points for triangle 1
					if( ( value00 = row.m_dsValues.GetValueForIndex(n) ) != System.DBNull.Value )
					{
						if( ( value01 = row.m_dsValues.GetValueForIndex(n + 1) ) != System.DBNull.Value )
						{
							if( ( value11 = nextRow.m_dsValues.GetValueForIndex(n + 1) ) != System.DBNull.Value )
							{
								if( ( value10 = nextRow.m_dsValues.GetValueForIndex(n) ) != System.DBNull.Value )
								{
									if( ( x00 = row.m_dsXValues.GetValueForIndex(n) ) != System.DBNull.Value )
									{
										if( ( x01 = row.m_dsXValues.GetValueForIndex(n + 1) ) != System.DBNull.Value )
										{
											if( ( x11 = nextRow.m_dsXValues.GetValueForIndex(n + 1) ) != System.DBNull.Value )
											{
												if( ( x10 = nextRow.m_dsXValues.GetValueForIndex(n) ) != System.DBNull.Value )
												{
													if( ( z00 = row.m_dsZValues.GetValueForIndex(n) ) != System.DBNull.Value )
													{
														if( ( z01 = row.m_dsZValues.GetValueForIndex(n + 1) ) != System.DBNull.Value )
														{
															if( ( z11 = nextRow.m_dsZValues.GetValueForIndex(n + 1) ) != System.DBNull.Value )
															{
																if( ( z10 = nextRow.m_dsZValues.GetValueForIndex(n) ) != System.DBNull.Value )
																{
																	meshBuffer.FirstVertex.Position.x = XAxis.GetValueCoordinate(CommonFunctions.ToDouble(x00));
																	meshBuffer.SecondVertex.Position.x = XAxis.GetValueCoordinate(CommonFunctions.ToDouble(x01));
																	meshBuffer.ThirdVertex.Position.x = XAxis.GetValueCoordinate(CommonFunctions.ToDouble(x10));
																	corner.x = XAxis.GetValueCoordinate(CommonFunctions.ToDouble(x11));

																	meshBuffer.FirstVertex.Position.z = ZAxis.GetValueCoordinate( CommonFunctions.ToDouble(z00) );
																	meshBuffer.SecondVertex.Position.z = ZAxis.GetValueCoordinate( CommonFunctions.ToDouble(z01) );
																	meshBuffer.ThirdVertex.Position.z = ZAxis.GetValueCoordinate( CommonFunctions.ToDouble(z10) );
																	corner.z = ZAxis.GetValueCoordinate( CommonFunctions.ToDouble(z11) );
																	// If we are drawing a flat map then Y is fixed for all points
																	if(m_bDrawFlat)
																	{
																		corner.y = baseCoordinate;
																		meshBuffer.FirstVertex.Position.y = baseCoordinate;
																		meshBuffer.SecondVertex.Position.y = baseCoordinate;
																		meshBuffer.ThirdVertex.Position.y = baseCoordinate;
																	}
																	else
																	{
																		meshBuffer.FirstVertex.Position.y = YAxis.GetValueCoordinate( CommonFunctions.ToDouble(value00) );
																		meshBuffer.SecondVertex.Position.y = YAxis.GetValueCoordinate( CommonFunctions.ToDouble(value01) );
																		meshBuffer.ThirdVertex.Position.y = YAxis.GetValueCoordinate( CommonFunctions.ToDouble(value10) );
																		corner.y = YAxis.GetValueCoordinate( CommonFunctions.ToDouble(value11) );
																	}

																	// Calculate the event sink id to correspond to this particular polygon
																	sinkIndex = i * columnCount + n;
																	// The sink index is the row-major cell number. For
																	// example, with columnCount 3, the cell at row 1,
																	// column 2 gets 1 × 3 + 2 = 5. Skipped cells still
																	// occupy their number, so indexes stay aligned with
																	// the grid.
																	scene.SetEventSink((IObjectEventSink)InteractivitySettings, sinkIndex);

																	// Triangle one
																	meshBuffer.FirstVertex.Value = CommonFunctions.ToDouble(value00);
																	meshBuffer.SecondVertex.Value = CommonFunctions.ToDouble(value01);
																	meshBuffer.ThirdVertex.Value = CommonFunctions.ToDouble(value10);

																	// Draw this as a fan of 3 vertices
																	GLSurfacePolygon.BeginFan();
																	// Each triangle is its own three-vertex fan opened
																	// and closed here, unlike the batched fill and frame
																	// methods.
																	GLSurfacePolygon.Vertex(ref meshBuffer.FirstVertex.Position);
																	GLSurfacePolygon.Vertex(ref meshBuffer.SecondVertex.Position);
																	GLSurfacePolygon.Vertex(ref meshBuffer.ThirdVertex.Position);
																	GLSurfacePolygon.End();

																	// Add triangle two by just adding the redundant point then the
																	// last brand new point
																	swapVertex = meshBuffer.FirstVertex;
																	meshBuffer.FirstVertex = meshBuffer.SecondVertex;
																	meshBuffer.SecondVertex = swapVertex;
																	swapVertex.Value = CommonFunctions.ToDouble(value11);
																	swapVertex.Position = corner;

																	// Triangle two
																	GLSurfacePolygon.BeginFan();
																	GLSurfacePolygon.Vertex(ref meshBuffer.FirstVertex.Position);
																	GLSurfacePolygon.Vertex(ref meshBuffer.SecondVertex.Position);
																	GLSurfacePolygon.Vertex(ref meshBuffer.ThirdVertex.Position);
																	GLSurfacePolygon.End();
																}
															}
														}
													}
												}
											}
										}
									}
								}
							}
						}
					}
				}//end foreach data point in row
			}//end foreach row
		}//end RenderOutline()

		/// <summary>
		/// Draws one point per grid node, sized by the frame line width and optionally colored from
		/// the active palette by the node's value. Nodes whose value, X or Z is DBNull are left
		/// out.
		/// </summary>
		internal override void RenderDotFrame(SceneGL scene)
		{
			GridIterator iterator = new GridIterator();
			
			// Init the offset index counter
			iterator.InitPoints(renderPass, SurfaceData.GridSizeX, SurfaceData.GridSizeZ);
			// InitPoints is used here, unlike InitCells in the cell-based methods, because the
			// walk covers nodes, including the last row and column.
			int columnIndex = iterator.StartColumn;
			int rowIndex = iterator.StartRow;

			// Every node is visited. For example, a 4 by 3 grid gives 12 points, compared with 6
			// cells in the cell-based methods.
			int pointCount = SurfaceData.GridSizeX * SurfaceData.GridSizeZ;

			DataRow row;
			var point = new Vector();

			// Points are sized by the frame line width
			scene.Point.BeginPoints( (float)m_FrameLine.Width );

			// For each grid point
			object pointValue, pointX, pointZ;
			for(int i = 0; i < pointCount; i++) 
			{
				// Only one row is needed per point, so the last row is a valid index here.
				row = (DataRow)SurfaceData.m_Levels[rowIndex];
				// Create Vertex for data point
				if( ( pointValue = row.m_dsValues.GetValueForIndex(columnIndex) ) != System.DBNull.Value )
				{
					if( ( pointX = row.m_dsXValues.GetValueForIndex(columnIndex) ) != System.DBNull.Value )
					{
						if( ( pointZ = row.m_dsZValues.GetValueForIndex(columnIndex) ) != System.DBNull.Value )
						{
							// Fill point out with x,y,z
							point.x = XAxis.GetValueCoordinate( CommonFunctions.ToDouble(pointX) );
							point.z = ZAxis.GetValueCoordinate( CommonFunctions.ToDouble(pointZ) );
							// If drawing a flat map, Y is kept at the default position
							if(m_bDrawFlat)
								point.y = baseCoordinate;
							else
								point.y = YAxis.GetValueCoordinate( CommonFunctions.ToDouble(pointValue) );

							// Color the point
							if( m_bPaletteFrame == true)
							{
								// If the palette is calculating smoothly then set the color with an exact value,
								// otherwise, the palette should return the same color for the range this value is in
								if( m_bSmoothPalette == true)
									GLSurfacePolygon.Color(activePalette.GetSmoothColor( CommonFunctions.ToDouble(pointValue) ));
								else
									GLSurfacePolygon.Color(activePalette.GetRangeColor( CommonFunctions.ToDouble(pointValue) ));

							}//end if we are to color points by value

							// Without palette coloring no color is set per vertex, so every point
							// uses whatever color is current.
							GLSurfacePolygon.Vertex(point.x, point.y, point.z);
						}//end if we have valid z
					}//end if we have valid x
				}//end if we have a valid y

				iterator.Advance(ref columnIndex, ref rowIndex);
			}//end foreach grid vertex
			// Closes the point batch opened before the loop, after all nodes are processed.
			scene.Point.EndPoints();
		}//end RenderDotFrame()

		internal override bool ShouldSkipRender()
		{
			// An empty grid skips rendering, which also keeps the cell walks from indexing into
			// empty rows.
			return SurfaceData.IsEmpty();
		}//end ShouldSkipRender()

		internal override int GetSampleCount()
		{
			// The count is cells per grid row, not nodes. GetFormattedString uses it as the width
			// that splits a flat index into column and row.
			return SurfaceData.GridSizeX - 1;
		}//end GetSampleCount()

		internal override void SetTexturePlanes(SceneGL scene)
		{
			// Uses the cached X and Z extremes, so a range refresh (GetMinValue/GetMaxValue,
			// GetCategoriesCount or GetSeriesSpan) must come first. Otherwise the values are
			// stale, or 0 after deserialization.
			float fStartX = XAxis.GetValueCoordinate(minXValue);
			float fEndX = XAxis.GetValueCoordinate(maxXValue);
			float fStartZ = ZAxis.GetValueCoordinate(minZValue);
			float fEndZ = ZAxis.GetValueCoordinate(maxZValue);

			// Three points at height 0 mark the data's start corner, its far Z edge and its far X
			// edge. Together they span the X-Z extent that texture coordinates are generated
			// across.
			Vector v1 = new Vector(fStartX, 0, fStartZ);
			Vector v2 = new Vector(fStartX, 0, fEndZ);
			Vector v3 = new Vector(fEndX, 0, fStartZ);
						
			scene.CurrentTexture.SetTextureGenerationPlanes(ref v1, ref v2, ref v3);
		}//end SetTexturePlanes()
	}
}
