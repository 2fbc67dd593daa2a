/*
 * Exports a chart control's current view to the clipboard, to raster image files, to SVG text or
 * files, or to a native bitmap handle. Each raster path allocates a Bitmap at the requested or
 * surface size and has the control's scene render into it, in color or grayscale. It then hands
 * the bitmap to the clipboard, an image encoder or GDI, and disposes it. Overloads without a size
 * read the render surface dimensions and forward to the sized overload. The only state is the
 * control reference set in the constructor, and every export goes through that control's scene.
 */
using System;
using System.IO;
using System.Drawing;
using System.Drawing.Imaging;
using System.Drawing.Design;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

using Xceed.Chart.GraphicsCore;
using Xceed.Chart.GraphicsCore.SVG;
using Xceed.Chart.Utilities;
using System.Windows.Forms;

namespace Xceed.Chart.Core
{
	#region ImageExport Class
	/// <summary>
	/// This class wraps the rendering to an image.
	/// </summary>
	[Editor( typeof( ImageExportEditor ) , typeof( UITypeEditor ) )]
	[ClassInterface(ClassInterfaceType.AutoDual)]
	public class ImageExport
	{
		#region Constructors
		[MethodImplAttribute(MethodImplOptions.NoInlining)] public ImageExport( ChartControlBase baseControl )
		{
			// The control is stored without a check, and every later method dereferences its
			// scene, so a null control only fails at the first export call.
			this.ChartControl = baseControl ;
		} // ImageExport()
		#endregion //Constructors
	
		#region Methods
		/// <!-- Copies the viewport view to the clipboard using the surface dimensions-->
		[MethodImplAttribute(MethodImplOptions.NoInlining)] public void CopyToClipboard( PixelFormat pixelFormat , bool grayscale ) 
		{
			// Taking the render surface's current size makes the copied image match the pixel size
			// of the view on screen.
			Size dimensions = this.ChartControl.m_ChartControlScene.m_RenderSurface.SurfaceDimensions;

			this.CopyToClipboard( dimensions , pixelFormat , grayscale ) ;

		} // CopyToClipboard()

		/// <!-- Copies the viewport view to the clipboard -->
		[MethodImplAttribute(MethodImplOptions.NoInlining)] public void CopyToClipboard( Size dimensions , PixelFormat pixelFormat , bool grayscale ) 
		{
			Bitmap bitmap = new Bitmap( dimensions.Width , dimensions.Height , pixelFormat );

			if( grayscale )
			{
				this.RenderToBitmapGrayScale( bitmap );
			}
			else
			{
				this.RenderToBitmap( bitmap );
			}

			// Passing true asks the clipboard to keep the data after the application exits, and
			// the bitmap is disposed right after this call.
			Clipboard.SetDataObject( bitmap , true );

			bitmap.Dispose();
			bitmap = null;
		} // CopyToClipboard()

		/// <!-- Saves the viewport view into a SVG vector format file -->
		[MethodImplAttribute(MethodImplOptions.NoInlining)] public void SaveToSVGFile( string fileName , Size dimensions , bool compress , SVGRenderSettings svgRenderSettings ) 
		{
			// The whole SVG document is built as one string in memory before any file is opened,
			// for both the compressed and the plain branch.
			string svgDocument = this.ChartControl.m_ChartControlScene.RenderSVGDocument
			    ( 
			    dimensions , 
          svgRenderSettings ) ;

			if( compress )
			{
				FileStream fileStream = new FileStream( fileName , FileMode.Create );
				Stream compressedStream = Compression.Deflate.GetGZipCompressStreamFromStream( fileStream );
				
				BinaryWriter writer = new BinaryWriter ( compressedStream );
				// BinaryWriter writes a char array in its default UTF-8 encoding with no length
				// prefix, so the gzip payload is just the SVG text.
				char[] chars = svgDocument.ToCharArray( 0 , svgDocument.Length ); 
				writer.Write( chars );

				compressedStream.Close();
			}
			else
			{				
				// File.CreateText creates or overwrites the file and writes UTF-8 text.
				StreamWriter test = File.CreateText( fileName );
				test.Write( svgDocument );
				test.Close();
			}

		} // SaveToSVGFile()

		/// <!-- Saves the viewport view using the surface dimensions into an image file. This method cannot be used if the Device is too small. -->
		[MethodImplAttribute(MethodImplOptions.NoInlining)] public void SaveToImageFile( string fileName , PixelFormat pixelFormat , System.Drawing.Imaging.ImageFormat imageFormat , int quality , bool grayscale )
		{
			Size dimensions = this.ChartControl.m_ChartControlScene.m_RenderSurface.SurfaceDimensions;

			this.SaveToImageFile( fileName , dimensions , pixelFormat , imageFormat , quality , grayscale ) ;

		} // SaveToImageFile()

		/// <!-- Saves the viewport view into an image file. This method cannot be used if the Device is too small. -->
		[MethodImplAttribute(MethodImplOptions.NoInlining)] public void SaveToImageFile( string fileName , Size dimensions , PixelFormat pixelFormat , System.Drawing.Imaging.ImageFormat imageFormat , int quality , bool grayscale )
		{
			Bitmap bitmap = new Bitmap( dimensions.Width , dimensions.Height , pixelFormat );

			if( grayscale )
			{
				this.RenderToBitmapGrayScale( bitmap ) ;
			}
			else
			{
				this.RenderToBitmap( bitmap ) ;
			}

			// Only JPEG gets an explicit encoder carrying the quality setting; every other format
			// is saved with default settings, and quality is ignored.
			if(imageFormat.Equals(ImageFormat.Jpeg))
			{
				EncoderParameters encoderParameters = new EncoderParameters(1);
				// The quality is widened to long for the Quality parameter; for example, 90 gives
				// larger, finer JPEG output than 50.
				EncoderParameter encoderParameter = new EncoderParameter( System.Drawing.Imaging.Encoder.Quality , (long)quality );
				encoderParameters.Param[0] = encoderParameter;
				
				// The JPEG encoder is found by its MIME type through GetImageCodecInfo below.
				bitmap.Save(fileName, this.GetImageCodecInfo("image/jpeg"), encoderParameters);
			}
			else
			{
				bitmap.Save(fileName, imageFormat);
			}

			bitmap.Dispose();
		} // SaveToImageFile()
		

		/// <!-- Show the image export dialog -->
		[MethodImplAttribute(MethodImplOptions.NoInlining)] public void ShowDialog() 
		{
			// The dialog receives both this exporter and the control and is shown modally.
			ImageExportDialog dlg = new ImageExportDialog( this , ChartControl ) ;

			dlg.ShowDialog();
			
		} // ShowDialog()


		/// <!-- Renders the viewport view into a Bitmap. -->
		[MethodImplAttribute(MethodImplOptions.NoInlining)] public void RenderToBitmap( Bitmap bitmap ) 
		{  
			ChartControl.m_ChartControlScene.RenderToBitmap( bitmap );
			// The control is redrawn after the scene has rendered into the caller's bitmap.
			ChartControl.Refresh();
		} // RenderToBitmap()

		/// <!-- Renders the viewport view into a grayScale Bitmap. -->
		[MethodImplAttribute(MethodImplOptions.NoInlining)] public void RenderToBitmapGrayScale( Bitmap bitmap ) 
		{  
			ChartControl.m_ChartControlScene.RenderToGrayBitmap( bitmap );
			ChartControl.Refresh();
		} // RenderToBitmapGrayScale()

		/// <!-- Renders the viewport view into a SVG Document -->
		[MethodImplAttribute(MethodImplOptions.NoInlining)] public string RenderSVGDocument( Size dimensions , SVGRenderSettings svgRenderSettings ) 
		{  
			return ChartControl.m_ChartControlScene.RenderSVGDocument( dimensions , svgRenderSettings );
		} // RenderSVGDocument()

		/// <!-- Renders the viewport view into a Hbitmap. -->
		[MethodImplAttribute(MethodImplOptions.NoInlining)] public void RenderToHBitmap( int nWidth , int nHeight , int nBitsPerPixel , ref int hBitmap)
		{
			// The ref output is set before the depth check, so it holds 1 when the exception below
			// is thrown.
			hBitmap = 1;
			// Only 8, 16, 24, 32 and 48 bits are accepted; for example, 16 maps to
			// Format16bppRgb565 and 32 to Format32bppRgb, with no alpha.
			if ((nBitsPerPixel == 8) || (nBitsPerPixel == 16) || (nBitsPerPixel == 24) 
				|| (nBitsPerPixel == 32) || (nBitsPerPixel == 48))
			{
				PixelFormat pixelFormat = PixelFormat.Format24bppRgb;
				switch(nBitsPerPixel)
				{
					case 8: pixelFormat = PixelFormat.Format8bppIndexed;
						break;
					case 16: pixelFormat = PixelFormat.Format16bppRgb565;
						break;
					case 24: pixelFormat = PixelFormat.Format24bppRgb;
						break;
					case 32: pixelFormat = PixelFormat.Format32bppRgb;
						break;
					case 48: pixelFormat = PixelFormat.Format48bppRgb;
						break;
				}

				Bitmap bitmap = new Bitmap(nWidth , nHeight , pixelFormat);
				ChartControl.m_ChartControlScene.RenderToBitmapAndLeaveSurface( bitmap );
				// GetHbitmap creates a separate GDI bitmap, so the handle stays valid after the
				// managed Bitmap is disposed; it is returned as an int.
				hBitmap = bitmap.GetHbitmap().ToInt32(); 
				bitmap.Dispose();

				ChartControl.Refresh();

				GC.Collect();
			}
			else
			{
				throw new ArgumentException("Invalid number of bits per pixel !" , "nBitsPerPixel") ;
			}
		} // RenderToHBitmap()

		#endregion //Methods


		#region Implementation
		/// <summary>
		/// Does a linear search of the installed encoders for an exact, case-sensitive MIME string
		/// match and returns null when none matches.
		/// </summary>
		[MethodImplAttribute(MethodImplOptions.NoInlining)] protected ImageCodecInfo GetImageCodecInfo(string sMimeType)
		{
			ImageCodecInfo[] imagesEncoders = ImageCodecInfo.GetImageEncoders();

			foreach(ImageCodecInfo imageEncoder in imagesEncoders)
			{
				if(imageEncoder.MimeType == sMimeType)
				{
					return imageEncoder;
				}
			}

			return null;
		} // GetImageCodecInfo()
		#endregion //Implementation

		#region Members
		/// <summary>
		/// This is the control whose scene renders every export, and this class assigns it only in
		/// the constructor.
		/// </summary>
		internal ChartControlBase ChartControl;
		#endregion //Members
	} // ImageExport{}
	#endregion //ImageExport Class
} // namespace Xceed.Chart.Core
