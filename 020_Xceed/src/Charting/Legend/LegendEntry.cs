/*
 * Models one legend item as a name plus flags saying whether it applies under GDI+, OpenGL, or
 * both. IsVisibleOn tests those flags against a RenderDevice, and IsDeviceSpecific spots items
 * tied to a single device. GetColor and GetBrush pick matching colors from the OpenGL flag alone.
 */
using System.Drawing;
using Xceed.Chart.GraphicsCore;

namespace Charting.Legend
{
	internal class LegendEntry
	{
		internal string Name;

		private bool supportsOpenGL;

		private bool supportsGdiPlus;

		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
		internal LegendEntry(string name, bool openGL, bool gdiPlus)
		{
			Name = name;
			supportsOpenGL = openGL;
			supportsGdiPlus = gdiPlus;
		}

		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
		internal bool IsVisibleOn(RenderDevice device)
		{
			// Devices other than GDIPlus or OpenGL always give false.
			if (device == RenderDevice.GDIPlus)
			{
				return supportsGdiPlus;
			}

			return device == RenderDevice.OpenGL && supportsOpenGL;
		}

		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
		internal bool IsDeviceSpecific()
		{
			// True only when exactly one of the two flags is set.
			return supportsOpenGL != supportsGdiPlus;
		}

		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
		internal Color GetColor()
		{
			// Entries that support both devices get the OpenGL color.
			if (supportsOpenGL)
			{
				return Color.SeaGreen;
			}

			return Color.RoyalBlue;
		}

		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
		internal Brush GetBrush()
		{
			// Mirrors the choice in GetColor, returning a stock System.Drawing brush.
			if (supportsOpenGL)
			{
				return System.Drawing.Brushes.SeaGreen;
			}

			return System.Drawing.Brushes.RoyalBlue;
		}

		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
		public override string ToString()
		{
			return Name;
		}
	}
}
