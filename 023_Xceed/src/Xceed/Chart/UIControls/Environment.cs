/*
 * Static helpers for the chart controls: an operating-system and theme check, unit conversion and
 * number formatting. MeasureUnitToPixels and PixelsToMeasureUnit route every conversion through
 * millimetres and the DPI of the Graphics object. FormatValue adds the unit suffix that
 * GetMeasurementString returns. IsXPAppearance calls IsOperatingSystemWinXP before it queries the
 * theme.
 */
using System;
using System.Drawing;
using System.Runtime.CompilerServices;
using System.ComponentModel;
using Xceed.Chart.Utilities;

namespace Xceed.Chart.UIControls
{
  [EditorBrowsable( EditorBrowsableState.Never ),]
  public partial class Environment
  {
		
		#region Public Methods
		/// <summary>
		/// Indicates if the OS is WinXp (2001 and 2003)
		/// </summary>
		[MethodImpl( MethodImplOptions.NoInlining )]
		public static bool IsOperatingSystemWinXP( )
		{
			OperatingSystem os = System.Environment.OSVersion;

			if ( os.Platform == PlatformID.Win32NT )
			{
				Version V = os.Version;

				// Any Win32NT version 5.1 or later passes, including versions whose minor
				// part is 0 such as 6.0.
				if ( V.Major >= 5 )
				{
					if ( V.Major > 5 || V.Minor >= 1 )
						return true;
				}
			}

			return false;
		}

		/// <summary>
		/// Indicates if the visual style are activated or not.
		/// </summary>
		[MethodImpl( MethodImplOptions.NoInlining )]
		public static bool IsXPAppearance( )
		{
			if ( IsOperatingSystemWinXP( ) == false )
				return false;

			System.Text.StringBuilder displayName = new System.Text.StringBuilder( 256 );
			System.Text.StringBuilder color = new System.Text.StringBuilder( 256 );

			// Visual styles count as active when the colour-scheme name written here is non-empty.
			// If the call writes nothing, color stays empty and false is returned.
			NativeMethods.GetCurrentThemeName( displayName, displayName.Capacity, color, color.Capacity, null, 0 );

			string value = color.ToString( );

			if ( value == string.Empty )
				return false;

			return true;
		}


    [MethodImpl( MethodImplOptions.NoInlining )]
    internal static void ConvertMmToPixels( Graphics g, ref float value, bool dpiY )
		{
			float dpi;

			if ( dpiY == true )
				dpi = g.DpiY;
			else
				dpi = g.DpiX;

      // Pixels = millimetres × dpi / 25.4, and dpiY chooses the vertical resolution. For example,
      // 10 mm at 96 dpi gives about 37.8 pixels.
      value *= ( dpi / 25.4f );
		}

    [MethodImpl( MethodImplOptions.NoInlining )]
    internal static void ConvertPixelsToMm( Graphics g, ref float value, bool dpiY )
		{
			float dpi;

			if ( dpiY == true )
				dpi = g.DpiY;
			else
				dpi = g.DpiX;

			// This is the inverse of ConvertMmToPixels: 96 pixels at 96 dpi is one inch, which is
			// 25.4 mm.
			value /= dpi;
      value *= 25.4f;
		}


    [MethodImpl( MethodImplOptions.NoInlining )]
    public static void MeasureUnitToPixels( Graphics g, MeasurementUnit unit, ref float value, bool dpiY )
    {
      // None leaves the value untouched, with no pixel conversion at all.
      if( unit == MeasurementUnit.None )
        return;

      switch( unit )
      {
        case MeasurementUnit.Centimeter:
          // Every unit is brought to millimetres first.
          value = value * 10;
          break;

        case MeasurementUnit.Inch:
          value = value * 25.4f;
          break;

        case MeasurementUnit.Meter:
          value = value * 1000;
          break;

        // Any other unit is taken to be in millimetres already. For example, 2.5 cm becomes 25 mm,
        // which is about 94.5 pixels at 96 dpi.
        default:
          break;
      }

      Environment.ConvertMmToPixels( g, ref value, dpiY );
    }

    [MethodImpl( MethodImplOptions.NoInlining )]
    public static void PixelsToMeasureUnit( Graphics g, MeasurementUnit unit, ref float value, bool dpiY )
    {
      if( unit == MeasurementUnit.None )
        return;

      // The order mirrors MeasureUnitToPixels: pixels become millimetres first, then the requested
      // unit.
      Environment.ConvertPixelsToMm( g, ref value, dpiY );

      switch( unit )
      {
        case MeasurementUnit.Centimeter:
          value = value / 10;
          break;

        case MeasurementUnit.Inch:
          value = value / 25.4f;
          break;

        case MeasurementUnit.Meter:
          value = value / 1000;
          break;

        default:
          break;
      }
    }

    [MethodImpl( MethodImplOptions.NoInlining )]
    public static string GetMeasurementString( MeasurementUnit unit )
    {
      // Any unit not listed here leaves the string empty, so FormatValue adds no suffix for it.
      string measurementString = "";
      switch( unit )
      {
        case MeasurementUnit.None:
          measurementString = QuickStringMeasurementNone;
          break;
        case MeasurementUnit.Inch:
          measurementString = QuickStringMeasurementInch;
          break;
        case MeasurementUnit.Meter:
          measurementString = QuickStringMeasurementMeter;
          break;
        case MeasurementUnit.Centimeter:
          measurementString = QuickStringMeasurementCentimeter;
          break;
      }

      return measurementString;
    }

    [MethodImpl( MethodImplOptions.NoInlining )]
    public static string FormatValue( float value, MeasurementUnit unit, short places )
    {
      System.Text.StringBuilder b = new System.Text.StringBuilder( );
      // Every value below 1, including every negative value, starts the pattern with
      // CharacterStringZero. One CharacterStringDot follows per place, and places of zero or less
      // add none. float.ToString then uses the pattern as a custom numeric format.
      if( value < 1 )
      {
        b.Append( CharacterStringZero );
      }
      else
      {
        b.Append( CharacterStringDiese );
      }

      for( int i = 0; i < places; i++ )
      {
        b.Append( CharacterStringDot );
      }

      string formatString = b.ToString( );

      return value.ToString( formatString ) + GetMeasurementString( unit );
    }

    [MethodImpl( MethodImplOptions.NoInlining )]
    public static string FormatValue( float value, short decimalPlaces )
    {
      System.Text.StringBuilder b = new System.Text.StringBuilder( );

      // Unlike the unit overload, only values strictly between -1 and 1 start with
      // CharacterStringZero. So -3 starts with CharacterStringDiese here but with
      // CharacterStringZero in the overload that takes a unit.
      if( ( value < 1 ) && ( value > -1 ) )
      {
        b.Append( CharacterStringZero );
      }
      else
      {
        b.Append( CharacterStringDiese );
      }

      for( int i = 0; i < decimalPlaces; i++ )
      {
        b.Append( CharacterStringDot );
      }

      string formatString = b.ToString( );

      return value.ToString( formatString );
    }

    #endregion

  }

}
