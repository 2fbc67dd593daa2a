/*
 * A list row carrying display text, an optional image or image index, an arbitrary Param object
 * and a fill colour; ToString returns the text, which is what CategoryListBox draws.
 */
using System.ComponentModel;
using System;
using System.Drawing;
using System.ComponentModel.Design;
using System.Windows.Forms;

namespace Xceed.Chart.UIControls
{
	[EditorBrowsable(EditorBrowsableState.Never)]
	public class ListBoxItem
	{
		/// <summary>
		/// -1 means no image index; ShouldSerializeImageIndex uses it so the designer only persists
		/// an index that has been set.
		/// </summary>
		internal    int ImageIndexValue   = -1;
		internal    Image ItemImage;
		internal    object ItemParam;
		internal    String ItemText   = "";
		/// <summary>
		/// CategoryListBox paints the row background with this colour and treats the row as
		/// selected when it equals SelectionColor.
		/// </summary>
		internal    Color FillColor;
	
		public ListBoxItem()
		{}
	
		public ListBoxItem(string desc)
		{
			ItemText		= desc;
		}
	
		public ListBoxItem(string desc, int imgIndex)
		{
			ItemText		= desc;
			ImageIndexValue    = imgIndex;
		}
	
		public override string ToString()
		{
			return(ItemText);
		}
		[TypeConverter(typeof(ImageIndexConverter)), 
		Editor("System.Windows.Forms.Design.ImageIndexEditor", typeof(System.Drawing.Design.UITypeEditor))]
		public int ImageIndex
		{
			get
			{
				return(ImageIndexValue);
			}
			
			set
			{
				ImageIndexValue = value;
			}
		}

		bool ShouldSerializeImageIndex()
		{
			return ImageIndexValue != -1;
		}
	
		public Image Image
		{
			get
			{
				return(ItemImage);
			}
			set
			{
				ItemImage = value;
			}
		}
		public object Param
		{
			get
			{
				return(ItemParam);
			}
			set
			{
				ItemParam = value;
			}
		}
			
		public string Description
		{
			get
			{
				return(ItemText);
			}
			set
			{
				ItemText = value;
			}
		}
	}
}
