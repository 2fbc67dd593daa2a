/*
 * Holds the popup items of one PopupWindow. Adding or inserting an item sets its parent to that
 * window and sets its first-item flag from its position in the list.
 */
using System;

namespace Xceed.Chart.UIControls
{
  [Serializable]
  [System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
  public class MenuItemCollection : CollectionWithEvents
  {
    public MenuItemCollection( PopupWindow parent )
    {
			OwnerWindow = parent;
		}

    public int Add( PopupItem item )
    {
				// A null item is not stored; -1 tells the caller nothing was added.
				if (item == null)
					return -1;

				int index = this.List.Add(item);
				item.Parent = OwnerWindow;
				// Only the item that lands at index 0 is flagged as first.
				item.SetFirstItem(index == 0);
				return index;
    }

    public void AddRange( PopupItem[] items )
    {
				foreach (PopupItem item in items)
				{
					this.Add(item);
				}
    }

    public int IndexOf( PopupItem item )
    {
				return this.List.IndexOf(item);
    }

    public void Insert( int index, PopupItem item )
    {
				// Insert sets the parent and the first-item flag, like Add.
				this.List.Insert(index, item);
				item.Parent = OwnerWindow;
				item.SetFirstItem(index == 0);
				// When an item is inserted at the front, the item it pushed to index 1 loses its
				// first-item flag, so only one item is flagged.
				if (index == 0 && this.List.Count > 1 && this.List[1] is PopupItem)
					((PopupItem)this.List[1]).SetFirstItem(false);
    }

    public bool Contains( PopupItem item )
    {
				return this.List.Contains(item);
    }

    public PopupItem this[ int index ]
    {
		get
		{
				// Returns null rather than throwing when the stored element is not a PopupItem.
				return this.List[index] as PopupItem;
		}
    }

    public void Remove( PopupItem item )
    {
				this.List.Remove(item);
    }

		internal PopupWindow OwnerWindow;
  }
}
