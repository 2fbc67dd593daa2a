/*
 * Holds the print settings for a chart control and turns the chart into one printed page. Print
 * builds a PrintDocument from the stored settings with CreateConfiguredDocument and renders the
 * chart once into a bitmap sized by CalculatePageLayout. It then raises PrepareDocument and prints
 * a single page, whose PrintPage handler stretches that bitmap over the margin bounds. The bitmap
 * is kept in m_ChartBitmap between UpdateChartImage and the page handler, so OnPrintPage draws
 * nothing unless an image was rendered first. A separate, lazily created PrintDocument is used to
 * list printers, paper sizes and sources, and Dispose releases it.
 */
using System;
using System.Collections;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Design;
using System.Drawing.Imaging;
using System.Drawing.Printing;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using PrintPreview;
using PrintMarginDesign;
using Xceed.Chart.GraphicsCore;
using r5hUlSy74FmvbPpPKM;

namespace Xceed.Chart
{
	/// <summary>
	/// Property setters store values as given; the settings take effect only when
	/// CreateConfiguredDocument or RenderToBitmap reads them.
	/// </summary>
	[Editor(typeof(MarginsEditor), typeof(UITypeEditor))]
	[ClassInterface(ClassInterfaceType.AutoDual)]
	public class PrintManager : IDisposable
	{
		/// <summary>
		/// Raised once per Print, after the chart image is rendered, so changes handlers make to
		/// page settings do not resize the image already drawn.
		/// </summary>
		private System.EventHandler m_PrepareDocument;

		/// <summary>
		/// Raised at the start of each page with the same PrintPageEventArgs, before the chart
		/// bitmap is drawn; the opaque bitmap then covers anything handlers drew inside the margin
		/// bounds.
		/// </summary>
		private System.EventHandler m_BeforePrintPage;

		/// <summary>
		/// An empty name keeps the system default printer, both in CreateConfiguredDocument and in
		/// EnumerateInstalledPrinters.
		/// </summary>
		protected string m_sPrinterName;

		protected short m_nCopies;

		protected bool m_bLandscape;

		/// <summary>
		/// Matched by exact PaperName against the chosen printer's list; an empty or unmatched name
		/// keeps the document's default.
		/// </summary>
		protected string m_sPaperSize;

		protected string m_sPaperSource;

		/// <summary>
		/// Used only when m_bAutomaticQualityScale is false, as the factor applied to the printable
		/// area measured at screen DPI.
		/// </summary>
		protected float m_fQualityScale;

		/// <summary>
		/// Multiplied by the layout scale and pushed into the chart settings for the duration of
		/// one render.
		/// </summary>
		protected float m_fScale2DObjects;

		protected bool m_bAutomaticQualityScale;

		protected bool m_bPrintGrayScale;

		protected bool m_bPrintBackgroundFrame;

		/// <summary>
		/// Rendered page image owned by this object; replaced by UpdateChartImage and disposed at
		/// the end of Print.
		/// </summary>
		protected Bitmap m_ChartBitmap;

		internal ChartControl OwnerChart;

		/// <summary>
		/// Null means each document's own default margins are used, in hundredths of an inch.
		/// </summary>
		protected Margins m_Margins;

		/// <summary>
		/// Used for enumeration only, never for printing.
		/// </summary>
		protected PrintDocument m_InfoPrintDocument;

		[EditorBrowsable(EditorBrowsableState.Never)]
		[MethodImpl(MethodImplOptions.NoInlining)]
		public PrintManager(ChartControl chartControl)
		{
			this.OwnerChart = chartControl;
			this.m_fQualityScale = 1f;
			this.m_fScale2DObjects = 1f;
			this.m_bAutomaticQualityScale = true;
			this.m_bPrintGrayScale = false;
			this.m_bPrintBackgroundFrame = false;
			this.m_Margins = null;
			// Empty strings, not null, mark "use the default"; later code tests their Length.
			this.m_sPrinterName = "";
			this.m_nCopies = 1;
			this.m_bLandscape = false;
			this.m_sPaperSize = "";
			this.m_sPaperSource = "";
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public void Dispose()
		{
			// Setting the field to null lets GetInfoPrintDocument create a fresh document if
			// enumeration is used again.
			if (m_InfoPrintDocument != null)
			{
				m_InfoPrintDocument.Dispose();
				m_InfoPrintDocument = null;
			}
		}

		public event System.EventHandler PrepareDocument
		{
			// Synchronized accessors lock on the instance while handlers are added or removed.
			[MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
			add
			{
				m_PrepareDocument += value;
			}
			[MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
			remove
			{
				m_PrepareDocument -= value;
			}
		}

		public event System.EventHandler BeforePrintPage
		{
			[MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
			add
			{
				m_BeforePrintPage += value;
			}
			[MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
			remove
			{
				m_BeforePrintPage -= value;
			}
		}

		public string PrinterName
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return m_sPrinterName;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				m_sPrinterName = value;
			}
		}

		public short Copies
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return m_nCopies;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				m_nCopies = value;
			}
		}

		public bool Landscape
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return m_bLandscape;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				m_bLandscape = value;
			}
		}

		public string PaperSize
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return m_sPaperSize;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				m_sPaperSize = value;
			}
		}

		public string PaperSource
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return m_sPaperSource;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				m_sPaperSource = value;
			}
		}

		public Margins Margins
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return m_Margins;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				m_Margins = value;
			}
		}

		public float QualityScale
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return m_fQualityScale;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				m_fQualityScale = value;
			}
		}

		public bool AutomaticQualityScale
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return m_bAutomaticQualityScale;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				m_bAutomaticQualityScale = value;
			}
		}

		public float Scale2DObjects
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return m_fScale2DObjects;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				m_fScale2DObjects = value;
			}
		}

		public bool PrintGrayScale
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return m_bPrintGrayScale;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				m_bPrintGrayScale = value;
			}
		}

		public bool PrintBackgroundFrame
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return m_bPrintBackgroundFrame;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				m_bPrintBackgroundFrame = value;
			}
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public int EnumerateInstalledPrinters(ArrayList installedPrinters)
		{
			// Stays -1 when the current printer is not among the installed printers.
			int result = -1;
			PrintDocument infoPrintDocument = GetInfoPrintDocument();
			// When no name is stored, this reads the info document's printer, which
			// EnumeratePaperSizes and EnumeratePaperSources may have switched.
			string currentPrinter = ((m_sPrinterName.Length != 0) ? m_sPrinterName : infoPrintDocument.PrinterSettings.PrinterName);
			installedPrinters.Clear();
			PrinterSettings.StringCollection printerNames = PrinterSettings.InstalledPrinters;
			foreach (string printerName in printerNames)
			{
				installedPrinters.Add(printerName);
				// If names repeat, the index of the last match wins.
				if (printerName == currentPrinter)
				{
					result = installedPrinters.Count - 1;
				}
			}
			return result;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public PaperSize EnumeratePaperSizes(int printerIndex, ArrayList paperSizes)
		{
			PrintDocument infoPrintDocument = GetInfoPrintDocument();
			paperSizes.Clear();
			// The index is taken from InstalledPrinters, so it must use the same ordering as
			// EnumerateInstalledPrinters; this also changes the shared info document's printer for
			// later calls.
			infoPrintDocument.PrinterSettings.PrinterName = PrinterSettings.InstalledPrinters[printerIndex];
			foreach (PaperSize paperSize in infoPrintDocument.PrinterSettings.PaperSizes)
			{
				paperSizes.Add(paperSize.PaperName);
			}
			// Returns the selected printer's default paper size so a caller can preselect it in
			// the list.
			return infoPrintDocument.DefaultPageSettings.PaperSize;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public PaperSource EnumeratePaperSources(int printerIndex, ArrayList paperSources)
		{
			PrintDocument infoPrintDocument = GetInfoPrintDocument();
			paperSources.Clear();
			infoPrintDocument.PrinterSettings.PrinterName = PrinterSettings.InstalledPrinters[printerIndex];
			foreach (PaperSource paperSource in infoPrintDocument.PrinterSettings.PaperSources)
			{
				paperSources.Add(paperSource.SourceName);
			}
			return infoPrintDocument.DefaultPageSettings.PaperSource;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public void UpdateChartImage(PrintDocument printDocument)
		{
			// The previous image is disposed before it is replaced.
			if (m_ChartBitmap != null)
			{
				m_ChartBitmap.Dispose();
			}
			m_ChartBitmap = RenderToBitmap(printDocument);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public void Print()
		{
			// The image is rendered before PrepareDocument is raised, and the returned document is
			// owned and disposed here.
			using (PrintDocument printDocument = CreateConfiguredDocument())
			{
				UpdateChartImage(printDocument);
				OnPrepareDocument(printDocument);
				// The handler is attached for this call only; the finally block detaches it and
				// frees the bitmap even when printing throws.
				printDocument.PrintPage += new PrintPageEventHandler(OnDocumentPrintPage);
				try
				{
					printDocument.Print();
				}
				finally
				{
					printDocument.PrintPage -= new PrintPageEventHandler(OnDocumentPrintPage);
					if (m_ChartBitmap != null)
					{
						m_ChartBitmap.Dispose();
						m_ChartBitmap = null;
					}
				}
			}
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public Bitmap RenderToBitmap(PrintDocument printDocument)
		{
			FrameType frameType = default(FrameType);
			// A zero width or height, for example when the margins use up the paper, yields null
			// and no bitmap.
			PageLayout layout = CalculatePageLayout(printDocument, m_bAutomaticQualityScale, m_fQualityScale);
			if (layout.Height == 0 || layout.Width == 0)
			{
				return null;
			}
			Bitmap bitmap = new Bitmap(layout.Width, layout.Height, PixelFormat.Format24bppRgb);
			// The chart's own Scale2DObjects and frame type are overridden for the render and
			// restored afterwards, so the on-screen chart keeps its settings.
			float scale2DObjects = OwnerChart.Settings.Scale2DObjects;
			OwnerChart.Settings.Scale2DObjects = layout.Scale * m_fScale2DObjects;
			if (!m_bPrintBackgroundFrame)
			{
				frameType = OwnerChart.Background.FrameType;
				// Assigning the default FrameType removes the background frame from the printed
				// image.
				OwnerChart.Background.FrameType = default(FrameType);
			}
			if (m_bPrintGrayScale)
			{
				OwnerChart.Renderer.m_ChartControlScene.RenderToGrayBitmap(bitmap);
			}
			else
			{
				OwnerChart.Renderer.m_ChartControlScene.RenderToBitmap(bitmap);
			}
			if (!m_bPrintBackgroundFrame)
			{
				OwnerChart.Background.FrameType = frameType;
			}
			OwnerChart.Settings.Scale2DObjects = scale2DObjects;
			return bitmap;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public void ShowDialog()
		{
			using (PrintSetupForm printSetupForm = new PrintSetupForm(this, OwnerChart))
			{
				printSetupForm.ShowDialog();
			}
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		protected PrintDocument GetInfoPrintDocument()
		{
			if (m_InfoPrintDocument == null)
			{
				m_InfoPrintDocument = new PrintDocument();
			}
			return m_InfoPrintDocument;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private SizeF GetPrinterResolution(PrintDocument printDocument, SizeF defaultResolution)
		{
			float resolutionX = 0f;
			float resolutionY = 0f;
			PrinterResolution printerResolution = printDocument.PrinterSettings.DefaultPageSettings.PrinterResolution;
			// Only a Custom resolution supplies X and Y; named kinds leave both at zero and fall
			// back to the default.
			if (printerResolution.Kind == PrinterResolutionKind.Custom)
			{
				resolutionX = printerResolution.X;
				resolutionY = printerResolution.Y;
			}
			// If only X is known, Y copies it.
			if (resolutionY == 0f)
			{
				resolutionY = resolutionX;
			}
			if (resolutionX == 0f || resolutionY == 0f)
			{
				// The caller passes the screen DPI as the default.
				return defaultResolution;
			}
			return new SizeF(resolutionX, resolutionY);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private PageLayout CalculatePageLayout(PrintDocument printDocument, bool automaticScale, float qualityScale)
		{
			PageLayout result = default(PageLayout);
			Margins margins;
			if (m_Margins != null)
			{
				margins = m_Margins;
			}
			else
			{
				margins = printDocument.DefaultPageSettings.Margins;
			}
			// The chart's window handle supplies the screen DPI that both the fallback resolution
			// and the scale ratios are based on.
			Graphics graphics = Graphics.FromHwnd(OwnerChart.Handle);
			SizeF resolution = GetPrinterResolution(printDocument, new SizeF(graphics.DpiX, graphics.DpiY));
			PaperSize paperSize = printDocument.DefaultPageSettings.PaperSize;
			float pageWidth;
			float pageHeight;
			float scaleX;
			float scaleY;
			// Landscape swaps the axes: the paper height becomes the page width and the resolution
			// components change places.
			if (printDocument.DefaultPageSettings.Landscape)
			{
				pageWidth = resolution.Height * (paperSize.Height - margins.Left - margins.Right) / 100f;
				pageHeight = resolution.Width * (paperSize.Width - margins.Top - margins.Bottom) / 100f;
				scaleX = resolution.Height / graphics.DpiY;
				scaleY = resolution.Width / graphics.DpiX;
			}
			else
			{
				// Example: paper 850x1100, margins 100 each, 600 dpi, screen 96 dpi gives
				// pageWidth 600*650/100 = 3900, pageHeight 5400, and both scales 6.25.
				pageWidth = resolution.Width * (paperSize.Width - margins.Right - margins.Left) / 100f;
				pageHeight = resolution.Height * (paperSize.Height - margins.Bottom - margins.Top) / 100f;
				scaleX = resolution.Width / graphics.DpiX;
				scaleY = resolution.Height / graphics.DpiY;
			}
			graphics.Dispose();
			// Automatic mode takes the larger of the two ratios so neither axis is rendered below
			// device resolution.
			if (automaticScale)
			{
				if (scaleX > scaleY)
				{
					result.Scale = scaleX;
				}
				else
				{
					result.Scale = scaleY;
				}
			}
			else
			{
				result.Scale = qualityScale;
			}
			// Dividing by the ratio converts to screen pixels and multiplying by Scale enlarges
			// them; in the example auto gives 3900x5400, while a manual scale of 1 gives 624x864.
			result.Width = (int)(pageWidth / scaleX * result.Scale + 0.5f);
			result.Height = (int)(pageHeight / scaleY * result.Scale + 0.5f);
			return result;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal PrintDocument CreateConfiguredDocument()
		{
			PrintDocument printDocument = new PrintDocument();
			// Without a stored name, the new document keeps the system default printer.
			if (m_sPrinterName.Length != 0)
			{
				printDocument.PrinterSettings.PrinterName = m_sPrinterName;
			}
			printDocument.PrinterSettings.Copies = m_nCopies;
			printDocument.DefaultPageSettings.Landscape = m_bLandscape;
			if (m_Margins != null)
			{
				printDocument.DefaultPageSettings.Margins = m_Margins;
			}
			if (m_sPaperSize.Length != 0)
			{
				// A linear search takes the first exact match; with no match the printer's default
				// paper size stays.
				for (int i = 0; i < printDocument.PrinterSettings.PaperSizes.Count; i++)
				{
					if (m_sPaperSize == printDocument.PrinterSettings.PaperSizes[i].PaperName)
					{
						printDocument.DefaultPageSettings.PaperSize = printDocument.PrinterSettings.PaperSizes[i];
						break;
					}
				}
			}
			if (m_sPaperSource.Length != 0)
			{
				// Paper sources are matched the same way, by exact SourceName.
				for (int j = 0; j < printDocument.PrinterSettings.PaperSources.Count; j++)
				{
					if (m_sPaperSource == printDocument.PrinterSettings.PaperSources[j].SourceName)
					{
						printDocument.DefaultPageSettings.PaperSource = printDocument.PrinterSettings.PaperSources[j];
						break;
					}
				}
			}
			// The caller owns the returned document and must dispose it.
			return printDocument;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal PrintManager Clone()
		{
			// Copies settings only; event handlers, the rendered bitmap and the info document are
			// not carried over.
			PrintManager printManager = new PrintManager(OwnerChart);
			printManager.m_sPrinterName = m_sPrinterName;
			printManager.m_nCopies = m_nCopies;
			printManager.m_bLandscape = m_bLandscape;
			printManager.m_sPaperSize = m_sPaperSize;
			printManager.m_sPaperSource = m_sPaperSource;
			printManager.m_fQualityScale = m_fQualityScale;
			printManager.m_fScale2DObjects = m_fScale2DObjects;
			printManager.m_bAutomaticQualityScale = m_bAutomaticQualityScale;
			printManager.m_bPrintGrayScale = m_bPrintGrayScale;
			printManager.m_bPrintBackgroundFrame = m_bPrintBackgroundFrame;
			printManager.OwnerChart = OwnerChart;
			if (m_Margins != null)
			{
				// Margins are cloned so that editing the copy's margins leaves the original
				// unchanged.
				printManager.m_Margins = (Margins)m_Margins.Clone();
			}
			return printManager;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		protected void OnPrepareDocument(PrintDocument printDocument)
		{
			if (m_PrepareDocument != null)
			{
				// Handlers receive the configured document through the event args, before any page
				// is printed.
				PrintEventArgs e = new PrintEventArgs(printDocument);
				m_PrepareDocument(this, e);
			}
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		protected void OnBeforePrintPage(PrintPageEventArgs e)
		{
			if (m_BeforePrintPage != null)
			{
				m_BeforePrintPage(this, e);
			}
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private void OnDocumentPrintPage(object sender, PrintPageEventArgs e)
		{
			// Forwards the document's PrintPage event to the public OnPrintPage, which can also be
			// called directly with externally supplied event args.
			OnPrintPage(e);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public void OnPrintPage(PrintPageEventArgs e)
		{
			// Margin bounds are read before handlers run, so a handler's changes to e do not move
			// the chart image.
			Rectangle marginBounds = e.MarginBounds;
			OnBeforePrintPage(e);
			if (marginBounds.Height > 0 && marginBounds.Width > 0 && m_ChartBitmap != null)
			{
				// The bitmap is stretched to fill the margin bounds; its aspect matches because
				// the layout used the same paper and margins.
				e.Graphics.DrawImage(m_ChartBitmap, marginBounds.Left, marginBounds.Top, marginBounds.Width, marginBounds.Height);
			}
			// Output is always exactly one page.
			e.HasMorePages = false;
		}
	}
}
