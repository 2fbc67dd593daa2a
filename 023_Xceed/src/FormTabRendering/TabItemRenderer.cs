using System.Drawing;
using System.Drawing.Drawing2D;
using TabRendering;
namespace FormTabRendering
{
	/// <summary>
	/// Shows the owner form's caption as the tab label, placed after the reserved icon space. It
	/// uses fixed system colours and draws a Top-style border only.
	/// </summary>
	internal class FormTabItemRenderer :  TabRendering.TabItemRenderer
	{
		internal System.Windows.Forms.Form OwnerForm;
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
		internal FormTabItemRenderer(TabControls.TabStripBase c, System.Windows.Forms.Form e):
			base(c)
		{
			OwnerForm=e;
		}
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
		internal override void Paint(System.Drawing.Graphics c, System.Drawing.SolidBrush e)
		{
			Rectangle f=Bounds;
			int g=(f.Width - TextSize.Width)/2;
			// The label box starts g pixels in from the left and runs to the right edge. TextSize
			// stays Empty unless a caller sets it, so for an 80-pixel tab g is 40 and the label
			// fills the right-hand 40 pixels.
			Rectangle m=new System.Drawing.Rectangle(f.Left + g, f.Top, f.Width - g, f.Height);
			if (IsSelected)
			{
				// One brush serves both jobs. It fills the background here and is then recoloured
				// for the text.
				e.Color=System.Drawing.SystemColors.Control;
				c.FillRectangle(e, f);
				c.DrawLine(System.Drawing.SystemPens.ControlLightLight, f.Left, f.Bottom, f.Left, f.Top);
				c.DrawLine(System.Drawing.SystemPens.ControlLightLight, f.Left, f.Top, f.Right, f.Top);
				c.DrawLine(System.Drawing.SystemPens.ControlDarkDark, f.Right, f.Top, f.Right, f.Bottom);
				e.Color=System.Drawing.SystemColors.ControlText;
			}
			else
			{
				e.Color=System.Drawing.SystemColors.GrayText;
				c.DrawLine(System.Drawing.SystemPens.GrayText, f.Right, f.Top + 2, f.Right, f.Bottom - 4);
			}
			c.DrawString(OwnerForm.Text, Strip.Font, e, m, Strip.LabelFormat);
		}
	}
}
namespace TabRendering
{
	/// <summary>
	/// Paints one tab header in a strip. It draws the selection border for the strip's alignment,
	/// the focus frame, an optional image and the page title.
	/// </summary>
	internal class TabItemRenderer
	{
		internal System.Drawing.Rectangle Bounds;
		internal Xceed.Chart.UIControls.TabPage Page;
		internal TabControls.TabStripBase Strip;
		internal int ImageIndex;
		internal bool IsSelected;
		internal System.Drawing.Size TextSize;
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
		internal TabItemRenderer(Xceed.Chart.UIControls.TabPage c, TabControls.TabStripBase e)
		{
			Page=c;
			Strip=e;
			// -1 marks a tab with no image, so GetTabImage returns null.
			ImageIndex=-1;
			TextSize=System.Drawing.Size.Empty;
		}
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
		internal TabItemRenderer(TabControls.TabStripBase c)
		{
			Strip=c;
			ImageIndex=-1;
			TextSize=System.Drawing.Size.Empty;
		}
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
		internal virtual void Paint(System.Drawing.Graphics c, System.Drawing.SolidBrush e)
		{
			Rectangle f=Bounds;
			Rectangle g=GetTextRectangle();
			// The strip must sit two levels below a TabControl. Any other grandparent makes this
			// cast throw.
			Xceed.Chart.UIControls.TabAlign m=((Xceed.Chart.UIControls.TabControl)Strip.Parent.Parent).TabAlignment;
			Pen o=((Xceed.Chart.UIControls.TabControl)Strip.Parent.Parent).DarkBorderPen;
			Pen r=((Xceed.Chart.UIControls.TabControl)Strip.Parent.Parent).LightBorderPen;
			if (IsSelected)
			{
				e.Color=Strip.TabBackColor;
				c.FillRectangle(e, f);
				switch (m)
				{
					case Xceed.Chart.UIControls.TabAlign.Top:
						c.DrawLine(r, f.Left, f.Bottom, f.Left, f.Top);
						c.DrawLine(r, f.Left, f.Top, f.Right, f.Top);
						c.DrawLine(o, f.Right, f.Top, f.Right, f.Bottom);
						break;
					case Xceed.Chart.UIControls.TabAlign.Bottom:
						c.DrawLine(r, f.Left, f.Top, f.Left, f.Bottom);
						c.DrawLine(o, f.Left, f.Bottom, f.Right, f.Bottom);
						c.DrawLine(o, f.Right, f.Top, f.Right, f.Bottom);
						break;
					case Xceed.Chart.UIControls.TabAlign.Left:
						c.DrawLine(r, f.Left, f.Top, f.Left, f.Bottom);
						c.DrawLine(r, f.Left, f.Top, f.Right, f.Top);
						c.DrawLine(o, f.Left, f.Bottom, f.Right, f.Bottom);
						break;
					case Xceed.Chart.UIControls.TabAlign.Right:
						c.DrawLine(r, f.Left, f.Top, f.Right, f.Top);
						c.DrawLine(o, f.Right, f.Top, f.Right, f.Bottom);
						c.DrawLine(o, f.Left, f.Bottom, f.Right, f.Bottom);
						break;
				}
				if (Strip.Focused)
				{
					Rectangle s=Bounds;
					s.Inflate(-2, -2);
					// Alpha 155 lets the focus frame blend with the tab background. It is drawn 2
					// pixels inside the bounds so it clears the border lines.
					System.Drawing.Color v=System.Drawing.Color.FromArgb(155, System.Windows.Forms.ControlPaint.Dark(Strip.TabBackColor));
					System.Drawing.Pen w=new System.Drawing.Pen(v);
					c.DrawRectangle(w, s);
					// This pen is created on every paint, so it is disposed here. The SystemPens
					// used elsewhere are shared and are never disposed.
					w.Dispose();
					s.Inflate(2, 2);
				}
				e.Color=System.Drawing.SystemColors.ControlText;
			}
			else
			{
				e.Color=System.Drawing.SystemColors.GrayText;
				switch (m)
				{
					case Xceed.Chart.UIControls.TabAlign.Top:
						// This separator is inset 2 pixels on the strip side and 4 on the other.
						// The Bottom case mirrors it.
						c.DrawLine(System.Drawing.SystemPens.GrayText, f.Right, f.Top + 2, f.Right, f.Bottom - 4);
						break;
					case Xceed.Chart.UIControls.TabAlign.Bottom:
						c.DrawLine(System.Drawing.SystemPens.GrayText, f.Right, f.Top + 4, f.Right, f.Bottom - 2);
						break;
					case Xceed.Chart.UIControls.TabAlign.Left:
						c.DrawLine(System.Drawing.SystemPens.GrayText, f.Left + 2, f.Bottom, f.Right - 4, f.Bottom);
						break;
					case Xceed.Chart.UIControls.TabAlign.Right:
						c.DrawLine(System.Drawing.SystemPens.GrayText, f.Left + 4, f.Bottom, f.Right - 2, f.Bottom);
						break;

				}
			}
			if (m == Xceed.Chart.UIControls.TabAlign.Left || m == Xceed.Chart.UIControls.TabAlign.Right)
			{
				// LabelFormat belongs to the strip and every tab shares it, so the vertical flag
				// is set or cleared on each paint. Otherwise one tab's direction would carry over
				// to the next.
				Strip.LabelFormat.FormatFlags |= System.Drawing.StringFormatFlags.DirectionVertical;
			}
			else
			{
				Strip.LabelFormat.FormatFlags &= (~System.Drawing.StringFormatFlags.DirectionVertical);
			}
			System.Drawing.Image x=GetTabImage();
			if (x != null)
			{
				Rectangle y=GetImageRectangle();
				// The last argument draws the icon disabled on unselected tabs, to match their
				// grey label.
				Xceed.Chart.UIControls.DrawHelper.DrawImage(c, x, y, 0, 0, false, !IsSelected);
				switch (m)
				{
					case Xceed.Chart.UIControls.TabAlign.Top:
					case Xceed.Chart.UIControls.TabAlign.Bottom:
						// The text box moves past the icon plus a 2-pixel gap, along the direction
						// the label runs.
						g.Offset(y.Width + 2, 0);
						break;
					case Xceed.Chart.UIControls.TabAlign.Left:
					case Xceed.Chart.UIControls.TabAlign.Right:
						g.Offset(0, y.Height + 2);
						break;
				}
				// Alignment is shared the same way. Near keeps the label just after the icon, and
				// Center is used only when there is no icon.
				Strip.LabelFormat.Alignment = System.Drawing.StringAlignment.Near;
			}
			else
			{
				Strip.LabelFormat.Alignment = System.Drawing.StringAlignment.Center;
			}
			c.DrawString(Page.Title, Strip.Font, e, g, Strip.LabelFormat);
		}
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
		internal System.Drawing.Image GetTabImage()
		{
			if (Strip.TabImages == null)
			{
				return null;
			}
			// The default index of -1, or any index past the end of the list, means the tab has no
			// image.
			if (ImageIndex < 0 || ImageIndex > Strip.TabImages.Images.Count - 1)
			{
				return null;
			}
			return Strip.TabImages.Images[ImageIndex];
		}
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
		internal System.Drawing.Rectangle GetImageRectangle()
		{
			Xceed.Chart.UIControls.TabAlign c=((Xceed.Chart.UIControls.TabControl)Strip.Parent.Parent).TabAlignment;
			System.Drawing.Size e=Strip.IconSize;
			Rectangle f=Bounds;
			switch (c)
			{
				case Xceed.Chart.UIControls.TabAlign.Top:
				case Xceed.Chart.UIControls.TabAlign.Bottom:
					// The icon sits 4 pixels from the leading edge and is centred across the
					// strip. With a 24-pixel-high tab and a 16-pixel icon, its top is at f.Top +
					// 4.
					return new Rectangle(f.Left + 4, f.Top + (f.Height - e.Height)/2, e.Width, e.Height);
				case Xceed.Chart.UIControls.TabAlign.Left:
				case Xceed.Chart.UIControls.TabAlign.Right:
					return new Rectangle(f.Left + (f.Width - e.Width)/2, f.Top + 4, e.Width, e.Height);
			}
			// Only reached for a value outside the four alignments.
			return System.Drawing.Rectangle.Empty;
		}
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
		internal System.Drawing.Rectangle GetTextRectangle()
		{
			Xceed.Chart.UIControls.TabAlign c=((Xceed.Chart.UIControls.TabControl)Strip.Parent.Parent).TabAlignment;
			Rectangle e=Bounds;
			Rectangle f=System.Drawing.Rectangle.Empty;
			int g;
			switch (c)
			{
				case Xceed.Chart.UIControls.TabAlign.Top:
					g=(e.Width - TextSize.Width)/2;
					f=new Rectangle(e.Left + g, e.Top, TextSize.Width, e.Height);
					break;
				case Xceed.Chart.UIControls.TabAlign.Bottom:
					g=(e.Width - TextSize.Width)/2;
					f=new Rectangle(e.Left + g, e.Top, TextSize.Width, e.Height);
					break;
				case Xceed.Chart.UIControls.TabAlign.Left:
				case Xceed.Chart.UIControls.TabAlign.Right:
					g=(e.Height - TextSize.Width)/2;
					f=new Rectangle(e.Left, e.Top + g, e.Width, TextSize.Width);
					break;
			}
			return f;
		}
	}
}
