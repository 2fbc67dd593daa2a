using System;
using System.Drawing;
using System.Collections;

namespace ConversionSnapshots
{
	using Xceed.Chart.Utilities;

	/// <summary>
	/// Useful structure to store convertion values.
	/// </summary>
	struct ScaleSnapshot
	{
		/// <summary>
		/// Holds a single entry of the conversion stack: both scales and the unit pair they were
		/// computed for.
		/// </summary>
		public ScaleSnapshot( float xScale, float yScale, MeasurementUnit from, MeasurementUnit to )
		{
			XScale = xScale;
			YScale = yScale;
			MeasureFrom = from;
			MeasureTo = to;
		}
		public float XScale;
		public float YScale;
		public MeasurementUnit MeasureFrom;
		public MeasurementUnit MeasureTo;
	}
}


namespace Xceed.Chart.Utilities
{
	/// <summary>
	/// Utility class for measurement units conversion.
	/// </summary>
	public class MeasureUnitConverter
	{
		/// <summary>
		/// Standard constructor initializing pixel to pixel factor
		/// must be overwritted to effectively use the class.
		/// </summary>
		public MeasureUnitConverter()
		{
			// Both tables are indexed by the MeasurementUnit values, so those values must fall in
			// 0..3; the tables stay all zero until one of the Init methods runs.
			m_ConvFactors = new float[ 4, 4 ];
			m_ConvFactorsScaling = new float[ 4, 4 ];

			m_MeasureFrom = MeasurementUnit.Pixels;
			m_MeasureTo = MeasurementUnit.Pixels;

			m_ConvertionStack = new ArrayList();

			// The Init methods set this flag to true once the tables are built.
			m_bInitialized = false;
		}

		/// <summary>
		/// Gets or sets the measurement units to convert from.
		/// </summary>
		public MeasurementUnit MeasureFrom
		{
			get { return m_MeasureFrom; }
			set { m_MeasureFrom = value; }
		}

		/// <summary>
		/// Gets or sets the measurement units to convert to.
		/// </summary>
		public MeasurementUnit MeasureTo
		{
			get { return m_MeasureTo; }
			set { m_MeasureTo = value; }
		}
	
		/// <summary>
		/// Retrieves X-axis resolution in dots per inch.
		/// (also known as X Dpi resolution).
		/// </summary>
		public float DpiX
		{
			get { return m_fDpiX; }
		}

		/// <summary>
		/// Retrieves Y-axis resolution in dots per inch.
		/// (also known as Y Dpi resolution).
		/// </summary>
		public float DpiY
		{
			get { return m_fDpiY; }
		}

		/// <summary>
		/// Retrieves initialization status.
		/// </summary>
		public bool Initialized
		{
			get { return m_bInitialized; }
		}

		/// <summary>
		/// Initializes a pixel to inches conversion class with 
		/// physical X and Y resolution retrieved from the Graphics.
		/// </summary>
		/// <param name="g">Graphics object from which the physical X and Y resolution
		/// is retrieved</param>
		public void InitFromGraphics( Graphics g )
		{
			// Both tables must be rebuilt after a DPI change, and the current scales must then be
			// refreshed with RecalcConvertion or SetConvertion, because they are not updated here.
			m_fDpiX = g.DpiX;
			m_fDpiY = g.DpiY;

			BuildXTable();
			BuildYTable();

			m_bInitialized = true;
		}

		/// <summary>
		/// Initializes a pixel to inches conversion class with 
		/// physical X and Y resolution retrieved from a RenderSurfaceDescriptor.
		/// </summary>
		/// <param name="desc">RenderSurfaceDescriptor from which the physical X and Y resolution
		/// is retrieved</param>
		public void InitFromRenderSurfaceDescriptor( RenderSurfaceDescriptor desc )
		{
			m_fDpiX = desc.DpiX;
			m_fDpiY = desc.DpiY;

			BuildXTable();
			BuildYTable();

			m_bInitialized = true;
		}

		/// <summary>
		/// Set measure units of conversion.
		/// </summary>
		/// <param name="from">Source unit.</param>
		/// <param name="to">Target unit.</param>
		public void SetConvertion( MeasurementUnit from, MeasurementUnit to )
		{
			m_MeasureFrom = from;
			m_MeasureTo = to;

			// The scales are copied out of the tables now, so a later table rebuild does not
			// affect them until RecalcConvertion is called.
			m_fXScale = m_ConvFactors[ (int)(m_MeasureFrom), (int)(m_MeasureTo)];
			m_fYScale = m_ConvFactorsScaling[ (int)(m_MeasureFrom), (int)(m_MeasureTo) ];
		}

		/// <summary>
		/// Recalculates factor conversions.
		/// </summary>
		public void RecalcConvertion()
		{
			// Call this after an Init method to pick up the new DPI for the current unit pair.
			m_fXScale = m_ConvFactors[ (int)(m_MeasureFrom), (int)(m_MeasureTo) ];
			m_fYScale = m_ConvFactorsScaling[ (int)(m_MeasureFrom), (int)(m_MeasureTo) ];
		}

		/// <summary>
		/// Saves current conversion scale and relative measure units on a stack.
		/// </summary>
		public void StoreConvertion()
		{
			// Push and RestoreConvertion pop must be paired; the stack grows without limit
			// otherwise.
			ConversionSnapshots.ScaleSnapshot convertion = new ConversionSnapshots.ScaleSnapshot( m_fXScale, m_fYScale, m_MeasureFrom, m_MeasureTo );
			
			m_ConvertionStack.Add( convertion );
		}
		
		/// <summary>
		/// Restores from conversion stack current conversion scale and relative
		/// measure units.
		/// </summary>
		public void RestoreConvertion()
		{
			// Popping an empty stack indexes at -1 and throws ArgumentOutOfRangeException.
			ConversionSnapshots.ScaleSnapshot convertion = (ConversionSnapshots.ScaleSnapshot)m_ConvertionStack[ m_ConvertionStack.Count - 1 ];

			m_ConvertionStack.RemoveAt( m_ConvertionStack.Count - 1 );

			m_fXScale = convertion.XScale;
			m_fYScale = convertion.YScale;
			m_MeasureFrom = convertion.MeasureFrom;
			m_MeasureTo = convertion.MeasureTo;
		}

		/// <summary>
		/// Retrieves the X directional scaling of the 
		/// currently defined conversion.
		/// </summary>
		/// <returns>X directional scaling.</returns>
		public float GetScaleX()
		{
			return m_fXScale;
		}

		/// <summary>
		/// Retrieves the Y directional scaling of the 
		/// currently defined conversion.
		/// </summary>
		/// <returns>Y directional scaling.</returns>
		public float GetScaleY()
		{
			return m_fYScale;
		}

		/// <summary>
		/// Converts a rectangle from the currently defined measure unit to another.
		/// </summary>
		/// <param name="value">RectangleF to convert</param>
		public void ConvertRect( ref RectangleF value )
		{
			// Position and size are both scaled, so a rectangle in millimetres at 96 DPI with X of
			// 25.4 becomes X of 96 pixels.
			value.X *= m_fXScale;
			value.Y *= m_fYScale;
			value.Width *= m_fXScale;
			value.Height *= m_fYScale;
		}

		/// <summary>
		/// Converts a point from the currently defined measure unit to another.
		/// </summary>
		/// <param name="value">PointF to convert</param>
		public void ConvertPoint( ref PointF value )
		{
			value.X *= m_fXScale;
			value.Y *= m_fYScale;
		}

		/// <summary>
		/// Converts a size from the currently defined measure unit to another.
		/// </summary>
		/// <param name="value">SizeF to convert</param>
		public void ConvertSize( ref SizeF value )
		{
			value.Width *= m_fXScale;
			value.Height *= m_fYScale;
		}

		/// <summary>
		/// Uses the table directly, ignoring and leaving unchanged the current unit pair.
		/// </summary>
		public float ConvertX( MeasurementUnit from, MeasurementUnit to, float fCoord )
		{
			return fCoord * m_ConvFactors[ (int)(from), (int)(to) ];
		}

		public float ConvertY( MeasurementUnit from, MeasurementUnit to, float fCoord )
		{
			return fCoord * m_ConvFactorsScaling[ (int)(from), (int)(to) ];
		}

		/// <summary>
		/// Retrieves the X scaling between two different measure units
		/// </summary>
		/// <param name="from">Measure unit from which to convert</param>
		/// <param name="to">Measure unit to which to convert</param>
		/// <returns>X directional scaling of the given convertion</returns>
		public float GetScaleX( MeasurementUnit from, MeasurementUnit to )
		{
			return m_ConvFactors[ (int)(from), (int)(to) ];
		}

		/// <summary>
		/// Retrieves the Y scaling between two different measure units
		/// </summary>
		/// <param name="from">Measure unit from which to convert</param>
		/// <param name="to">Measure unit to which to convert</param>
		/// <returns>Y directional scaling of the given convertion</returns>
		public float GetScaleY( MeasurementUnit from, MeasurementUnit to )
		{
			return m_ConvFactorsScaling[ (int)(from), (int)(to) ];
		}

		/// <summary>
		/// Calculates scaling to pixel convertion.
		/// </summary>
		/// <param name="mu">Measure unit to from which to convert</param>
		/// <param name="fScaleX">X directional scaling of the convertion</param>
		/// <param name="fScaleY">Y directional scaling of the convertion</param>
		public void GetScalingToPixels( MeasurementUnit mu, ref float fScaleX, ref float fScaleY )
		{
			// For inches at 96 by 120 DPI this gives 96 and 120.
			fScaleX = this.GetScaleX( mu, MeasurementUnit.Pixels );
			fScaleY = this.GetScaleY( mu, MeasurementUnit.Pixels );
		}
		#region member variables
		/// <summary>
		/// X scale factor conversion.
		/// </summary>
		protected float m_fXScale;
		/// <summary>
		/// Y scale factor conversion.
		/// </summary>
		protected float m_fYScale;

		/// <summary>
		/// Initialization flag that informs on whether the conversion factors
		/// have been securely calculated.
		/// </summary>
		protected bool m_bInitialized;

		/// <summary>
		/// Convert from (usually a device-independent unit) measurement units.
		/// </summary>
		protected MeasurementUnit m_MeasureFrom;

		/// <summary>
		/// Convert to measurement units.
		/// </summary>
		protected MeasurementUnit m_MeasureTo;

		/// <summary>
		/// Table with X directional convertion factors.
		/// </summary>
		float[ , ] m_ConvFactors;

		/// <summary>
		/// Table with Y directional convertion factors.
		/// </summary>
		float[ , ] m_ConvFactorsScaling;

		/// <summary>
		/// X Dpi resolution.
		/// </summary>
		float m_fDpiX;

		/// <summary>
		/// Y Dpi resolution.
		/// </summary>
		float m_fDpiY;

		/// <summary>
		/// Conversion storage stack.
		/// </summary>
		ArrayList m_ConvertionStack;
		#endregion
		#region private methods

		/// <summary>
		/// Horizontal factors from DpiX. Example at 96 DPI: 1 mm is 96 / 25.4, about 3.78 px; 1 px
		/// is 25.4 / 96, about 0.265 mm.
		/// </summary>
		internal void BuildXTable()
		{
			// 1 to 1 factor conversion.
			m_ConvFactors[ (int)(MeasurementUnit.Pixels), (int)(MeasurementUnit.Pixels) ] = 1f;
			m_ConvFactors[ (int)(MeasurementUnit.Millimeters), (int)(MeasurementUnit.Millimeters) ] = 1f;
			m_ConvFactors[ (int)(MeasurementUnit.Centimeters), (int)(MeasurementUnit.Centimeters) ] = 1f;
			m_ConvFactors[ (int)(MeasurementUnit.Inches), (int)(MeasurementUnit.Inches) ] = 1f;

			// from mm
			m_ConvFactors[ (int)(MeasurementUnit.Millimeters), (int)(MeasurementUnit.Pixels) ] = m_fDpiX / 25.4f;
			m_ConvFactors[ (int)(MeasurementUnit.Millimeters), (int)(MeasurementUnit.Centimeters) ] = 0.1f;
			// 0.03937008 is 1 / 25.4, as 0.39370078 is 1 / 2.54 below.
			m_ConvFactors[ (int)(MeasurementUnit.Millimeters), (int)(MeasurementUnit.Inches) ] = 0.03937008f;

			// from cm
			m_ConvFactors[ (int)(MeasurementUnit.Centimeters), (int)(MeasurementUnit.Pixels) ] = m_fDpiX / 2.54f;
			m_ConvFactors[ (int)(MeasurementUnit.Centimeters), (int)(MeasurementUnit.Millimeters) ] = 10.0f;
			m_ConvFactors[ (int)(MeasurementUnit.Centimeters), (int)(MeasurementUnit.Inches) ] = 0.39370078f;

			// from inches
			m_ConvFactors[ (int)(MeasurementUnit.Inches), (int)(MeasurementUnit.Pixels) ] = m_fDpiX;
			m_ConvFactors[ (int)(MeasurementUnit.Inches), (int)(MeasurementUnit.Millimeters) ] = 25.4f;
			m_ConvFactors[ (int)(MeasurementUnit.Inches), (int)(MeasurementUnit.Centimeters) ] = 2.54f;

			// from pixels
			m_ConvFactors[ (int)(MeasurementUnit.Pixels), (int)(MeasurementUnit.Inches) ] = 1.0f / m_fDpiX;
			m_ConvFactors[ (int)(MeasurementUnit.Pixels), (int)(MeasurementUnit.Centimeters) ] = 2.54f / m_fDpiX;
			m_ConvFactors[ (int)(MeasurementUnit.Pixels), (int)(MeasurementUnit.Millimeters) ] = 25.4f / m_fDpiX;

		}

		/// <summary>
		/// Same factors as BuildXTable but from DpiY, so non-square pixels convert correctly
		/// vertically.
		/// </summary>
		internal void BuildYTable()
		{
			// 1 to 1 factor conversion.
			m_ConvFactorsScaling[ (int)(MeasurementUnit.Pixels), (int)(MeasurementUnit.Pixels) ] = 1f;
			m_ConvFactorsScaling[ (int)(MeasurementUnit.Millimeters), (int)(MeasurementUnit.Millimeters) ] = 1f;
			m_ConvFactorsScaling[ (int)(MeasurementUnit.Centimeters), (int)(MeasurementUnit.Centimeters) ] = 1f;
			m_ConvFactorsScaling[ (int)(MeasurementUnit.Inches), (int)(MeasurementUnit.Inches) ] = 1f;

			// from mm
			m_ConvFactorsScaling[ (int)(MeasurementUnit.Millimeters), (int)(MeasurementUnit.Pixels) ] = m_fDpiY / 25.4f;
			m_ConvFactorsScaling[ (int)(MeasurementUnit.Millimeters), (int)(MeasurementUnit.Centimeters) ] = 0.1f;
			m_ConvFactorsScaling[ (int)(MeasurementUnit.Millimeters), (int)(MeasurementUnit.Inches) ] = 0.03937008f;

			// from cm
			m_ConvFactorsScaling[ (int)(MeasurementUnit.Centimeters), (int)(MeasurementUnit.Pixels) ] = m_fDpiY / 2.54f;
			m_ConvFactorsScaling[ (int)(MeasurementUnit.Centimeters), (int)(MeasurementUnit.Millimeters) ] = 10.0f;
			m_ConvFactorsScaling[ (int)(MeasurementUnit.Centimeters), (int)(MeasurementUnit.Inches) ] = 0.39370078f;

			// from inches
			m_ConvFactorsScaling[ (int)(MeasurementUnit.Inches), (int)(MeasurementUnit.Pixels) ] = m_fDpiY;
			m_ConvFactorsScaling[ (int)(MeasurementUnit.Inches), (int)(MeasurementUnit.Millimeters) ] = 25.4f;
			m_ConvFactorsScaling[ (int)(MeasurementUnit.Inches), (int)(MeasurementUnit.Centimeters) ] = 2.54f;

			// from pixels
			m_ConvFactorsScaling[ (int)(MeasurementUnit.Pixels), (int)(MeasurementUnit.Inches) ] = 1.0f / m_fDpiY;
			m_ConvFactorsScaling[ (int)(MeasurementUnit.Pixels), (int)(MeasurementUnit.Centimeters) ] = 2.54f / m_fDpiY;
			m_ConvFactorsScaling[ (int)(MeasurementUnit.Pixels), (int)(MeasurementUnit.Millimeters) ] = 25.4f / m_fDpiY;
		}
		#endregion
	}
}
