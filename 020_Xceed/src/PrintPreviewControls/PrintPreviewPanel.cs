/*
 * Paints a preview of one page of a print document. DrawPage fits a white page with a grey drop
 * shadow into the panel and returns its rectangle. DrawMargins then scales the document's margins
 * into that rectangle, stretches the preview image over the printable area and draws dashed margin
 * guides. SetDocument swaps in a new document and image and triggers a repaint.
 */
namespace PrintPreviewControls
{
	[System.ComponentModel.ToolboxItem(false)]
	[System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.AutoDual)]
	internal class PrintPreviewPanel : System.Windows.Forms.UserControl
	{
		private System.ComponentModel.Container components = null;
		/// <summary>
		/// Kept until SetDocument receives a new non-null image, which disposes this one first.
		/// </summary>
		protected System.Drawing.Bitmap previewImage;
		/// <summary>
		/// Painting does nothing while this is null; the panel disposes it when it is replaced and
		/// in Dispose.
		/// </summary>
		protected System.Drawing.Printing.PrintDocument Document = null;
		/// <summary>
		/// Pixels kept free on the right and bottom for the shadow; this is also the shadow's
		/// thickness and its shift from the page corner.
		/// </summary>
		protected static int ShadowOffset = 10;

		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
		public PrintPreviewPanel()
		{
			this.InitializeComponent();
			// Skips the separate background-erase step, so all drawing happens in the paint
			// handler and flicker is reduced.
			this.SetStyle(System.Windows.Forms.ControlStyles.AllPaintingInWmPaint, true);
		}

		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
		protected override void Dispose(bool disposing)
		{
			if (disposing)
			{
				if(this.components != null)
				{
					this.components.Dispose();
				}

				if(this.Document != null)
				{
					this.Document.Dispose();
					this.Document = null;
				}
			}
			base.Dispose(disposing);
		}

		/// <summary>
		/// A null image keeps the current preview image, so the old picture is drawn with the new
		/// document's page shape.
		/// </summary>
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
		public void SetDocument(System.Drawing.Printing.PrintDocument document, System.Drawing.Bitmap image)
		{
			if(this.Document != null)
			{
				this.Document.Dispose();
				this.Document = null;
			}

			this.Document = document;
			if(image != null)
			{
				if(this.previewImage != null)
				{
					this.previewImage.Dispose();
				}

				this.previewImage = image;
			}

			// Queues a repaint so the new page proportions and margins appear.
			this.Invalidate();
		}

		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
		private void InitializeComponent()
		{
			this.Name = Resources2.StringTable.RL6o5rIiv1(23290);
			this.Paint += new System.Windows.Forms.PaintEventHandler(this.OnPanelPaint);
		}
		
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
		private void OnPanelPaint(object sender, System.Windows.Forms.PaintEventArgs args)
		{
			if(this.Document == null)
			{
				return;
			}

			// The rectangle returned by DrawPage is the frame inside which the margins are scaled.
			System.Drawing.Rectangle pageRect = DrawPage(args);
			this.DrawMargins(args, ref pageRect);
		}

		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
		private void DrawMargins(System.Windows.Forms.PaintEventArgs args, ref System.Drawing.Rectangle pageRect)
		{
			int paperWidth, paperHeight;
			float left, right, top, bottom;
			System.Drawing.Drawing2D.InterpolationMode oldMode;

			System.Drawing.Printing.Margins margins = this.Document.DefaultPageSettings.Margins;
			// Margins and paper size share units (hundredths of an inch), so only ratios matter;
			// in landscape the paper sides are swapped to match the drawn page.
			if(this.Document.DefaultPageSettings.Landscape)
			{
				paperWidth = this.Document.DefaultPageSettings.PaperSize.Height;
				paperHeight = this.Document.DefaultPageSettings.PaperSize.Width;
			}
			else
			{
				paperWidth = this.Document.DefaultPageSettings.PaperSize.Width;
				paperHeight = this.Document.DefaultPageSettings.PaperSize.Height;

			}

			// Example: Letter portrait, 850 wide, left margin 100, page 224 pixels wide at x 83:
			// left = 83 + 224*100/850 ≈ 109.4.
			left = pageRect.Left + (pageRect.Width * ((float)margins.Left / (float)paperWidth));
			right = pageRect.Left + (pageRect.Width - (pageRect.Width * ((float)margins.Right / (float)paperWidth)));

			// Margins that overlap leave no printable area, so neither the image nor any guide
			// line is drawn.
			if(left > right)
			{
				return;
			}

			top = pageRect.Top + (pageRect.Height * ((float)margins.Top / (float)paperHeight));
			bottom = pageRect.Top + (pageRect.Height - (pageRect.Height * ((float)margins.Bottom / (float)paperHeight)));

			if(top > bottom)
			{
				return;
			}

			System.Drawing.Pen pen = new System.Drawing.Pen(System.Drawing.Color.Black, 1);
			pen.DashStyle = System.Drawing.Drawing2D.DashStyle.Dash;

			// High-quality scaling is applied only while the image is drawn, and the old mode is
			// restored on the shared Graphics afterwards.
			oldMode = args.Graphics.InterpolationMode;
			args.Graphics.InterpolationMode = System.Drawing.Drawing2D.InterpolationMode.HighQualityBicubic;
			if(this.previewImage != null)
			{
				// The image is stretched to the printable area, ignoring its own aspect ratio.
				args.Graphics.DrawImage(this.previewImage, left, top, right-left, bottom-top);
			}
			args.Graphics.InterpolationMode = oldMode;

			// Each guide spans the whole page, so the lines cross at the printable area's corners.
			args.Graphics.DrawLine(pen, left, pageRect.Top, left, pageRect.Bottom);
			args.Graphics.DrawLine(pen, right, pageRect.Top, right, pageRect.Bottom);
			args.Graphics.DrawLine(pen, pageRect.Left, top, pageRect.Right, top);
			args.Graphics.DrawLine(pen, pageRect.Left, bottom, pageRect.Right, bottom);

			pen.Dispose();
		}

		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
		private System.Drawing.Rectangle DrawPage(System.Windows.Forms.PaintEventArgs args)
		{
			System.Drawing.Rectangle pageRect;
			int size, availableWidth, availableHeight;
			float paperRatio, areaRatio;

			System.Drawing.Printing.PaperSize paperSize;
			paperSize = this.Document.DefaultPageSettings.PaperSize;
			// Width-to-height ratio of the page as it is shown, with sides swapped in landscape.
			if(this.Document.DefaultPageSettings.Landscape)
			{
				paperRatio = (float)paperSize.Height/(float)paperSize.Width;
			}
			else
			{
				paperRatio = (float)paperSize.Width/(float)paperSize.Height;
			}

			availableWidth = this.Width - PrintPreviewPanel.ShadowOffset;
			availableHeight = this.Height - PrintPreviewPanel.ShadowOffset;

			areaRatio = (float)availableWidth / (float)availableHeight;
			// A page relatively wider than the area fills the width and is centred vertically;
			// otherwise it fills the height and is centred horizontally. Example: Letter portrait
			// (ratio 0.773) in a 400x300 panel gives an area of 390x290 (ratio 1.345), so size =
			// 224 and x = (390-224)/2 = 83.
			if(paperRatio > areaRatio)
			{
				size = (int)(availableWidth/paperRatio);
				pageRect = new System.Drawing.Rectangle(0, (availableHeight - size)/2, availableWidth-1, size);
			}
			else
			{
				size = (int)(paperRatio*availableHeight);
				pageRect = new System.Drawing.Rectangle((availableWidth - size)/2, 0, size, availableHeight-1);
			}

			System.Drawing.SolidBrush whiteBrush = new System.Drawing.SolidBrush(System.Drawing.Color.White);
			System.Drawing.SolidBrush shadowBrush = new System.Drawing.SolidBrush(System.Drawing.Color.FromArgb(125, 125, 125));

			args.Graphics.FillRectangle(whiteBrush, pageRect);
			// Two strips, one right of the page and one below it, each pushed in by ShadowOffset
			// from the page corner, form an L-shaped shadow in the reserved space.
			args.Graphics.FillRectangle(shadowBrush, pageRect.Right, pageRect.Top + PrintPreviewPanel.ShadowOffset, PrintPreviewPanel.ShadowOffset, pageRect.Height);
			args.Graphics.FillRectangle(shadowBrush, pageRect.Left + PrintPreviewPanel.ShadowOffset, pageRect.Bottom, pageRect.Width - PrintPreviewPanel.ShadowOffset, PrintPreviewPanel.ShadowOffset);

			shadowBrush.Dispose();
			whiteBrush.Dispose();

			return pageRect;
		}
	}
}
