/*
 * Keeps a PanelBar's bands in step with its child controls. Adding or removing a band also adds it
 * to or removes it from the PanelBar's Controls, tries to keep one band expanded, and calls
 * ExpandingChanged after each change.
 */
using System;

namespace Xceed.Chart.UIControls
{
	[Serializable]
	public class BandCollection : CollectionWithEvents
	{
		private PanelBar panel_bar;

		internal BandCollection( PanelBar parent )
		{
			this.panel_bar = parent;
		}

		public int Add(Band band)
		{
			// A band already in the list is not added twice, and -1 tells the caller nothing
			// changed.
			if( this.List.Contains( band ) )
			{
				return -1;
			}

			int added_index = this.List.Add( band );

			this.panel_bar.Controls.Add( band );

			
            //expand the first band that is added
			if( ( this.panel_bar.GetExpandedBand() == null ) && ( this.panel_bar.IsRecreatingHandle() == false ) )
				band.CurrentState = BandState.Expanded;

			this.panel_bar.ExpandingChanged();
			
            return added_index;
		}

		public void AddRange( Band[] bands )
		{
			for( int i = 0; i < bands.Length; i++ )
			{
				Add ( bands[ i ] );
			}
		}

		public Band this[ int index ]
		{
			get { return (Band)this.List[ index ]; }
		}

		public void Remove( Band band )
		{
			this.List.Remove( band );
			
			//if we are removing an expanded band, we need to expand another band
			if( band.CurrentState == BandState.Expanded && this.panel_bar.Controls.Count > 1 )
			{
				// The neighbour is looked up in Controls before the band leaves it, so index still
				// points at the band: the previous band is expanded, or the next one when the
				// removed band was first.
				int index = this.panel_bar.Controls.IndexOf( band );

				if( index > 0 )
                    ((Band)this.panel_bar.Controls[index - 1]).CurrentState = BandState.Expanded;
				else
                    ((Band)this.panel_bar.Controls[index + 1]).CurrentState = BandState.Expanded;
			}

			this.panel_bar.Controls.Remove( band );
			this.panel_bar.ExpandingChanged();
		}

		public bool Contains( Band band )
		{
			return this.List.Contains( band );
		}
	}
}
