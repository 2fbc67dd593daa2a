/*
 * Fills chart series with fixed demo data. The first four methods append to a one-dimensional
 * series by cycling through a static table with index i % length, so any count works and values
 * repeat every ten points. The circular method appends matching radius and angle pairs to two
 * series. The surface methods write a grid or mesh whose heights come from x² − z² plus a
 * sine-cosine ripple. The methods keep no state of their own and only read the static tables.
 */
using System;
using System.Collections;
using Xceed.Chart.Core;
using Xceed.Chart.UIControls;
using System.Runtime.InteropServices;
using System.Runtime.CompilerServices;

namespace ChartData
{
	[ClassInterface(ClassInterfaceType.AutoDual)]
	internal class SampleDataGenerator
	{
		// 10 points series
		static int[][] SampleValues = new int[3][]{new int[10]{36, 51, 44, 59, 82, 28, 77, 67, 72, 43}, new int[10]{21, 11, 37, 48, 69, 71, 78, 89, 67, 91}, new int[10]{62, 33, 59, 28, 41, 66, 76, 53, 90, 95}};
		static int[] Signs = new int[10]{1, -1, -1, 1, 1, 1, -1, 1, -1, 1};
		static double[][] Readings = new double[][]{new double[10]{46.65, 48.6, 48.85, 48.46, 51.4, 52.48, 54.35, 53.67, 52.4, 53.46}, new double[10]{48.88, 50.5, 49.88, 49.75, 52.63, 53.81, 55.75, 55, 53.5, 54.88}, new double[10]{43.13, 46.88, 47.56, 46.69, 49.75, 50.75, 52.31, 52.5, 51.13, 52.56}, new double[10]{47.94, 48.44, 49.13, 48.94, 51.81, 52.88, 55, 53.5, 52.56, 52.94}};

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void AppendSampleSeries(Xceed.Chart.Core.DataSeries series, int count, int index)
		{
			// index picks one of the three rows, and a value outside 0–2 throws
			// IndexOutOfRangeException. With index 0 and count 12 the series gets 36, 51, … 43,
			// then 36, 51 again.
			System.Array values = SampleValues[index];
			int length = values.GetLength(0);
			for (int i = 0; i < count; i++)
			{
				((ArrayList) series).Add((double)((int)values.GetValue(i % length)));
			}
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void AppendNegatedSeries(DataSeries series, int count, int index)
		{
			System.Array values = SampleValues[index];
			int length = values.GetLength(0);
			for (int i = 0; i < count; i++)
			{
				((ArrayList) series).Add((double)-((int)values.GetValue(i % length)));
			}
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void AppendSignedSeries(DataSeries series, int count, int index)
		{
			// multiply constant with array
			System.Array values = SampleValues[index];
			int length = values.GetLength(0);
			for (int i = 0; i < count; i++)
			{
				// One position indexes both Signs and the sample row, so each sign stays paired
				// with its slot; for index 0, i = 1 and i = 11 both give −1 × 51 = −51.
				int position = i % length;
				double value = (int) Signs.GetValue(position);
				value *= (int) values.GetValue(position);
				((ArrayList) series).Add(value);
			}
		}

		/// <summary>
		/// Cycles one of the four decimal rows of Readings, so index must be 0–3; values are added
		/// unchanged.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void AppendReadingSeries(Xceed.Chart.Core.DataSeries series, int count, int index)
		{
			// add array
			System.Array values = Readings[index];
			int length = values.GetLength(0);
			for (int i = 0; i < count; i++)
			{
				double value = (double) values.GetValue(i % length);
				((ArrayList) series).Add(value);
			}
		}

		/// <summary>
		/// Appends one radius and one angle in degrees per step, keeping both series index-aligned.
		/// The step splits a full turn over count − 1 gaps, so the points run from 0° to 360° and
		/// close the curve; count 5 gives angles 0, 90, 180, 270, 360 and radii 2, 1, 0, 1, 2.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void AppendCircularSeries(Xceed.Chart.Core.DataSeries series, DataSeries angleSeries, int count)
		{
			// add array
			double step = 2 * Math.PI / (count - 1);
			double angle = 0;
			double degrees = 0;
			double radius = 0;

			for (int i = 0; i < count; i++)
			{
				radius = 1 + Math.Cos(angle);
				degrees = angle * 180/Math.PI;
				((ArrayList) series).Add(radius);
				((ArrayList) angleSeries).Add(degrees);
				angle += step;
			}
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void FillSaddleSurface(GridSurfaceSeries series)
		{
			double value;
			double x;

			double z;
			int sizeX = series.Data.GridSizeX;
			int sizeZ = series.Data.GridSizeZ;
			// The grid spans 30 units from −15, so the last column sits one step short of 15:
			// GridSizeX 10 gives step 3 and x = −15, −12 … 12. The grid size must already be set
			// on the series.
			double stepX = 30.0 / sizeX;
			double stepZ = 30.0 / sizeZ;

			// Setup the corner of the graph
			// from which we measure the grid

			z = -15;
			int row = 0;
			while (row < sizeZ)
			{
				x = -15;
				int col = 0;
				while (col < sizeX)
				{
					value = x * x - z * z;
					value += 200 * Math.Sin(x / 4) * Math.Cos(z / 4);
					series.Data.SetValue(col, row, value);
					col++;
					x += stepX;
				}
				row++;
				z += stepZ;
			}
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void FillSpiralMesh(Xceed.Chart.Core.MeshSurfaceSeries series)
		{
			// Sets its own grid size before reading it back. Each column advances the angle,
			// lowers the radius by 0.01 and raises the height by 0.1, and row j scales the point
			// by 1 + j; the last column uses radius 0.21 and height 7.9.
			series.Data.SetGridSize(80, 6);

			int sizeX = series.Data.GridSizeX;
			int sizeZ = series.Data.GridSizeZ;
			double x;
			double z;
			double angle = 0;
			double radius = 1;
			double value = 0;
			for (int i = 0; i < sizeX; i++)
			{
				for (int j = 0; j < sizeZ; j++)
				{
					x = (radius * Math.Cos(angle)) * (1 + j);
					z = (radius * Math.Sin(angle)) * (1 + j);
					series.Data.SetValue(i, j, value, x, z);
				}
				radius -= 0.01;
				value += 0.1;
				angle += 0.25132741228718347;
			}
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void FillWaveMesh( MeshSurfaceSeries series)
		{
			double value, x, z, meshX, meshZ;
			int sizeX = series.Data.GridSizeX;
			int sizeZ = series.Data.GridSizeZ;
			double stepX = 30.0 / sizeX;
			double stepZ = 30.0 / sizeZ;
			z = -15;
			int row = 0;
			while (row < sizeZ)
			{
				x = -15;
				int col = 0;
				while (col < sizeX)
				{
					value = x * x - z * z;
					value += 200 * Math.Sin(x / 4) * Math.Cos(z / 4);
					// Heights match FillSaddleSurface, but positions shift by up to 2 units, so
					// row 0, col 0 lands at (x, z + 2).
					meshX = x + Math.Sin(row / 4.0 ) * 2;
					meshZ = z + Math.Cos(col / 4.0 ) * 2;
					series.Data.SetValue(col, row, value, meshX, meshZ);
					col++;
					x += stepX;
				}
				row++;
				z += stepZ;
			}
		}
	}
}
