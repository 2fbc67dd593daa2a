/*
 * A strip of tabs that are labelled with each owning form's Text and always laid out left to
 * right, and that never takes focus or shows tooltips. ArrangeTabs measures each label and places
 * the tabs one after another. It then calls CalcSize to fit the strip to them, and finally selects
 * the first tab or asks the TabStripContainer parent to scroll the current one into view.
 * SetSelected only moves the selection mark and repaints; it does not show or hide pages.
 */
using System;
using System.Windows.Forms;
using System.Drawing ;
using System.Drawing.Text ;
using Xceed.Chart.UIControls;
using TabRendering;
using FormTabRendering;

namespace TabControls.Placeholders
{
	internal class TabStripFiller : TabStripBase
	{
		/// <summary>
		/// Clearing Selectable, TabStop and canSelect keeps the inherited OnMouseDown from calling
		/// Focus; Near alignment starts each label at the tab's left edge instead of centring it.
		/// </summary>
		internal TabStripFiller()
		{
			this.SetStyle( ControlStyles.Selectable, false );
			this.TabStop= false;
			this.canSelect = false ;

			this.LabelFormat.Alignment = StringAlignment.Near;
		}

		#region Overrides

		/// <summary>
		/// Returning false for every key means the inherited arrow-key navigation never runs.
		/// </summary>
		protected override bool ProcessDialogKey(System.Windows.Forms.Keys keyData)
		{
			return false;
		}

		protected override void OnGotFocus(System.EventArgs e)
		{
			MessageBox.Show( "you should never see this message!!!!" );
		}

		/// <summary>
		/// Left empty so the inherited repaint of the selected tab on focus loss does not run.
		/// </summary>
		protected override void OnLostFocus(System.EventArgs e)
		{

		}

		/// <summary>
		/// Repaints only tabs whose bounds, grown by one pixel, meet the clip rectangle, then draws
		/// the bottom line with a gap under the selected tab.
		/// </summary>
		protected override void OnPaint(System.Windows.Forms.PaintEventArgs e)
		{
			SolidBrush db = new SolidBrush( SystemColors.Control );
			Rectangle invalid;

			Rectangle selectedBounds = Rectangle.Empty;

			TabItemRenderer selected = this.SelectedTab ;
			if( selected != null )
				selectedBounds = selected.Bounds ;

			foreach( TabItemRenderer item in this.Tabs )
			{
				invalid = item.Bounds;
				invalid.Inflate( 1, 1 ) ;
				if( invalid.IntersectsWith( e.ClipRectangle ) == true )	
				{
					item.Paint( e.Graphics, db ) ;
				}
			}

			// Example: selected tab at x 50, width 70 (Right 120) gives a line over 0–50 and
			// another from 121 to the strip's width.
			e.Graphics.DrawLine(System.Drawing.SystemPens.ControlLightLight, 0, this.Height-1, selectedBounds.Left-0, this.Height-1);
			e.Graphics.DrawLine(System.Drawing.SystemPens.ControlLightLight, selectedBounds.Right+0+1, this.Height-1, this.Width, this.Height-1);

		}


		/// <summary>
		/// Empty, so the SetToolTip call in the inherited OnMouseMove shows nothing here.
		/// </summary>
		internal override void SetToolTip( TabItemRenderer item )
		{
		}

		internal override void ArrangeTabs()
		{
			if( this.Parent == null )
				return ;

			if( this.Tabs.Count == 0 )
			{
				this.Refresh() ;
				return;
			}

			TabStripContainer cont = this.Parent as TabStripContainer;
			
			Graphics g = this.CreateGraphics();
			FormTabItemRenderer t, previousTab = null ;

			Size size;
			int x = 0 , y =  0 , w = 0, h  = 0;

			bool hasImage;

			for( int counter=0; counter<this.Tabs.Count; counter++ )
			{
				// Each item must be a FormTabItemRenderer, since the result is used without a null
				// check.
				t = this.Tabs.GetItem( counter ) as FormTabItemRenderer;
				hasImage = t.GetTabImage() != null;

				if( counter > 0 )
					previousTab = this.Tabs.GetItem( counter-1 ) as FormTabItemRenderer;

				size = DrawHelper.MeasureText( g, t.OwnerForm.Text, this.Font, this.LabelFormat ) ;
				t.TextSize = size;

				if( previousTab == null )
					x = 2 ;
				else
					x = previousTab.Bounds.Right;

				y = 2;
				// Example: text 40 wide gives w 48, or 68 with a 16-pixel icon (16 + 4 added); a
				// first tab at x 2 then ends at 70, where the next one starts.
				w = size.Width + 8 ;

				if (hasImage)
					w += this.IconSize.Width + 4;

				h =  this.Height - 2 ;

				t.Bounds = new Rectangle( x, y, w, h );

			}

			this.CalcSize();

			g.Dispose();

			// The existing selection is scrolled into view through cont, so the parent must be a
			// TabStripContainer.
			if( this.SelectedTab == null )
				this.SetSelected( this.Tabs.GetItem( 0 ) );
			else
				cont.EnsureTabVisible( this.SelectedTab );

			if( this.Parent != null )
			{
				( ( TabStripContainer ) this.Parent ).UpdateButtonsState();
				this.Refresh();
			}
		}

		/// <summary>
		/// Horizontal only: width is the summed tab widths plus 3, height follows the parent; tabs
		/// 68 and 50 wide give 2 + 118 + 3 = 123.
		/// </summary>
		internal override void CalcSize()
		{
			if( this.Parent == null )
				return ;
			
			Size s = this.GetTabsSize ();
			this.Width = s.Width + 3 ;
			this.Height = this.Parent.Height ;
		}

		/// <summary>
		/// Invalidates the union of the old and new tab bounds, each grown by one pixel, so both
		/// repaint in one pass.
		/// </summary>
		internal override void SetSelected( TabItemRenderer item )
		{
			Rectangle invalidRect;

			invalidRect = item.Bounds ;
			invalidRect.Inflate( 1, 1 );
			
			if( this.SelectedTab != null )
			{
				this.SelectedTab.IsSelected = false ;
				Rectangle previousRect = this.SelectedTab.Bounds ;
				previousRect.Inflate( 1 ,1 );
				invalidRect = Rectangle.Union( invalidRect, previousRect );			

			}

			item.IsSelected = true ;
			this.SelectedTab = item;
			this.SelectionPending = true ;

			this.Invalidate( invalidRect );

			( ( TabStripContainer ) this.Parent ).EnsureTabVisible( item );
		}

		#endregion
	}
}
