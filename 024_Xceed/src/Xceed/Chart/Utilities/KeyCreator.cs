using System;
using System.Drawing;
using System.Text;
using System.ComponentModel;

namespace Xceed.Chart.Utilities
{
	/// <summary>
	/// Utility key generator.
	/// </summary>
	[EditorBrowsable( EditorBrowsableState.Never)]
	public struct KeyCreator
	{
		/// <summary>
		/// Constructor.
		/// </summary>
		public KeyCreator( int nDummy )
		{
			// The argument is unused; it exists because a struct cannot declare a parameterless
			// constructor, and a default KeyCreator has a null builder.
			m_KeyBuilder = new StringBuilder();
		}

		/// <summary>
		/// Adds an integer to the key.
		/// </summary>
		/// <param name="nValue">Integer to add</param>
		public void AddInt( int nValue )
		{
			// Each value is followed by a backslash so adjacent values cannot run together, e.g. 1
			// then 23 gives "1\23\" rather than "123".
			m_KeyBuilder.Append( nValue );
			m_KeyBuilder.Append( @"\" );
		}

		/// <summary>
		/// Adds an color to the key.
		/// </summary>
		/// <param name="cValue">Color to add</param>
		public void AddColor( Color cValue )
		{
			// Unlike this overload, the NoAlpha variant below appends no separator, so the caller
			// must add one if another value follows.
			m_KeyBuilder.Append( CommonFunctions.FormatColor( cValue ) );
			m_KeyBuilder.Append( @"\" );
		}

		/// <summary>
		/// Adds a color (R,G,B values only) to the key.
		/// </summary>
		/// <param name="cValue">Color to add</param>
		public void AddColorNoAlphaNoSeparator( Color cValue )
		{
			m_KeyBuilder.Append( CommonFunctions.FormatColorNoAlpha( cValue ) );			
		}

		/// <summary>
		/// Adds a boolean to the key.
		/// </summary>
		/// <param name="bValue">Boolean to add</param>
		public void AddBool( bool bValue )
		{
			// Booleans get no trailing separator, so a following value is appended directly after
			// "true" or "false".
			if( bValue == true )
				m_KeyBuilder.Append( "true" );
			else
				m_KeyBuilder.Append( "false" );
		}

		/// <summary>
		/// Adds a byte to a key.
		/// </summary>
		/// <param name="nValue">Byte Value</param>
		public void AddByte( byte nValue )
		{
			m_KeyBuilder.Append( nValue.ToString() );
			m_KeyBuilder.Append( @"\" );
		}

		/// <summary>
		/// Adds a float value to the key.
		/// </summary>
		/// <param name="fValue">Float Value</param>
		public void AddFloat( float fValue )
		{
			// Float, size and point text uses the current culture, so the same value can give a
			// different key under another culture.
			m_KeyBuilder.Append( fValue );
			m_KeyBuilder.Append( @"\" );
		}

		/// <summary>
		/// Adds a Size to the key.
		/// </summary>
		/// <param name="szSize">Size Value</param>
		public void AddSize( Size szSize )
		{
			m_KeyBuilder.Append( szSize.Width );
			// A Size of 10 by 20 gives "10x20\".
			m_KeyBuilder.Append( "x" );
			m_KeyBuilder.Append( szSize.Height );
			m_KeyBuilder.Append( @"\" );
		}

		/// <summary>
		/// Adds a Size to the key.
		/// </summary>
		/// <param name="szSize">Size Value</param>
		public void AddSizeF( SizeF szSize )
		{
			m_KeyBuilder.Append( szSize.Width );
			m_KeyBuilder.Append( "x" );
			m_KeyBuilder.Append( szSize.Height );
			m_KeyBuilder.Append( @"\" );
		}

		/// <summary>
		/// Adds a PointF to the key.
		/// </summary>
		/// <param name="point">Size Value</param>
		public void AddPointF( PointF point )
		{
			m_KeyBuilder.Append( point.X );
			// A point of 1.5, 2 gives "1.5, 2\".
			m_KeyBuilder.Append( ", " );
			m_KeyBuilder.Append( point.Y );
			m_KeyBuilder.Append( @"\" );
		}

		/// <summary>
		/// Add a rectangle to a key.
		/// </summary>
		/// <param name="rcRect">Rectangle to add.</param>
		public void AddRectangle( System.Drawing.Rectangle rcRect )
		{
			// Left and Top equal X and Y, so the rectangle is keyed as position then size, e.g.
			// "0,0,100,50\".
			m_KeyBuilder.Append( rcRect.Left );
			m_KeyBuilder.Append( "," );
			m_KeyBuilder.Append( rcRect.Top );
			m_KeyBuilder.Append( "," );
			m_KeyBuilder.Append( rcRect.Width );
			m_KeyBuilder.Append( "," );
			m_KeyBuilder.Append( rcRect.Height );
			m_KeyBuilder.Append( @"\" );
		}

		/// <summary>
		/// Add a rectangle to a key.
		/// </summary>
		/// <param name="rcRect">Rectangle to add.</param>
		public void AddRectangleF( System.Drawing.RectangleF rcRect )
		{
			m_KeyBuilder.Append( rcRect.Left );
			m_KeyBuilder.Append( "," );
			m_KeyBuilder.Append( rcRect.Top );
			m_KeyBuilder.Append( "," );
			m_KeyBuilder.Append( rcRect.Width );
			m_KeyBuilder.Append( "," );
			m_KeyBuilder.Append( rcRect.Height );
			m_KeyBuilder.Append( @"\" );
		}

		/// <summary>
		/// Adds a string to the key
		/// </summary>
		/// <param name="sValue">String to add.</param>
		public void AddString( string sValue )
		{
			m_KeyBuilder.Append( sValue );
			m_KeyBuilder.Append( @"\" );
		}

		/// <summary>
		/// Adds a string to the key but does not add the separating char.
		/// </summary>
		/// <param name="sValue">String to add.</param>
		public void AddStringNoSeparator( string sValue )
		{
			m_KeyBuilder.Append( sValue );
		}

		/// <summary>
		/// Adds a key to the current key.
		/// </summary>
		/// <param name="sValue">Key value.</param>
		public void AddKey( string sValue )
		{
			// Appended as is: the given key is expected to carry its own separators.
			m_KeyBuilder.Append( sValue );
		}

		/// <summary>
		/// Custom extension key parsing for a CustomTextureData.
		/// Supports CustomTextureData.CustomTextureType and CustomTextureData.HasTransparency
		/// which are not itself part of CustomTextureData.GetKey(). These key are deprecated.
		/// </summary>
		public void AddTextureInfo( bool bHasBorder, Color borderColor )
		{
			// The border colour is added only when a border is present, so keys without a border
			// are one field shorter.
			if( bHasBorder == true )
			{
				AddBool( bHasBorder );
				AddColor( borderColor );
			}
			else
			{
				AddBool( bHasBorder );
			}
		}

		/// <summary>
		/// Retrieves the current key.
		/// </summary>
		/// <returns>Key value.</returns>
		public string GetKeyString()
		{
			return m_KeyBuilder.ToString();
		}

		#region member variables
		/// <summary>
		/// Used for building keys.
		/// </summary>
		StringBuilder m_KeyBuilder;
		#endregion
	};
}
