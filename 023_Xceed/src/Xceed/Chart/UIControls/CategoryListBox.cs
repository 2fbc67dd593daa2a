/*
 * A list box that shows categories and, under the open category, that category's subitems as
 * indented rows. A row counts as a category when its Param is a CategoryListBoxItem. Clicking or
 * pressing Return on a category toggles it. ExpandCategory first collapses the open category, then
 * inserts the subitems right after the selected row, and CollapseCategory removes them again.
 * Because the subitems sit directly below the open category, positions are derived by arithmetic:
 * subindex = SelectedIndex - expandedIndex - 1. Selecting a category never raises
 * SelectedIndexChanged.
 */
using System.ComponentModel;
using System;
using System.Drawing;
using System.IO;
using System.ComponentModel.Design;
using System.Reflection;
using System.Windows.Forms;

namespace Xceed.Chart.UIControls
{
	/// <summary>
	/// Summary description for CategoryListBox.
	/// </summary>
	[EditorBrowsable(EditorBrowsableState.Never), ToolboxItem(false)]
	public class CategoryListBox : ListBox
	{
		/// <summary>
		/// Width in pixels of the left strip left blank on subitem rows, which shifts their
		/// contents right.
		/// </summary>
		internal int BandWidth;
		internal int DefaultIndex;
		/// <summary>
		/// 16x16 images cut from an embedded strip; image 1 or 2 marks a collapsed or expanded
		/// category and image 5 marks a selected subitem.
		/// </summary>
		internal ImageList ToggleImages;

		public CategoryListBox()
		{
			DefaultIndex     = 0;
			BandWidth       = 25;
			this.SelectionMode    = SelectionMode.One;
			InitImages();

			this.BackColor = System.Drawing.SystemColors.Window;
		}

		/// <summary>
		/// Only single selection is accepted; any other value is silently ignored, since the index
		/// arithmetic relies on one SelectedIndex.
		/// </summary>
		public new SelectionMode SelectionMode
		{
			get
			{
				return base.SelectionMode;
			}

			set
			{
				if (value == SelectionMode.One)
					base.SelectionMode = value;
			}
		}

		protected override void DrawListItem(Graphics g, int index)
		{
			ListBoxItem item = this.Items[index] as ListBoxItem;
			if (item == null)
				return;

			// A row is drawn as selected when its fill colour equals SelectionColor, not by
			// comparing indexes.
			bool selected = (item.FillColor == this.SelectionColor);
			bool isCategoryItem = item.Param is CategoryListBoxItem;
			SolidBrush brush = new SolidBrush(item.FillColor);
			Rectangle itemRect = this.GetItemRectangle(index);
			Rectangle markRect    = new Rectangle(itemRect.Left, itemRect.Top, BandWidth, itemRect.Height);

			// On subitem rows the left BandWidth strip is painted in the window colour and the
			// rest is indented; with BandWidth 25, a row at x 0 and width 200 becomes x 25 and
			// width 175.
			if (! isCategoryItem)
			{
				// If it's a subitem, swap the rectangle.
				brush.Color = SystemColors.Window;
				g.FillRectangle(brush, markRect);
				brush.Color = item.FillColor;

				// Move to the left and narrow the rectangle.
				itemRect.X     += BandWidth;
				itemRect.Width -= BandWidth;
			}

			Rectangle imageRect  = this.GetImageRect(itemRect);
			// The image frame starts 3 pixels left of the image and is 25 wide; the text starts 3
			// pixels past its right edge.
			Rectangle imageFrame = new Rectangle(imageRect.Left - 3, itemRect.Top, 25, itemRect.Height);
			Rectangle textRect   = new Rectangle(imageFrame.Right + 3, itemRect.Top, this.Width - imageRect.Right, itemRect.Height);
			
			g.FillRectangle(brush, itemRect);
			
			if (selected)
			{
				DrawSelectionRectangle(g, itemRect);
				if (! isCategoryItem)
				{
					// A selected subitem gets image 5, drawn twice: once one pixel down-right and
					// once one pixel up-left.
					DrawImage(g, imageRect, 1, 1, true, false, ToggleImages.Images[5]);
					DrawImage(g, imageRect, -1, -1, false, false, ToggleImages.Images[5]);
				}
			}

			if (isCategoryItem)
			{
				CategoryListBoxItem cItem = (CategoryListBoxItem) item.Param;
				if (cItem.IsExpanded)
					DrawImage(g, imageRect, 0, 0, false, false, ToggleImages.Images[2]);
				else
					DrawImage(g, imageRect, 0, 0, false, false, ToggleImages.Images[1]);
			}
	
			brush.Color = this.ForeColor;
			
			g.DrawString(item.ToString(), this.Font, brush, textRect, TextFormat);
			brush.Dispose();

			// The focus rectangle is shrunk by one pixel, then inset two on every side, and drawn
			// in a translucent dark control colour.
			if (selected && this.Focused && this.FocusRectVisible)
			{				
				itemRect.Width  -= 1;
				itemRect.Height -= 1;
				itemRect.Inflate(-2, -2);

				System.Drawing.Color dimmedColor  = Color.FromArgb(155, SystemColors.ControlDarkDark);
				Pen focusRectanglePen = new Pen(dimmedColor);
				g.DrawRectangle(focusRectanglePen, itemRect);
				focusRectanglePen.Dispose();
			}
		}
		
		/// <summary>
		/// Only selections of non-category rows reach the base handler and its listeners; a cleared
		/// selection is swallowed as well.
		/// </summary>
		protected override void OnSelectedIndexChanged(EventArgs e)
		{
			if (this.SelectedIndex == -1)
				return;

			ListBoxItem item = this.Items[this.SelectedIndex] as ListBoxItem;

			if (item.Param is CategoryListBoxItem)
				return;

			base.OnSelectedIndexChanged (e);
		}

		/// <summary>
		/// A left-button release over a category toggles it; the base handler runs afterwards in
		/// either case.
		/// </summary>
		protected override void OnMouseUp(MouseEventArgs e)
		{
			if (e.Button != MouseButtons.Left)
				return;

			Point p = new Point(e.X, e.Y);
			int index = this.IndexFromPoint(p);
			if (index == -1)
				return;

			ListBoxItem item = this.Items[index] as ListBoxItem;

			if (item.Param is CategoryListBoxItem)
			{
				ToggleCategory(index);
			}

			base.OnMouseUp (e);
		}

		/// <summary>
		/// Return on a selected category toggles it and reports the key as handled; every other
		/// case goes to the base.
		/// </summary>
		protected override bool ProcessDialogKey(Keys keyData)
		{
			if (keyData != Keys.Return)
				return base.ProcessDialogKey (keyData);
			
			if (this.SelectedIndex == -1)
				return base.ProcessDialogKey (keyData);
			
			ListBoxItem item = this.SelectedItem as ListBoxItem;
			if (item.Param is CategoryListBoxItem)
			{
				ToggleCategory(this.SelectedIndex);
				return true;
			}

			return base.ProcessDialogKey (keyData);
		}

		/// <summary>
		/// The subitems are stored in the category only; they become rows when the category is
		/// expanded.
		/// </summary>
		public void AddCategory(CategoryListBoxItem item, object[] subItems)
		{
			foreach(object o in subItems)
				item.SubItems.Add(o);

			this.Items.Add(item);
		}

		/// <summary>
		/// Selects the subitem at a specific category.
		/// </summary>		
		/// <param name="subIndex">-1 selects only the category.</param>
		public bool SelectSubIndex(int categoryIndex, int subIndex)
		{
			ListBoxItem item = this.Items[categoryIndex] as ListBoxItem;			
			if (item.Param is CategoryListBoxItem)
			{
				CategoryListBoxItem cItem = item.Param as CategoryListBoxItem;

				// Select the category.
				this.SelectedIndex = categoryIndex;
				// The category was selected first because ExpandCategory inserts after
				// SelectedIndex; the subitem row is then the open category's index plus subIndex
				// plus one, so a category at 2 with subIndex 3 selects row 6. An out-of-range
				// subIndex, including -1, leaves just the category selected and returns false.
				if (subIndex > -1 && subIndex < cItem.SubItems.Count)
				{
					ExpandCategory(cItem);
					// Select the subitem.
					this.SelectedIndex = GetExpandedIndex() + subIndex + 1;
					return true;
				}
				else // No subindex.
				{
					return false;
				}	
			}
			else // Not a category.
			{
				return false;
			}
		}

		/// <summary>
		/// An out-of-range index or a non-category row is ignored. When the category is open, the
		/// new row goes after its existing subitems: a category at 4 that now has 3 subitems gets
		/// the new row at 7, after rows 5 and 6.
		/// </summary>
		public void AddSubItem(int categoryIndex, object subItem)
		{
			if (categoryIndex < 0 || categoryIndex > this.Items.Count - 1)
				return;

			ListBoxItem item = this.Items[categoryIndex] as ListBoxItem;
			if (item.Param is CategoryListBoxItem)
			{
				CategoryListBoxItem cItem = (CategoryListBoxItem) item.Param;
				cItem.SubItems.Add(subItem);
				
				if (cItem.IsExpanded)
				{
					this.Items.Insert(categoryIndex + cItem.SubItems.Count, subItem);
				}
			}
		}

		[EditorBrowsable(EditorBrowsableState.Never)]
		public void InitTestItems()
		{
			// Fills the list with two categories of ten subitems each, with i running from 1 to
			// 10.
			CategoryListBoxItem c = new CategoryListBoxItem("Category 1");
			
			for(int i = 1; i < 11; i ++)
				c.SubItems.Add("Category 1 - SubItem " + i);
			
			this.Items.Add(c);
			
			c = new CategoryListBoxItem("Category 2");
			for(int i = 1; i < 11; i ++)
				c.SubItems.Add("Category 2 - SubItem " + i);
			
			this.Items.Add(c);
		}
		
		/// <returns>-1 if no item.</returns>
		public int GetExpandedIndex()  
		{
			// Scans rows in order and returns the position of the first category flagged
			// IsExpanded.
			int i = 0;
			foreach(ListBoxItem item in this.Items)
			{
				if ((item.Param is CategoryListBoxItem) && ( ((CategoryListBoxItem) item.Param).IsExpanded))
					return i;

				i ++;
			}

			return -1;
		}

		/// <summary>
		/// Gets the index of the selected item in the expanded category.
		/// </summary>
		/// <returns>-1 if the selected item is not in the expanded category.</returns>
		/// <remarks>Expanded category's subindex start at 0.</remarks>
		public int GetSelectedSubIndex()
		{
			if (this.SelectedIndex == -1)
				return -1;

			int iExpanded = this.GetExpandedIndex();
			if (iExpanded == -1)
				return -1;
				
			// Subitems start just after the open category, so with the category at 2 and row 5
			// selected the result is 2; selecting the category itself gives -1.
			return(this.SelectedIndex - iExpanded - 1);
		}

		public CategoryListBoxItem GetExpandedCategoryItem()
		{
			int iExpanded = GetExpandedIndex();
			if (iExpanded == -1)
				return null;	

			return(Items[iExpanded].Param as CategoryListBoxItem);
		}

		/// <summary>
		/// Rows that aren't categories are ignored; an open category collapses and a closed one
		/// expands.
		/// </summary>
		internal void ToggleCategory(int index)
		{
			CategoryListBoxItem cItem = this.Items[index].Param as CategoryListBoxItem;
			if (cItem == null)
				return;

			if (cItem.IsExpanded)
			{
				CollapseCategory(cItem, index); return ;
			}

			ExpandCategory(cItem);
				
		}

		/// <summary>
		/// Removes in items from collection.
		/// </summary>
		internal void CollapseCategory(CategoryListBoxItem category, int categoryIndex)
		{
			// Rows are removed from the last subitem back toward the category so the indexes still
			// to be removed don't shift; a category at 2 with 3 subitems loses rows 5, 4 and 3.
			for (int i = categoryIndex + category.SubItems.Count; i > categoryIndex; i --)
				this.Items.RemoveAt(i);

			category.IsExpanded = false;
		}
		
		/// <summary>
		/// Inserts in items in collection.
		/// </summary>
		internal void ExpandCategory(CategoryListBoxItem category)
		{
			// Find out if a category was expanded and
			// collapse it.
			int iExpanded = GetExpandedIndex();
			// Only the first open category found is collapsed before the new one opens.
			if (iExpanded != -1)
			{
				CategoryListBoxItem eItem = this.Items[iExpanded].Param as CategoryListBoxItem;
				if (eItem != null)
					CollapseCategory(eItem, iExpanded);
			}

			// Find the category index.
			int categoryIndex = this.SelectedIndex;

			// Subitems go right after the selected row, so the category must be the selected row
			// when this is called.
			int startingItem = categoryIndex;
			int currentItem = startingItem + 1;
			this.BeginUpdate();

			foreach(object o in category.SubItems)
			{
				this.Items.Insert(currentItem, o);
				currentItem ++;
			}

			this.EndUpdate ();

			category.IsExpanded = true;
		}

		internal void InitImages()
		{
			ToggleImages = new ImageList();
			ToggleImages.ImageSize  = new System.Drawing.Size(16, 16);
			ToggleImages.ColorDepth = ColorDepth.Depth8Bit;
			
			// Add all the bitmaps to the various ImageCollections
			Assembly About = Assembly.GetAssembly(this.GetType());
			Stream aboutICS = About.GetManifestResourceStream("Xceed.Chart.UIControls.CategoryListBox.bmp");
			Bitmap bmp = new Bitmap(aboutICS);
			
			// Magenta pixels become transparent before AddStrip splits the bitmap into
			// 16-pixel-wide images.
			bmp.MakeTransparent(Color.Magenta);
			ToggleImages.Images.AddStrip(bmp);
		}
	}
}
