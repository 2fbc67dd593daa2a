using System;
using System.Collections;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.Drawing;
using System.Windows.Forms;

namespace Xceed.Chart.UIControls
{
	/// <summary>
	/// A list box that displays known colors.
	/// </summary>
	[EditorBrowsable( EditorBrowsableState.Never ), ToolboxItem( false )]
	public class ColorListBox : ListBox
	{
		internal ColorListBoxType listType;			
		
		/// <summary>
		/// Creates a ColorListBox control.
		/// </summary>
		public ColorListBox() : 
			base()
		{						
			this.listType = ColorListBoxType.All;
			this.ItemHeight = 17;

			this.PopulateItems();
			this.LeftColumnVisible = false;
		}

		internal void PopulateItems()
		{
			this.Items.Clear();

			Color c;
			ArrayList l = new ArrayList();
			
			// Every KnownColor is collected first; the list type then decides which ones are
			// shown.
			foreach( KnownColor knownColor in Enum.GetValues(typeof(KnownColor)))
			{
				c = Color.FromKnownColor(knownColor);
				l.Add( c );
			}
						
			ListBoxItem item;

			switch( this.listType )
			{
				case ColorListBoxType.All:
					foreach( Color cc in l )
					{
						item = new ListBoxItem(cc.Name);
						item.ItemParam = cc;
						this.Items.Add(item);
					}
					break;
				case ColorListBoxType.Web:
					foreach( Color cc in l )
					{
						// Web colours are the known colours that are not system colours.
						if( !cc.IsSystemColor )
						{
							item = new ListBoxItem(cc.Name);
							item.ItemParam = cc;
							this.Items.Add(item);
						}
					}
					break;
				case ColorListBoxType.System:
					foreach( Color cc in l )
					{
						if( cc.IsSystemColor )
						{
							item = new ListBoxItem(cc.Name);
							item.ItemParam = cc;
							this.Items.Add(item);
						}
					}
					break;
			}
		}

		/// <summary>
		/// Retrieves a color selected in the list.
		/// </summary>
		/// <returns>The selected color.</returns>
		public Color GetSelectedColor()
		{
			if( this.SelectedIndex == -1 )
				return Color.Empty;

			ListBoxItem item = (ListBoxItem)this.Items[this.SelectedIndex];

			return (Color)item.ItemParam;
		}

		/// <summary>
		/// Selectes the specified color in the list.
		/// </summary>
		/// <param name="c">The color to select.</param>
		public bool SetSelectedColor( Color c )
		{
			int hcol;
			int cIndex;
			int i;

			// Alpha is forced to 255 before comparing, so a translucent colour matches its opaque
			// entry.
			Color col = Color.FromArgb( 255, c );
			hcol = col.ToArgb();

			for( i=0; i < this.Items.Count; i++)
			{
				cIndex = ((Color)((ListBoxItem)this.Items[i]).ItemParam).ToArgb();
 							
				// The first matching entry wins; several known colours may share one ARGB value.
				if( hcol == cIndex)
				{
					this.SelectedIndex = i;
					return true;
				}
			}
			return false;
		}

		/// <summary>
		/// Sort the list of colors by its value (HSB).
		/// </summary>
		public void SortColors()
		{
			ListBoxItem[] srcitems = new ListBoxItem[this.Items.Count];
			float[] values = new float[srcitems.Length];

			// iterate through items, compute value and put it into an array 
			for (int i=0; i < this.Items.Count; i++)
			{
				srcitems[i] = (ListBoxItem)this.Items[i];
				Color c = (Color)this.Items[i].ItemParam;
				// The sort key adds hue (0..360) to saturation and brightness (0..1 each), so hue
				// dominates the order.
				values[i] = c.GetHue() + c.GetSaturation() + c.GetBrightness();
			}

			// sort the item array according to the computed values
			this.Items.Clear();
			// Sorts the items in step with their keys; Array.Sort is not stable, so equal keys may
			// change order.
			Array.Sort( values, srcitems );

			foreach(ListBoxItem item in srcitems) 
				this.Items.Add(item);
		}

		/// <summary>
		/// Determines whether a list of color contains a specified color.
		/// </summary>
		/// <param name="c">The color to test for.</param>
		/// <returns>true if the color is found in the list, false otherwise.</returns>
		public bool ContainsColor( Color c )
		{
			// Comparison is on the Win32 colour value, which ignores alpha.
			int color = ColorTranslator.ToWin32( c );   

			for (int i = 0; i < Items.Count; i++)
				if(color == ColorTranslator.ToWin32( (Color)(Items[i]).ItemParam ))
					return true;

			return false;
		}

		/// <summary>
		/// Draws an item of the ColorListBox.
		/// </summary>
		/// <param name="g">The graphics used to draw the ColorListBox.</param>
		/// <param name="index">The index of the item to draw.</param>
		protected override void DrawListItem( Graphics g, int index )
		{
			ListBoxItem e = (ListBoxItem)this.Items[index];
			if( e == null )
				return;
			
			// An item counts as selected when its fill colour equals the selection colour.
			bool selected = ( e.FillColor == this.SelectionColor );
		
			Rectangle b = this.GetItemRectangle(index);
			Rectangle r = GetImageRect( b );

			// The swatch column is 25 pixels wide, starting 3 pixels left of the image rectangle;
			// text fills the rest of the row.
			Rectangle rCol = new Rectangle( r.Left - 3, b.Top, 25, b.Height );
			Rectangle textRect = new Rectangle( rCol.Right, b.Top, b.Width - rCol.Right, b.Height );
			
			SolidBrush dcbr = new SolidBrush( e.FillColor );
			g.FillRectangle( dcbr, b );

			if( selected  )
				this.DrawSelectionRectangle( g, b );
			else if( LeftColumnVisible )
			{
				dcbr.Color = DrawHelper.CalculateColor(SystemColors.Control, SystemColors.ControlLightLight, 150);					
				g.FillRectangle( dcbr, rCol );
			}

			// Shrinks the swatch 3 pixels at the top and bottom so it does not touch neighbouring
			// rows.
			r.Inflate(0, -3);
			
			dcbr.Color = (Color)e.ItemParam;
			g.FillRectangle( dcbr, r );
			g.DrawRectangle( Pens.Black, r );
			
			dcbr.Color = this.ForeColor;
			g.DrawString( e.ToString(), this.Font, dcbr, textRect, this.TextFormat );	

			dcbr.Dispose();		
		}

		/// <summary>
		/// Gets or sets a value indicating which colors will populate the ListBox.
		/// </summary>
		public ColorListBoxType ColorType
		{
			get
			{
				return listType;
			}
			set
			{
				// Repopulating clears the list and with it the current selection, so the same type
				// is skipped.
				if( listType == value )
					return;

				listType = value;
				this.PopulateItems();
			}
		}		
	}
}
