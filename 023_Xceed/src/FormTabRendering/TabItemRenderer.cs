/*
 * Paints the individual tabs of a tab strip with GDI+. TabItemRenderer holds a tab's bounds,
 * selection state, image index and measured text size. Its Paint draws the tab's edges to suit the
 * owning TabControl's alignment, then an optional focus rectangle, an optional image-list icon and
 * the page title, taking its layout from GetTextRectangle, GetImageRectangle and GetTabImage.
 * FormTabItemRenderer overrides Paint to draw a simpler top-style tab labelled with a form's
 * caption. Both recolour a brush the caller passes in, and both draw with the strip's shared
 * LabelFormat, which the base Paint changes in place.
 */
using System.Drawing;
using System.Drawing.Drawing2D;
using TabRendering;
namespace FormTabRendering
{
	/// <summary>
	/// Built through the strip-only base constructor, so Page stays null; this Paint never reads
	/// Page and takes its label from OwnerForm instead.
	/// </summary>
	internal class FormTabItemRenderer :  TabRendering.TabItemRenderer
	{
		/// <summary>
		/// Paint dereferences this on every call, so the form must be non-null by the time the tab
		/// is drawn.
		/// </summary>
		internal System.Windows.Forms.Form OwnerForm;
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
		internal FormTabItemRenderer(TabControls.TabStripBase strip, System.Windows.Forms.Form form):
			base(strip)
		{
			OwnerForm=form;
		}
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
		internal override void Paint(System.Drawing.Graphics graphics, System.Drawing.SolidBrush brush)
		{
			Rectangle bounds=Bounds;
			int offset=(bounds.Width - TextSize.Width)/2;
			// The label box starts offset pixels in from the left and runs to the right edge. TextSize
			// stays Empty unless a caller sets it, so for an 80-pixel tab offset is 40 and the label
			// fills the right-hand 40 pixels.
			Rectangle labelRect=new System.Drawing.Rectangle(bounds.Left + offset, bounds.Top, bounds.Width - offset, bounds.Height);
			// A selected tab is filled with the control colour and outlined light on the left and
			// top and dark on the right, with the bottom edge left undrawn. An unselected tab gets
			// only a short grey line on its right edge, from Top+2 to Bottom-4.
			if (IsSelected)
			{
				brush.Color=System.Drawing.SystemColors.Control;
				graphics.FillRectangle(brush, bounds);
				graphics.DrawLine(System.Drawing.SystemPens.ControlLightLight, bounds.Left, bounds.Bottom, bounds.Left, bounds.Top);
				graphics.DrawLine(System.Drawing.SystemPens.ControlLightLight, bounds.Left, bounds.Top, bounds.Right, bounds.Top);
				graphics.DrawLine(System.Drawing.SystemPens.ControlDarkDark, bounds.Right, bounds.Top, bounds.Right, bounds.Bottom);
				brush.Color=System.Drawing.SystemColors.ControlText;
			}
			else
			{
				brush.Color=System.Drawing.SystemColors.GrayText;
				graphics.DrawLine(System.Drawing.SystemPens.GrayText, bounds.Right, bounds.Top + 2, bounds.Right, bounds.Bottom - 4);
			}
			// This override sets neither FormatFlags nor Alignment, so it draws with whatever the
			// last base Paint left on the shared LabelFormat.
			graphics.DrawString(OwnerForm.Text, Strip.Font, brush, labelRect, Strip.LabelFormat);
		}
	}
}
namespace TabRendering
{
	/// <summary>
	/// Callers set Bounds, IsSelected, ImageIndex and TextSize directly as fields before calling
	/// Paint, which reads them as they are.
	/// </summary>
	internal class TabItemRenderer
	{
		internal System.Drawing.Rectangle Bounds;
		internal Xceed.Chart.UIControls.TabPage Page;
		internal TabControls.TabStripBase Strip;
		internal int ImageIndex;
		internal bool IsSelected;
		/// <summary>
		/// The text extent measured as horizontal text. For Left and Right tabs, its Width is used
		/// as the length along the tab's height.
		/// </summary>
		internal System.Drawing.Size TextSize;
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
		internal TabItemRenderer(Xceed.Chart.UIControls.TabPage page, TabControls.TabStripBase strip)
		{
			Page=page;
			Strip=strip;
			// -1 means no image, because GetTabImage rejects negative indexes.
			ImageIndex=-1;
			TextSize=System.Drawing.Size.Empty;
		}
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
		internal TabItemRenderer(TabControls.TabStripBase strip)
		{
			// Page stays null, and the base Paint reads Page.Title, so this constructor suits only
			// a subclass that overrides Paint.
			Strip=strip;
			ImageIndex=-1;
			TextSize=System.Drawing.Size.Empty;
		}
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
		internal virtual void Paint(System.Drawing.Graphics graphics, System.Drawing.SolidBrush brush)
		{
			Rectangle bounds=Bounds;
			Rectangle textRect=GetTextRectangle();
			// The strip's grandparent must be a TabControl, or the cast throws. The alignment
			// decides which edges get the light pen and which get the dark one.
			Xceed.Chart.UIControls.TabAlign align=((Xceed.Chart.UIControls.TabControl)Strip.Parent.Parent).TabAlignment;
			Pen darkPen=((Xceed.Chart.UIControls.TabControl)Strip.Parent.Parent).DarkBorderPen;
			Pen lightPen=((Xceed.Chart.UIControls.TabControl)Strip.Parent.Parent).LightBorderPen;
			if (IsSelected)
			{
				brush.Color=Strip.TabBackColor;
				graphics.FillRectangle(brush, bounds);
				switch (align)
				{
					case Xceed.Chart.UIControls.TabAlign.Top:
						graphics.DrawLine(lightPen, bounds.Left, bounds.Bottom, bounds.Left, bounds.Top);
						graphics.DrawLine(lightPen, bounds.Left, bounds.Top, bounds.Right, bounds.Top);
						graphics.DrawLine(darkPen, bounds.Right, bounds.Top, bounds.Right, bounds.Bottom);
						break;
					case Xceed.Chart.UIControls.TabAlign.Bottom:
						graphics.DrawLine(lightPen, bounds.Left, bounds.Top, bounds.Left, bounds.Bottom);
						graphics.DrawLine(darkPen, bounds.Left, bounds.Bottom, bounds.Right, bounds.Bottom);
						graphics.DrawLine(darkPen, bounds.Right, bounds.Top, bounds.Right, bounds.Bottom);
						break;
					case Xceed.Chart.UIControls.TabAlign.Left:
						graphics.DrawLine(lightPen, bounds.Left, bounds.Top, bounds.Left, bounds.Bottom);
						graphics.DrawLine(lightPen, bounds.Left, bounds.Top, bounds.Right, bounds.Top);
						graphics.DrawLine(darkPen, bounds.Left, bounds.Bottom, bounds.Right, bounds.Bottom);
						break;
					case Xceed.Chart.UIControls.TabAlign.Right:
						graphics.DrawLine(lightPen, bounds.Left, bounds.Top, bounds.Right, bounds.Top);
						graphics.DrawLine(darkPen, bounds.Right, bounds.Top, bounds.Right, bounds.Bottom);
						graphics.DrawLine(darkPen, bounds.Left, bounds.Bottom, bounds.Right, bounds.Bottom);
						break;
				}
				if (Strip.Focused)
				{
					Rectangle focusRect=Bounds;
					focusRect.Inflate(-2, -2);
					// Alpha 155 lays a darkened shade of the tab colour over the fill. This pen is
					// created on each call and disposed right away, unlike the system and border
					// pens, which are not owned here.
					System.Drawing.Color focusColor=System.Drawing.Color.FromArgb(155, System.Windows.Forms.ControlPaint.Dark(Strip.TabBackColor));
					System.Drawing.Pen focusPen=new System.Drawing.Pen(focusColor);
					graphics.DrawRectangle(focusPen, focusRect);
					focusPen.Dispose();
					focusRect.Inflate(2, 2);
				}
				brush.Color=System.Drawing.SystemColors.ControlText;
			}
			else
			{
				brush.Color=System.Drawing.SystemColors.GrayText;
				// Each case insets the separator 2 pixels at one end and 4 at the other, with the
				// ends swapped between Top and Bottom and between Left and Right. For a
				// 24-pixel-high Top tab, the line runs from Top+2 to Bottom-4, 18 pixels long.
				switch (align)
				{
					case Xceed.Chart.UIControls.TabAlign.Top:
						graphics.DrawLine(System.Drawing.SystemPens.GrayText, bounds.Right, bounds.Top + 2, bounds.Right, bounds.Bottom - 4);
						break;
					case Xceed.Chart.UIControls.TabAlign.Bottom:
						graphics.DrawLine(System.Drawing.SystemPens.GrayText, bounds.Right, bounds.Top + 4, bounds.Right, bounds.Bottom - 2);
						break;
					case Xceed.Chart.UIControls.TabAlign.Left:
						graphics.DrawLine(System.Drawing.SystemPens.GrayText, bounds.Left + 2, bounds.Bottom, bounds.Right - 4, bounds.Bottom);
						break;
					case Xceed.Chart.UIControls.TabAlign.Right:
						graphics.DrawLine(System.Drawing.SystemPens.GrayText, bounds.Left + 4, bounds.Bottom, bounds.Right - 2, bounds.Bottom);
						break;

				}
			}
			// The flag is set or cleared on the strip's shared StringFormat on every call, so no
			// tab inherits the text direction of the one painted before it.
			if (align == Xceed.Chart.UIControls.TabAlign.Left || align == Xceed.Chart.UIControls.TabAlign.Right)
			{
				Strip.LabelFormat.FormatFlags |= System.Drawing.StringFormatFlags.DirectionVertical;
			}
			else
			{
				Strip.LabelFormat.FormatFlags &= (~System.Drawing.StringFormatFlags.DirectionVertical);
			}
			System.Drawing.Image image=GetTabImage();
			if (image != null)
			{
				Rectangle imageRect=GetImageRectangle();
				Xceed.Chart.UIControls.DrawHelper.DrawImage(graphics, image, imageRect, 0, 0, false, !IsSelected);
				// The text box moves past the icon plus a 2-pixel gap along the tab's length, and
				// its size stays the same. For example, a 16-pixel icon shifts a Top tab's text
				// right by 18 pixels, and Near alignment then starts the text at the box's leading
				// edge.
				switch (align)
				{
					case Xceed.Chart.UIControls.TabAlign.Top:
					case Xceed.Chart.UIControls.TabAlign.Bottom:
						textRect.Offset(imageRect.Width + 2, 0);
						break;
					case Xceed.Chart.UIControls.TabAlign.Left:
					case Xceed.Chart.UIControls.TabAlign.Right:
						textRect.Offset(0, imageRect.Height + 2);
						break;
				}
				Strip.LabelFormat.Alignment = System.Drawing.StringAlignment.Near;
			}
			else
			{
				Strip.LabelFormat.Alignment = System.Drawing.StringAlignment.Center;
			}
			graphics.DrawString(Page.Title, Strip.Font, brush, textRect, Strip.LabelFormat);
		}
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
		internal System.Drawing.Image GetTabImage()
		{
			// Returns null when the strip has no image list or ImageIndex falls outside
			// 0..Count-1, so an index left at -1 or set past the end draws text only.
			if (Strip.TabImages == null)
			{
				return null;
			}
			if (ImageIndex < 0 || ImageIndex > Strip.TabImages.Images.Count - 1)
			{
				return null;
			}
			return Strip.TabImages.Images[ImageIndex];
		}
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
		internal System.Drawing.Rectangle GetImageRectangle()
		{
			// Uses the same TabControl cast as Paint. An alignment outside the four cases gives
			// Rectangle.Empty.
			Xceed.Chart.UIControls.TabAlign align=((Xceed.Chart.UIControls.TabControl)Strip.Parent.Parent).TabAlignment;
			System.Drawing.Size iconSize=Strip.IconSize;
			Rectangle bounds=Bounds;
			switch (align)
			{
				case Xceed.Chart.UIControls.TabAlign.Top:
				case Xceed.Chart.UIControls.TabAlign.Bottom:
					// The icon sits 4 pixels from the leading edge and is centred across the
					// strip. With a 24-pixel-high tab and a 16-pixel icon, its top is at bounds.Top +
					// 4.
					return new Rectangle(bounds.Left + 4, bounds.Top + (bounds.Height - iconSize.Height)/2, iconSize.Width, iconSize.Height);
				case Xceed.Chart.UIControls.TabAlign.Left:
				case Xceed.Chart.UIControls.TabAlign.Right:
					// For side tabs the icon is centred across the width and placed 4 pixels below
					// the top edge.
					return new Rectangle(bounds.Left + (bounds.Width - iconSize.Width)/2, bounds.Top + 4, iconSize.Width, iconSize.Height);
			}
			return System.Drawing.Rectangle.Empty;
		}
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
		internal System.Drawing.Rectangle GetTextRectangle()
		{
			Xceed.Chart.UIControls.TabAlign align=((Xceed.Chart.UIControls.TabControl)Strip.Parent.Parent).TabAlignment;
			Rectangle bounds=Bounds;
			Rectangle textRect=System.Drawing.Rectangle.Empty;
			int offset;
			// The text box is TextSize.Width long along the tab and centred on it. For a
			// 100-pixel-wide Top tab with 60-pixel text, offset is 20 and the box spans Left+20 to
			// Left+80. Left and Right do the same centring along Height. Text wider than the tab
			// makes offset negative, so the box starts outside Bounds.
			switch (align)
			{
				case Xceed.Chart.UIControls.TabAlign.Top:
					offset=(bounds.Width - TextSize.Width)/2;
					textRect=new Rectangle(bounds.Left + offset, bounds.Top, TextSize.Width, bounds.Height);
					break;
				case Xceed.Chart.UIControls.TabAlign.Bottom:
					offset=(bounds.Width - TextSize.Width)/2;
					textRect=new Rectangle(bounds.Left + offset, bounds.Top, TextSize.Width, bounds.Height);
					break;
				case Xceed.Chart.UIControls.TabAlign.Left:
				case Xceed.Chart.UIControls.TabAlign.Right:
					offset=(bounds.Height - TextSize.Width)/2;
					textRect=new Rectangle(bounds.Left, bounds.Top + offset, bounds.Width, TextSize.Width);
					break;
			}
			return textRect;
		}
	}
}
