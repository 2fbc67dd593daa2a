/*
 * A panel that hosts one EffectPreviewBox, places it at the origin sized to the panel less 20
 * pixels, and zooms it in 20-pixel steps from the Size given by lqMxySXjr0.
 */
using System;
using System.Drawing;
using System.Windows.Forms;

namespace ImageZoomControls
{
	internal class ImageZoomPanel : System.Windows.Forms.Panel
	{
		protected t8Jg3ci7lna8egFweX.EffectPreviewBox Picture;

		public ImageZoomPanel()
		{
		}

		public t8Jg3ci7lna8egFweX.EffectPreviewBox ImageSelector
		{
			get
			{
				return Picture;
			}
			set
			{
				// Unhooks the old box before replacing it, so a replaced box no longer resizes
				// this panel's content.
				if (Picture != null)
				{
					Picture.YwVxUXQGBI -= new EventHandler(OnPictureChanged);
				}
				
				Picture = value;

				if (Picture != null)
				{
					Picture.YwVxUXQGBI += new EventHandler(OnPictureChanged);
					Picture.Parent = this;
					Picture.Location = new Point(0, 0);
					Picture.Width = Width - 20;
					Picture.Height = Height;
					Picture.Invalidate();
				}
			}
		}

		/// <summary>
		/// Needs ImageSelector set first, because Picture is used without a null check.
		/// </summary>
		public bool CanZoomIn()
		{
			// With a 300-wide client area, zooming in is allowed while the width is below 280.
			return Picture.lqMxySXjr0().Width < ClientRectangle.Width - 20;
		}

		public bool CanZoomOut()
		{
			return Picture.lqMxySXjr0().Width > 40;
		}

		public void ZoomOut()
		{
			Size size = Picture.lqMxySXjr0();

			if (CanZoomOut())
			{
				// Both sides shrink by 20, so each step keeps the size's difference, not its
				// ratio.
				Picture.AL2xdunuOo(new Size(size.Width - 20, size.Height - 20));
				Picture.QQj2ofIBIe();
				Picture.Invalidate();
			}
		}

		public void ZoomIn()
		{
			Size size = Picture.lqMxySXjr0();

			if (CanZoomIn())
			{
				Picture.AL2xdunuOo(new Size(size.Width + 20, size.Height + 20));
				Picture.QQj2ofIBIe();
				Picture.Invalidate();
			}
		}

		private void OnPictureChanged(object sender, EventArgs e)
		{
			// Runs on each YwVxUXQGBI raised by the current box and sets the box's height to the
			// height from OrA23sy8ql.
			Picture.Height = Picture.OrA23sy8ql().Height;
		}
	}
}
