/*
 * A NumericUpDown that turns on user, double-buffered painting and accepts only the Fixed3D border
 * style; PaintBorder draws a two-pixel frame into the whole window's device context.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using SBXNESjJExhPcfjcMB;

namespace Xceed.Chart.UIControls
{
	[ToolboxItem(false)]
	public class NumericUpDown : System.Windows.Forms.NumericUpDown
	{
		public new BorderStyle BorderStyle
		{
			get
			{
				return base.BorderStyle;
			}
			set
			{
				// Any other border style assigned is ignored, so the border stays as it was.
				if (value == BorderStyle.Fixed3D)
				{
					base.BorderStyle = value;
				}
			}
		}

		public NumericUpDown()
		{
			SetStyle(ControlStyles.AllPaintingInWmPaint, true);
			SetStyle(ControlStyles.UserPaint, true);
			SetStyle(ControlStyles.DoubleBuffer, true);
		}

		protected override void WndProc(ref Message m)
		{
			base.WndProc(ref m);
		}

		protected override void OnHandleCreated(EventArgs e)
		{
			base.OnHandleCreated(e);
		}

		internal void PaintBorder()
		{
			// GetWindowDC includes the non-client area, so this draws a ControlDarkDark outline on
			// the window's outer edge and a Window-colored one just inside.
			IntPtr hdc = NativeMethods.GetWindowDC(base.Handle);
			Graphics graphics = Graphics.FromHdc(hdc);
			Pen pen = new Pen(Color.Empty);
			Rectangle rect = new Rectangle(0, 0, base.Width - 1, base.Height - 1);
			pen.Color = SystemColors.ControlDarkDark;
			graphics.DrawRectangle(pen, rect);
			rect.Inflate(-1, -1);
			pen.Color = SystemColors.Window;
			graphics.DrawRectangle(pen, rect);
			pen.Dispose();
			graphics.Dispose();
			NativeMethods.ReleaseDC(base.Handle, hdc);
		}
	}
}
