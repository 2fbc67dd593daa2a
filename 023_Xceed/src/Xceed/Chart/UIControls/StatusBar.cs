/*
 * Draws a status bar entirely by hand, with four panels laid out left to right in the order they
 * are added: an info panel that takes spare width, a count panel sized to its text, then Ctrl and
 * Shift indicators. OnPaint walks the panels, adding up their widths, and gives each rectangle to
 * DrawPanel, which fills, outlines and writes the panel's text. UpdatePanels reads the modifier
 * keys pressed at that moment into the Ctrl and Shift panels unless m_bSuspendUpdate is set.
 * SubItemCollection wraps each added object in a ListBoxItem with the window fill color.
 */
#region using

using System;
using System.Runtime.CompilerServices;
using System.ComponentModel;
using System.Windows.Forms;
using System.Drawing;

using Xceed.Chart.Utilities;
using Xceed.Chart.UIControls;

#endregion

namespace Xceed.Chart.UIControls
{
	#region StatusBar

	[ToolboxItem(false) ]
	public class StatusBar : System.Windows.Forms.StatusBar
	{
		#region Private fields

		internal StatusBarPanel InfoPanel;
		internal StatusBarPanel CtrlKeyPanel;
		internal StatusBarPanel ShiftKeyPanel;
		internal StatusBarPanel CountPanel;
		[EditorBrowsable( EditorBrowsableState.Never ) ]
		public bool m_bSuspendUpdate = false;
		#endregion

		#region Constructors

		[MethodImpl(MethodImplOptions.NoInlining)]
		public StatusBar()
		{
			// With UserPaint, double buffering and AllPaintingInWmPaint, OnPaint draws all of the
			// control into a buffer and no separate background erase is done.
			SetStyle( ControlStyles.UserPaint, true );
			SetStyle( ControlStyles.DoubleBuffer, true );
			SetStyle( ControlStyles.AllPaintingInWmPaint, true );
			ShowPanels = true;
			SizingGrip = false;
			Font = new System.Drawing.Font( FontFamily.GenericSansSerif, 8 );

			InitializePanels();
		}

		#endregion

		#region InitializePanels

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal void InitializePanels()
		{
			InfoPanel = new StatusBarPanel();
			InfoPanel.Text = UIControlsStringsResources.StatusBar_Ready;
			InfoPanel.ToolTipText = UIControlsStringsResources.StatusBar_ReadyToolTip;

			InfoPanel.Alignment = HorizontalAlignment.Left;
			InfoPanel.AutoSize = StatusBarPanelAutoSize.Spring;

			CtrlKeyPanel = new StatusBarPanel();						
			CtrlKeyPanel.ToolTipText = UIControlsStringsResources.StatusBar_CtrlToolTip;
			CtrlKeyPanel.BorderStyle = StatusBarPanelBorderStyle.Sunken;
			CtrlKeyPanel.Alignment = HorizontalAlignment.Center;
			CtrlKeyPanel.Width = 45;

			
			ShiftKeyPanel = new StatusBarPanel();			
			ShiftKeyPanel.ToolTipText = UIControlsStringsResources.StatusBar_ShiftToolTip;
			ShiftKeyPanel.Alignment = HorizontalAlignment.Center;
			ShiftKeyPanel.Width = 45;	
			
			CountPanel = new StatusBarPanel();			
			CountPanel.ToolTipText = UIControlsStringsResources.StatusBar_Panel4ToolTip;
			CountPanel.Alignment = HorizontalAlignment.Center;
			CountPanel.AutoSize = StatusBarPanelAutoSize.Contents;	
			

			// The order added here is the drawing order, from left to right: Info, Count, Ctrl,
			// Shift.
			Panels.Add( InfoPanel );
			Panels.Add( CountPanel );
			Panels.Add( CtrlKeyPanel );			
			Panels.Add( ShiftKeyPanel );			
		}

		#endregion

		#region OnPaint

		[MethodImpl(MethodImplOptions.NoInlining)]
		protected override void OnPaint( System.Windows.Forms.PaintEventArgs e )
		{
			int start = 0;

			Rectangle panelRect;

			foreach( StatusBarPanel panel in Panels )
			{
				// Widths 200, 60, 45 and 45 give panels starting at x = 0, 200, 260 and 305, each
				// starting at y = 1 and Height - 1 tall.
				panelRect = new Rectangle( start, 1, panel.Width, Height - 1 );

				this.DrawPanel( e.Graphics, panelRect, panel );

				start += panel.Width;
			}
		}

		#endregion

		#region Dispose

		[MethodImpl(MethodImplOptions.NoInlining)]
		protected override void Dispose( bool disposing )
		{
			base.Dispose (disposing);
		}

		#endregion

		#region DrawPanel

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal void DrawPanel( Graphics g, Rectangle bounds, StatusBarPanel panel )
		{
			// Shrinks the panel by 1 px on each side and 2 px at top and bottom: (200,1,60,H-1)
			// becomes (201,3,58,H-5).
			bounds.Inflate( -1, -2 );

			g.FillRectangle( new SolidBrush( BackColor ), bounds );
			g.DrawRectangle( SystemPens.ControlDark, bounds );
		
			StringFormat sf = new StringFormat();
			
			sf.LineAlignment = StringAlignment.Center;

			sf.FormatFlags = StringFormatFlags.NoWrap;

			sf.Trimming = StringTrimming.Character;
			
			// HorizontalAlignment has only these three values, so every panel gets a horizontal
			// alignment.
			switch( panel.Alignment )
			{
				case HorizontalAlignment.Center:
					sf.Alignment = StringAlignment.Center;
					break;

				case HorizontalAlignment.Left:
					sf.Alignment = StringAlignment.Near;
					break;
				
				case HorizontalAlignment.Right:
					sf.Alignment = StringAlignment.Far;
					break;
			}

			// Moves the text 2 px in from the drawn outline on both sides.
			bounds.Inflate( -2, 0 );

			if( panel == InfoPanel )
			{
				String[] strings = panel.Text.Split( new char[] {' '} );

				SizeF sz1 = g.MeasureString( panel.Text, Font );
				Size sz2 = sz1.ToSize();

				 // Raising MinWidth from inside paint changes the info panel's layout from the
				 // next layout pass onward, not the one being drawn.
				 panel.MinWidth = sz2.Width + 10 ;

														
				int start = bounds.Left;

				// Each word is drawn at the running x in its own measured box; the spaces are
				// never drawn, so the gaps come only from the measured widths.
				foreach( string s in strings )
				{ 
					sz2 = g.MeasureString( s, Font ).ToSize();

					Rectangle r = new Rectangle( start, bounds.Top, sz2.Width + 1, bounds.Height );

					g.DrawString( s, Font, SystemBrushes.ControlText, r, sf );

					start += sz2.Width;
				}
				return;
			}

			g.DrawString( panel.Text, Font, SystemBrushes.ControlText, bounds, sf );			
		}

		#endregion

		#region UpdatePanels

		[MethodImpl(MethodImplOptions.NoInlining)]
		public virtual void UpdatePanels()
		{
			if( m_bSuspendUpdate )
			{
				return;
			}

			// ModifierKeys is read at call time, so the panels show the key state only as of the
			// last call.
			bool bShift = (Control.ModifierKeys & Keys.Shift) != 0;
			bool bControl = (Control.ModifierKeys & Keys.Control) != 0;

            if (bShift)
            {
				ShiftKeyPanel.Text = UIControlsStringsResources.StatusBar_ShiftText;
            }
            else
            {
				ShiftKeyPanel.Text = "";                
            }

            if (bControl)
            {
				CtrlKeyPanel.Text = UIControlsStringsResources.StatusBar_CtrlText;
            }
            else
            {
                CtrlKeyPanel.Text = "";
            }
		}

		#endregion
		#region Properties

		public StatusBarPanel MainPanel
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return InfoPanel;
			}
		}


		public StatusBarPanel CtrlPanel
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return CtrlKeyPanel;
			}
		}


		public StatusBarPanel ShiftPanel
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return ShiftKeyPanel;
			}
		}

		#endregion
	}
	#endregion


	#region SubItemCollection

	/// <summary>
	/// An ArrayList that stores every object added through its own Add as a ListBoxItem.
	/// </summary>
	[EditorBrowsable( EditorBrowsableState.Never ) ]
	public class SubItemCollection : System.Collections.ArrayList
	{
		#region Constructors

		[MethodImpl(MethodImplOptions.NoInlining)]
		public SubItemCollection()
		{
		}

		#endregion

		#region Add

		/// <summary>
		/// This Add hides ArrayList.Add rather than overriding it, so an Add called through an
		/// ArrayList-typed reference stores the object unwrapped.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		public int Add( object o )
		{
			return base.Add( ToListBoxItem( o ) );
		}

		#endregion

		#region ToListBoxItem

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal ListBoxItem ToListBoxItem( object o )
		{
			// The exact type test means a subclass of ListBoxItem is wrapped as a new item using
			// its ToString; a null argument throws at GetType.
			if( o.GetType() == typeof( ListBoxItem ) ) 
			{			
				( o as ListBoxItem ).FillColor = SystemColors.Window;

				return o as ListBoxItem;
			}
			
			ListBoxItem item = new ListBoxItem( o.ToString() );
			item.ItemParam = o;
			item.FillColor = SystemColors.Window;

			return item;
		}

		#endregion
	}

	#endregion
}
