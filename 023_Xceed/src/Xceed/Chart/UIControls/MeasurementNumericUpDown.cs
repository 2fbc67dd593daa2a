/*
 * Displays a numeric up-down value with its measurement unit and lets the user type a number
 * followed by a unit suffix. Choosing a unit sets both the arrow step and the number of decimal
 * digits. UpdateEditText uses the CurrentUnit and DecimalDigits fields to format the displayed
 * text. OnKeyUp then strips a two-character suffix from whatever the user typed and writes the
 * number back into Value.
 */
using System;
using System.Windows.Forms;
using System.ComponentModel;
using Xceed.Chart.Utilities;
using System.Text;


namespace Xceed.Chart.UIControls
{
  [ ToolboxItem( false ) ]
  public class MeasurementNumericUpDown : NumericUpDown
  {
    /// <summary>
    /// Starts in points with whole numbers over the range 0 to 10000; DecimalDigits is set
    /// explicitly after the unit in case the unit setter returns early.
    /// </summary>
    public MeasurementNumericUpDown()
    {
      MeasurementUnit = MeasurementUnit.point;
      DecimalDigits   = 0;
      this.Minimum      = 0;
      this.Maximum      = 10000;
    }

    public new BorderStyle BorderStyle
    {
      get
      {
        return base.BorderStyle;
      }
      set
      {
        // Only Fixed3D is accepted; any other style is silently ignored, so the border can never
        // be changed away from its current style to something else.
        if( value != BorderStyle.Fixed3D )
          return;

        base.BorderStyle = value;
      }
    }

    [DefaultValue( MeasurementUnit.point )]
    public MeasurementUnit MeasurementUnit
    {
      get
      {
        return CurrentUnit;
      }
      set
      {
        // Assigning the current unit again does nothing, so the increment and the displayed text
        // are left untouched.
        if( CurrentUnit == value )
          return;

        CurrentUnit = value;
        switch( CurrentUnit )
        {
          case MeasurementUnit.point:
            Increment = 1;
            DecimalDigits = 0;
            break;
          case MeasurementUnit.pixel:
            Increment = 1;
            DecimalDigits = 0;
            break;
          case MeasurementUnit.inch:
            // Inches step by 0.1 and show two decimals, so one click from 1.00 gives 1.10;
            // millimeters step by 0.2 and show one decimal.
            Increment = new decimal(0.1);
            DecimalDigits = 2;
            break;
          case MeasurementUnit.millimeter:
            Increment = new decimal( 0.2 );
            DecimalDigits = 1;
            break;
        }
        // Reformats the text right away so the new unit suffix and digit count appear without
        // changing Value.
        UpdateEditText();
      }
    }

    /// <summary>
    /// Hidden from the designer and read-only; it reports the digit count this class uses for
    /// formatting, not the base NumericUpDown setting.
    /// </summary>
    [Browsable( false )]
    public short DecimalPlaces
    {
      get
      {
        return DecimalDigits;
      }
    }

    protected override void UpdateEditText()
    {
      // The text is rebuilt from Value on every refresh, so a suffix typed by the user is replaced
      // by the formatted unit.
      this.Text = Environment.FormatValue( ( float )this.Value, CurrentUnit, DecimalDigits );
    }

    protected override void OnKeyUp( KeyEventArgs e )
    {
      base.OnKeyUp( e );

      // An empty box is left as it is, rather than being parsed as an error.
      if( this.Text.Length == 0 )
        return;

      StringBuilder builder = new StringBuilder();
      char[] data = this.Text.ToCharArray();
      try
      {
        // Permits text like 70mm to get parsed correctly
        for( int i = 0; i < data.Length; i++ )
        {
          char c = data[i];
          // A non-digit at the second-to-last position ends the scan, so "70mm" parses as 70. A
          // decimal point in that spot is kept, so "1.5" parses as 1.5.
          if( !Char.IsNumber( c ) && i == data.Length - 2 &&
              c.ToString() != System.Globalization.NumberFormatInfo.CurrentInfo.NumberDecimalSeparator )
            break;

          builder.Append( c );
        }

        // Example: "1.5in" stops at 'i' (index 3 of 5), giving "1.5". A one-character suffix is
        // not stripped, so the parse throws and the catch leaves Value unchanged.
        decimal d = decimal.Parse( builder.ToString() );
        // Numbers outside Minimum..Maximum are dropped without any message, and the previous Value
        // is kept.
        if( d >= this.Minimum && d <= this.Maximum )
          this.Value = d;
      }
      catch
      {
      }
    }

    protected override void OnValueChanged( System.EventArgs e )
    {
      // Validate that the value is within range
      if( Value < Minimum )
        Value = Minimum;

      if( Value > Maximum )
        Value = Maximum;

      // Listeners are notified only after the value has been clamped.
      base.OnValueChanged( e );
    }

    /// <summary>
    /// Setting these fields directly changes neither Increment nor the displayed text; use the
    /// MeasurementUnit property for that.
    /// </summary>
    internal MeasurementUnit CurrentUnit;
    internal short           DecimalDigits;
  }
}
