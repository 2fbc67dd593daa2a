/*
 * Holds one toolbar style's caption, two index values, font and colors as plain fields, with no
 * behavior of its own.
 */
using System.Drawing;
using System.Runtime.InteropServices;

namespace ChartToolbarStyles
{
	[ClassInterface(ClassInterfaceType.AutoDual)]
	internal class ToolbarStyle
	{
		internal string Caption;
		internal int BackplaneIndex;
		internal int HorzJustifyIndex;
		internal System.Drawing.Font TextFont;
		internal System.Drawing.Color ForeColor;
		internal System.Drawing.Color BackColor;

		public ToolbarStyle()
		{
		}
	}
}
