/*
 * A list row that also holds a collection of subitems and an IsExpanded flag, starting collapsed;
 * CategoryListBox turns the subitems into rows when the flag is set.
 */
using System.ComponentModel;
using System.ComponentModel.Design;
using System.Windows.Forms;

namespace Xceed.Chart.UIControls
{
	[EditorBrowsable(EditorBrowsableState.Never)]
	public class CategoryListBoxItem : ListBoxItem
	{
		internal SubItemCollection SubItemCollection;
		internal bool IsExpanded;

		public CategoryListBoxItem(string desc) : base (desc)
		{
			SubItemCollection = new SubItemCollection();
			IsExpanded = false;
		}

		public SubItemCollection SubItems
		{
			get
			{
				return this.SubItemCollection;
			}
		}
	}
}
