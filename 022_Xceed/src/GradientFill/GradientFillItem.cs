using System;
using System.Drawing;
using Xceed.Chart.GraphicsCore;
using Xceed.Chart.Standard;

namespace GradientFill
{
	/// <summary>
	/// Gallery entry that saves an AdvancedGradientFill as text: background color, point count, six
	/// fields per point, then "\@" and the base item's data.
	/// </summary>
	internal class GradientFillItem : GalleryItem
	{
		protected AdvancedGradientFill gradientFill;

		public GradientFillItem()
		{
			gradientFill = new AdvancedGradientFill();
		}

		public GradientFillItem( AdvancedGradientFill backgroundEffect, string strName ) : base( strName )
		{
			gradientFill = backgroundEffect;
		}

		public AdvancedGradientFill GetFill()
		{
			return gradientFill;
		}
		public void SetFill( AdvancedGradientFill value )
		{
			gradientFill = value;
		}

		internal override string SerializeData()
		{
			System.Text.StringBuilder output = new System.Text.StringBuilder();

			int nCount = gradientFill.Points.Count;
			{
				Color clr = gradientFill.BackgroundColor;
				// Only R, G and B are written, so the stored value always has full alpha and any
				// transparency is lost on a save and load.
				output.Append( Convert.ToString( Color.FromArgb( clr.R, gradientFill.BackgroundColor.G, gradientFill.BackgroundColor.B ).ToArgb() ) + @"\;" );
			}
			output.Append( Convert.ToString( nCount ) + @"\;" );

			for( int i = 0; i < nCount; i++ )
			{
				AdvancedGradientPoint point = ( AdvancedGradientPoint )gradientFill.Points[ i ];

				{
					Color clr = point.Color;
					output.Append( Convert.ToString( Color.FromArgb( clr.R, point.Color.G, point.Color.B ).ToArgb() ) + @"\;" );
				}
				// Angle and Intensity are written with Convert.ToString, so the decimal separator
				// follows the current culture and a reader under another culture may fail to parse
				// them.
				output.Append( Convert.ToString( point.Angle ) + @"\;" );
				output.Append( Convert.ToString( ( int )point.Shape ) + @"\;" );
				output.Append( Convert.ToString( point.Intensity ) + @"\;" );
				// X and Y are read back with Convert.ToDouble, so fractional coordinates survive a
				// save and load.
				output.Append( Convert.ToString( point.X ) + @"\;" );
				output.Append( Convert.ToString( point.Y ) + @"\;" );
			}

			// The "\@" separator tells Deserialize where the gradient ends and the base item's
			// data begins.
			return output.ToString() + @"\@" + base.SerializeData();
		}

		/// <summary>
		/// Returns the text before the first "\;" and cuts the source after the separator, so the
		/// next token starts right after it. With no separator left, the whole rest is returned and the
		/// source becomes empty.
		/// </summary>
		internal string ReadToken( ref string strSource )
		{
			string strResult = strSource;

			int nPos = strSource.IndexOf( @"\;" );
			if( nPos == -1 )
			{
				strSource = "";
				return strResult;
			}

			strResult = strSource.Substring( 0, nPos );
			// Skips the whole "\;" separator.
			strSource = strSource.Substring( nPos + 2 );

			return strResult;
		}

		/// <summary>
		/// Returns false on any parse error, and by then the fill may already hold a changed color
		/// or a partly rebuilt point list.
		/// </summary>
		internal override bool Deserialize( string strInput )
		{
			string str;
			int nCount;

			try
			{
				str = ReadToken( ref strInput );
				{
					Color clr = Color.FromArgb( Convert.ToInt32( str ) );
					gradientFill.BackgroundColor = Color.FromArgb( clr.R, clr.G, clr.B );
				}		
				
				str = ReadToken( ref strInput );
				nCount = Convert.ToInt32( str );

				// Points are cleared before parsing, so a failure in the loop leaves the fill with
				// fewer points than the count.
				gradientFill.Points.Clear();
				for( int i = 0; i < nCount; i++ )
				{
					AdvancedGradientPoint point = new AdvancedGradientPoint();

					str = ReadToken( ref strInput );
					{
						Color clr = Color.FromArgb( Convert.ToInt32( str ) );
						point.Color = Color.FromArgb( clr.R, clr.G, clr.B );
					}
					
					str = ReadToken( ref strInput );
					point.Angle = ( float )Convert.ToDouble( str );

					str = ReadToken( ref strInput );
					point.Shape = ( AGPointShape )Convert.ToInt32( str );

					str = ReadToken( ref strInput );
					point.Intensity = ( float )Convert.ToDouble( str );

					str = ReadToken( ref strInput );
					point.X = ( float )Convert.ToDouble( str );

					str = ReadToken( ref strInput );
					point.Y = ( float )Convert.ToDouble( str );

					gradientFill.Points.Add( point );
				}

				// Substring(2) drops the "\@" marker left by ReadToken so the base part
				// starts after it.
				return base.Deserialize( strInput.Substring( 2 ) );
			}
			catch( Exception )
			{
				return false;
			}
		}
	}
}
