/*
 * A user-painted strip of TabItemRenderer tabs that lines them up along the edge given by the
 * grandparent TabControl's t9H3M7PAvB, keeps one selected tab and shows only that tab's page.
 * ArrangeTabs measures each label and chains the tab bounds end to end. It then calls CalcSize,
 * which sizes the strip from GetTabsSize, and selects the first tab if none is selected yet. A
 * selection can come from a mouse click, the arrow keys or a left-button drag when AllowDrag is
 * set. SetSelected swaps page visibility and sets SelectionPending, and SelectionChanged fires on
 * the next left mouse-up, or at once for arrow keys. Layout, painting and selection cast Parent to
 * TabStripContainer and Parent.Parent to TabControl.
 */
using System;
using System.Windows.Forms;
using System.Drawing ;
using System.Drawing.Text ;
using Xceed.Chart.UIControls ;
using TabRendering ;
using MU2wiMFfOCH68OSCL9r ;
using TabControl = Xceed.Chart.UIControls.TabControl ;

namespace TabControls
{
	#region TabStrip

	internal class TabStripBase : Control
	{
		/// <summary>
		/// Double buffering with all painting in WM_PAINT keeps repaints flicker-free; the centred,
		/// non-wrapping label format and the 16x16 IconSize feed the tab size arithmetic in
		/// ArrangeTabs.
		/// </summary>
		internal TabStripBase()
		{
			this.SetStyle( ControlStyles.UserPaint, true);
			this.SetStyle( ControlStyles.DoubleBuffer, true);
			this.SetStyle( ControlStyles.AllPaintingInWmPaint, true);
			this.SetStyle( ControlStyles.Selectable, true );
			this.TabStop= true;

			this.canSelect = true ;
			this.AllowDrag = false ;
			this.ShowToolTips = true ;

			this.Tabs = new TabItemCollection(this);
			this.DefaultTabSize = new Size( 50, 20 );
			this.TabBackColor = SystemColors.Control;		

			this.LabelFormat = new StringFormat();
			this.LabelFormat.Alignment = StringAlignment.Center;
			this.LabelFormat.LineAlignment = StringAlignment.Center;
			this.LabelFormat.FormatFlags = StringFormatFlags.NoWrap;
			this.LabelFormat.Trimming = StringTrimming.None;
			
			this.TabToolTip = new ToolTip();
			this.TabToolTip.AutomaticDelay = 500;
			this.TabToolTip.ShowAlways = true;

			this.IconSize= new Size( 16, 16 ) ;
		}

		#region Events

		internal event EventHandler SelectionChanged
		{
			add { this.selectionChanged += value; }
			remove { this.selectionChanged -= value; }
		}

		#endregion

		#region Properties

		/// <summary>
		/// Hides Control.CanSelect; the canSelect flag also decides whether a mouse-down gives the
		/// strip focus.
		/// </summary>
		internal new bool CanSelect
		{
			get { return this.canSelect ; }
			set
			{
				this.canSelect = value ;
				if( value )
				{
					this.SetStyle( ControlStyles.Selectable, true );
					this.TabStop = true ;
					this.RecreateHandle() ;
					return ;
				}

				this.SetStyle( ControlStyles.Selectable, false );
				this.TabStop = false ;
				this.RecreateHandle() ;
			}
		}

		#endregion

		#region Overrides

		/// <summary>
		/// Handled only while focused with at least one tab; selection wraps, so with 3 tabs Left
		/// from index 0 goes to 2 and Right from 2 goes to 0.
		/// </summary>
		protected override bool ProcessDialogKey(System.Windows.Forms.Keys keyData)
		{
			if( this.Focused == false ||
				this.Tabs.Count == 0 )
				return base.ProcessDialogKey (keyData);	

			TabItemRenderer item = this.SelectedTab;
			
			int index = this.Tabs.IndexOf( item );
			switch( keyData )
			{
				case Keys.Left:
				{
					if( index == 0 )
						index = this.Tabs.Count - 1;
					else
						index--;

					this.SetSelected( this.Tabs.GetItem( index ) );
					// Clears the flag SetSelected just set, because the event is raised on the
					// next line and a later mouse-up must not raise it again.
					this.SelectionPending = false ;
					this.RaiseSelectionChanged();
                    return true ;
				}
				case Keys.Right:
				{
					if( index == this.Tabs.Count - 1 )
						index = 0 ;
					else
						index ++ ;
					this.SetSelected( this.Tabs.GetItem( index ) );
					this.SelectionPending = false ;
					this.RaiseSelectionChanged();
					return true ;
				}
				default:
					return base.ProcessDialogKey (keyData);	
			}
		}

		/// <summary>
		/// Invalidates the selected tab so it is repainted when focus changes.
		/// </summary>
		protected override void OnGotFocus(System.EventArgs e)
		{
			TabItemRenderer item = this.SelectedTab;
			if( item != null )
				this.Invalidate( item.Bounds );

			base.OnGotFocus (e);
		}

		protected override void OnLostFocus(System.EventArgs e)
		{
			TabItemRenderer item = this.SelectedTab;
			if( item != null )
				this.Invalidate( item.Bounds );

			base.OnLostFocus (e);
		}

		/// <summary>
		/// Layout waits for a parent because ArrangeTabs reads Parent and Parent.Parent.
		/// </summary>
		protected override void OnParentChanged(System.EventArgs e)
		{
			base.OnParentChanged (e);
			if( this.Parent != null )
				this.ArrangeTabs();
		}

		/// <summary>
		/// Left button only: a click on an unselected tab selects it, but SelectionChanged waits
		/// for mouse-up.
		/// </summary>
		protected override void OnMouseDown(System.Windows.Forms.MouseEventArgs e)
		{
			if( e.Button != MouseButtons.Left )
				return ;

			Point p = new Point(e.X, e.Y);

			TabItemRenderer item = this.TabAt( p );
			if (item != null && item.IsSelected == false)
			{
				this.SetSelected(item);
			}

			if( this.canSelect && !this.Focused )
				this.Focus();

			base.OnMouseDown (e);
		}

		/// <summary>
		/// Resets any SizeAll cursor left by a drag, then raises the event only if a selection
		/// happened since the last raise.
		/// </summary>
		protected override void OnMouseUp(System.Windows.Forms.MouseEventArgs e)
		{
			this.Cursor = Cursors.Default ;

			if( e.Button != MouseButtons.Left )
				return ;

			if( this.SelectionPending == true )
				this.RaiseSelectionChanged();
	
			this.SelectionPending = false;
		}

		protected override void OnPaint(System.Windows.Forms.PaintEventArgs e)
		{
			// k2 draws the Top and Left baselines, k1 the Bottom and Right ones.
			TabAlign align = ((TabControl)this.Parent.Parent).t9H3M7PAvB ;
			Pen k1 = ((TabControl)this.Parent.Parent).yQ03kGAxri ;
			Pen k2 = ((TabControl)this.Parent.Parent).NsQ3WrUCkr ;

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
				// The one-pixel growth also repaints tabs whose edge lies just outside the clip
				// rectangle.
				if( invalid.IntersectsWith( e.ClipRectangle ) == true )	
				{
					item.Paint( e.Graphics, db ) ;
				}
			}

			// Draws the baseline along the page side, leaving a gap under the selected tab so that
			// it looks joined to its page. With no selection, selectedBounds is empty and the line
			// runs unbroken.
			switch (align)
			{
				case TabAlign.Top:
				{
					e.Graphics.DrawLine( k2, 0, this.Height-1, selectedBounds.Left-0, this.Height-1);
					e.Graphics.DrawLine( k2, selectedBounds.Right+0+1, this.Height-1, this.Width, this.Height-1);
					break ;
				}
				case TabAlign.Bottom:
				{
					e.Graphics.DrawLine( k1, 0, 0, selectedBounds.Left-0 , 0);
					e.Graphics.DrawLine( k1, selectedBounds.Right+0+1, 0, this.Width, 0);
					break ;
				}
				case TabAlign.Left:
				{
					e.Graphics.DrawLine( k2, this.Width-1, this.Height-1, this.Width-1, selectedBounds.Bottom );
					e.Graphics.DrawLine( k2, this.Width-1, selectedBounds.Top, this.Width-1, 0);
					break ;
				}
				case TabAlign.Right:
				{
					e.Graphics.DrawLine( k1, 0, 0, 0, selectedBounds.Top);
					e.Graphics.DrawLine( k1, 0, selectedBounds.Bottom, 0, this.Height);
					break ;
				}
			}
		}

		/// <summary>
		/// With no left button held or no selection, only tooltips are updated, and only while no
		/// button is pressed.
		/// </summary>
		protected override void OnMouseMove(System.Windows.Forms.MouseEventArgs e)
		{
			Point p = new Point(e.X, e.Y);
			TabItemRenderer item = this.TabAt( p );

			if( e.Button != MouseButtons.Left || this.SelectedTab == null ) //tooltips
			{
				if( e.Button == MouseButtons.None && this.ShowToolTips == true )
					this.SetToolTip( item );

				base.OnMouseMove (e);
				return ;
			}

			if( this.AllowDrag == false )
				return ;

			this.Cursor = Cursors.SizeAll ;

			// Dragging over empty space or the selected tab itself changes nothing.
			if( item == null || (object)item == (object)this.SelectedTab )
				return ;

			Rectangle visibleBounds = this.GetVisibleBounds();

			// Swaps only while the pointer is inside the visible part of the strip, so the strip's
			// hidden parts are never swap targets.
			if( visibleBounds.Contains( p ) == false )
			{
				base.OnMouseMove (e);
				return ;
			}

			// swap

			int hoveredIndex = this.Tabs.IndexOf( item );
			// Both indexes are read before either move, so the two MoveTab calls use the original
			// positions.
			int selectedIndex = this.Tabs.IndexOf( this.SelectedTab );
 
			this.Tabs.MoveTab( item, selectedIndex );
			this.Tabs.MoveTab( this.SelectedTab, hoveredIndex );

			// After relayout the cursor jumps to the centre of the selected tab, keeping the
			// pointer on the dragged tab.
			this.ArrangeTabs();
			Rectangle screenBounds = this.RectangleToScreen( this.SelectedTab.Bounds );

			Point centre = new Point( screenBounds.Left + screenBounds.Width/2, screenBounds.Top + screenBounds.Height/2 );
			Cursor.Position = centre ;

			base.OnMouseMove (e);
		}

		#endregion

		#region Private Methods

		/// <summary>
		/// Gives, in strip coordinates, the part not scrolled off or under the buttons panel; with
		/// Left at -30 and horizontal tabs, x is 32 and width is the container width minus the
		/// panel width.
		/// </summary>
		internal Rectangle GetVisibleBounds()
		{
			TabStripContainer cont = this.Parent as TabStripContainer;

			int x = 2;
			int y = 0;
			if( this.Left < 0 )
				x += Math.Abs( this.Left );

			int w = cont.Width - cont.ButtonsPanel.Width;
			int h = this.Height;

			// Left and right tabs run down the strip, so the same rule applies on the vertical axis.
			TabControl con = this.Parent.Parent as TabControl;
			if( con != null && ( con.t9H3M7PAvB == TabAlign.Left || con.t9H3M7PAvB == TabAlign.Right ) )
			{
				x = 0;
				y = 2;
				if( this.Top < 0 )
					y += Math.Abs( this.Top );

				w = this.Width;
				h = cont.Height - cont.ButtonsPanel.Height;
			}

			return new Rectangle( x, y, w, h );
		}

		/// <summary>
		/// Raises SelectionChanged only when a handler is attached.
		/// </summary>
		internal void RaiseSelectionChanged()
		{
			if (this.selectionChanged != null )
				this.selectionChanged( this, new EventArgs() );		
		}

		#endregion

		#region Internal Methods

		internal Pen GetBorderPen()
		{
			TabControl con = (TabControl)this.Parent.Parent;
			return con.yQ03kGAxri;
		}

		/// <summary>
		/// Tab length along the strip is the label width plus 10, plus icon size plus 4 when the
		/// tab has an image; for Left and Right the text width sets the height, so a 40-pixel label
		/// with icon gives h 70.
		/// </summary>
		internal virtual void ArrangeTabs()
		{
			if( this.Tabs.Count == 0 )
			{
				this.Refresh() ;
				return;
			}

			Graphics g = this.CreateGraphics();
			TabAlign align = ( ( TabControl ) this.Parent.Parent ).t9H3M7PAvB ;

			// Each tab starts where previousTab ends.
			TabItemRenderer t, previousTab  = null;
			Size size;
			int x = 0 , y =  0 , w = 0, h  = 0;

			bool hasImage;

			for( int counter=0; counter<this.Tabs.Count; counter++ )
			{
				t = this.Tabs.GetItem( counter );
				hasImage = t.GetTabImage() != null;

				if( counter > 0 )
					previousTab = this.Tabs.GetItem( counter - 1 );

				// Labels come from the page's NXN3liKquw.
				size = DrawHelper.MeasureText( g, t.Page.NXN3liKquw, this.Font, this.LabelFormat ) ;
				t.TextSize = size;

				switch ( align )
				{
					case TabAlign.Top:
					{
						if( previousTab == null )
							x = 2 ;
						else
							x = previousTab.Bounds.Right;
						
						y = 2;
						w = size.Width + 10 ;

						if (hasImage)
							w += this.IconSize.Width + 4;

						// Top tabs start 2 pixels down and bottom tabs at 0, each 2 pixels shorter
						// than the strip, leaving the gap on the side away from the page.
						h =  this.Height - 2 ;
						break;
					}
					case TabAlign.Bottom:
					{
						if( previousTab == null )
							x = 2 ;
						else
							x = previousTab.Bounds.Right;

						y = 0;
						w = size.Width + 10 ;

						if (hasImage)
							w += this.IconSize.Width + 4;

						h =  this.Height - 2 ;
						break;
					}
					case TabAlign.Left:
					{
						if( previousTab == null )
							y = 2 ;
						else
							y = previousTab.Bounds.Bottom;
						
						x = 2;
						w =  this.Width - 2 ;
						h = size.Width + 10 ;

						if (hasImage)
							h += this.IconSize.Height + 4;

						break;
					}
					case TabAlign.Right:
					{
						if( previousTab == null )
							y = 2 ;
						else
							y = previousTab.Bounds.Bottom;
						
						x = 0;
						w =  this.Width - 2 ;
						h = size.Width + 10 ;

						if (hasImage)
							h += this.IconSize.Height + 4;

						break;
					}
				}

				t.Bounds = new Rectangle( x, y, w, h );

			}

			// CalcSize must run after all bounds are set because it sums them.
			this.CalcSize();

			g.Dispose();

			if( this.SelectedTab == null )
				this.SetSelected( this.Tabs.GetItem(0) );

			if( this.Parent != null )
			{
				( ( TabStripContainer ) this.Parent ).UpdateButtonsState();
				this.Refresh();
			}
		}

		/// <summary>
		/// Only the axis the tabs run along uses the sum, plus 3; the other axis follows the
		/// parent, so three 60-wide top tabs give a width of 2 + 180 + 3 = 185.
		/// </summary>
		internal virtual void CalcSize()
		{
			if( this.Parent == null )
				return ;
			
			Size s = this.GetTabsSize ();
			TabAlign align = ( ( TabControl ) this.Parent.Parent ).t9H3M7PAvB ;
			switch ( align )
			{
				case TabAlign.Top:
				case TabAlign.Bottom:
				{
					this.Width = s.Width + 3 ;
					this.Height = this.Parent.Height ;
					break ;
				}
				case TabAlign.Left:
				case TabAlign.Right:
				{
					this.Width = this.Parent.Width ;
					this.Height = s.Height + 3 ;
					break ;
				}

			}
		}
	
		/// <summary>
		/// Starts at 2 on each axis to count the leading margin before the first tab.
		/// </summary>
		internal Size GetTabsSize ()
		{
			Size s = new Size(2, 2);
			
			foreach (TabItemRenderer item in this.Tabs)
			{
				s.Width  += item.Bounds.Width;
				s.Height += item.Bounds.Height;
			}
			
			return s;
		}

		/// <summary>
		/// Layout of the grandparent is suspended while the old page is hidden and the new one
		/// shown, then resumed at the end.
		/// </summary>
		internal virtual void SetSelected( TabItemRenderer item )
		{
			this.Parent.Parent.SuspendLayout() ;
			Rectangle invalidRect;

			invalidRect = item.Bounds ;
			invalidRect.Inflate( 1, 1 );
			
			if( this.SelectedTab != null )
			{
				this.SelectedTab.IsSelected = false ;
				Rectangle previousRect = this.SelectedTab.Bounds ;
				previousRect.Inflate( 1 ,1 );
				invalidRect = Rectangle.Union( invalidRect, previousRect );			

				this.SelectedTab.Page.Visible = false ;
			}

			item.IsSelected = true;
			this.SelectedTab = item;
			item.Page.Visible = true ;
			// The event is deferred until mouse-up; keyboard selection raises it at once.
			this.SelectionPending = true ;

			this.Invalidate( invalidRect );
			( ( TabStripContainer ) this.Parent ).EnsureTabVisible( item );

			this.Parent.Parent.ResumeLayout() ;
		}

		#endregion

		#region Private Methods
		/// <summary>
		/// Returns the first tab in collection order whose bounds hold the point, or null over
		/// gaps.
		/// </summary>
		internal TabItemRenderer TabAt( Point p )
		{
			foreach (TabItemRenderer item in this.Tabs)
				if (item.Bounds.Contains(p))
					return item;
			
			return null;
		}

		/// <summary>
		/// A null item clears all tips; an empty tip leaves the current one; the tip is reset only
		/// when its text differs.
		/// </summary>
		internal virtual void SetToolTip( TabItemRenderer item  )
		{
			if( item == null )
			{
				if( this.TabToolTip.Active )
					this.TabToolTip.RemoveAll();
				
				return ;
			}

			string tip = item.Page.qka3AHMF8E ;
					
			if( tip == "" )
				return ;
			
			if( tip != this.TabToolTip.GetToolTip( this ) )
			{
				this.TabToolTip.Active = false;
				this.TabToolTip.SetToolTip( this, tip );
				this.TabToolTip.Active = true;
			}
		}

		#endregion

		#region Member Variables

		internal bool canSelect ;
		internal Size DefaultTabSize ;
		private System.EventHandler selectionChanged;
		/// <summary>
		/// Set by SetSelected and cleared on left mouse-up or after arrow-key navigation.
		/// </summary>
		internal bool SelectionPending;
		internal Color TabBackColor ;

		internal ImageList TabImages ;


		internal TabItemCollection Tabs;
		internal StringFormat LabelFormat;
		internal bool AllowDrag;
		internal ToolTip TabToolTip;
		internal bool ShowToolTips;
		internal Size IconSize;
		/// <summary>
		/// Null until the first SetSelected; ArrangeTabs selects the first tab when it is still
		/// null.
		/// </summary>
		internal TabItemRenderer SelectedTab;

		#endregion

	}
	
	#endregion TabStrip
}
