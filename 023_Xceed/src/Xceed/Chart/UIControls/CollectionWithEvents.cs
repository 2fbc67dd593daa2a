/*
 * A CollectionBase that raises an event after each insert, removal and clear completes.
 * ObjectAdded and ObjectRemoved pass the affected item as sender, while CollectionCleared passes
 * the collection itself; each event fires only when a handler is attached.
 */
using System;
using System.Collections;
using System.ComponentModel;

namespace Xceed.Chart.UIControls
{
	[Serializable]
	[EditorBrowsable(EditorBrowsableState.Never)]
	public class CollectionWithEvents : CollectionBase
	{

		public event EventHandler ObjectAdded;
		public event EventHandler CollectionCleared;
		public event EventHandler ObjectRemoved;

		public CollectionWithEvents()
		{
		}

		protected override void OnClearComplete()
		{
			base.OnClearComplete();

			if( this.CollectionCleared != null )
			{
				CollectionCleared( this, new EventArgs() );
			}

		}

		protected override void OnInsertComplete(int index, object value)
		{
			base.OnInsertComplete(index, value);

			if( this.ObjectAdded != null )
			{
				ObjectAdded( value, new EventArgs() );
			}
		}

		protected override void OnRemoveComplete(int index, object value)
		{
			base.OnRemoveComplete (index, value);

			if( this.ObjectRemoved != null )
			{
				this.ObjectRemoved ( value, new EventArgs() );
			}			
		}
	}
}
