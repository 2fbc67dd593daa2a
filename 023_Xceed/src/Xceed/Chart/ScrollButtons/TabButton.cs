/*
 * Provides the small arrow and menu buttons of a tab strip and the list of tab renderers the strip
 * arranges. A left or right TabButton raises Click again every 30 ms while the mouse is held: a
 * timer starts on mouse down and stops on mouse up or once the button is disabled. Each paint
 * takes its pens and glyph text from the TabControl three parents up, and uses up and down glyphs
 * when tabs are aligned left or right. TabItemCollection asks its owner to rearrange tabs after
 * pages are added or removed, and MoveTab turns that off while it reorders.
 */
#region using

using System;
using System.Reflection;
using System.Runtime.CompilerServices;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Drawing.Imaging;
using System.Windows.Forms;
using System.Collections;
using Nl780aFmYevhiV87tEK;
using TabControls;
using TabRendering;
using Xceed.Chart.UIControls;

#endregion

namespace Xceed.Chart.ScrollButtons
{
	#region TabButton

	/// <summary>
	/// A button that never takes focus and draws a glyph from its Text; Kind selects the menu, left
	/// or right role.
	/// </summary>
	internal class TabButton : Xceed.Chart.UIControls.Button
	{
		#region Fields

		internal ButtonKind Kind;
		internal System.Windows.Forms.Timer RepeatTimer;

		#endregion
		
		#region Constructor

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal TabButton( ButtonKind buttonType )
		{
			this.Kind = buttonType;

			switch( Kind )
			{
				case ButtonKind.Menu:
					this.Text = UIControlsStringsResources.Docking_Menu;
					break;
				case ButtonKind.Left:
					this.Text = UIControlsStringsResources.Docking_Left;
					break;
				case ButtonKind.Right:
					this.Text = UIControlsStringsResources.Docking_Right;
					break;
			}

			// Only the scroll kinds repeat, so a Menu button has a null RepeatTimer and the mouse
			// and tick handlers skip it.
			if( this.Kind != ButtonKind.Menu )
			{
				RepeatTimer = new System.Windows.Forms.Timer();
				// 30 ms gives roughly 33 extra Click events per second while the button is held
				// down.
				RepeatTimer.Interval = 30;
				RepeatTimer.Tick +=new EventHandler(OnTimerTick);
			}		
	
			SetStyle( ControlStyles.Selectable, false );
			TabStop = false;
		}

		#endregion

		#region OnMouseDown

		[MethodImpl(MethodImplOptions.NoInlining)]
		protected override void OnMouseDown( MouseEventArgs e )
		{
			base.OnMouseDown( e );

			if( RepeatTimer != null )
			{
				RepeatTimer.Start();
			}
		}

		#endregion

		#region OnMouseUp

		[MethodImpl(MethodImplOptions.NoInlining)]
		protected override void OnMouseUp( MouseEventArgs e )
		{
			base.OnMouseUp (e);

			if( RepeatTimer != null )
			{
				RepeatTimer.Stop();
			}
		}

		#endregion

		#region OnMouseMove

		[MethodImpl(MethodImplOptions.NoInlining)]
		protected override void OnMouseMove( MouseEventArgs e )
		{
			base.OnMouseMove( e );
		}

		#endregion

		#region DrawButton

		[MethodImpl(MethodImplOptions.NoInlining)]
		protected override void DrawButton( Graphics g )
		{
			Color color;
			if( Enabled )
			{
				color = SystemColors.ControlText;
			}
			else
			{
				color = SystemColors.GrayText;
			}
			
			Pen lightPen, darkPen;

			//for the tab themes
			Control parentControl = Parent.Parent.Parent;
			if(parentControl is Xceed.Chart.UIControls.TabControl)
			{
				lightPen = ((Xceed.Chart.UIControls.TabControl)parentControl).BorderLightPen;
				darkPen = ((Xceed.Chart.UIControls.TabControl)parentControl).BorderDarkPen;
				
				Xceed.Chart.UIControls.TabAlign align = ((Xceed.Chart.UIControls.TabControl)parentControl).TabAlignment;
				switch( Kind )
				{
					case ButtonKind.Menu:
						Text = UIControlsStringsResources.Docking_Menu;
						break;
					case ButtonKind.Left:
						if(align == Xceed.Chart.UIControls.TabAlign.Left || align == Xceed.Chart.UIControls.TabAlign.Right)
							Text = UIControlsStringsResources.Docking_Up;
						else
							Text = UIControlsStringsResources.Docking_Left;
						break;
					case ButtonKind.Right:
						if(align == Xceed.Chart.UIControls.TabAlign.Left || align == Xceed.Chart.UIControls.TabAlign.Right)
							Text = UIControlsStringsResources.Docking_Down;
						else
							Text = UIControlsStringsResources.Docking_Right;
						break;
				}
			}
			else
			{
				lightPen = SystemPens.ControlLightLight;
				darkPen = SystemPens.ControlDark;
			}

			Rectangle rc1 = new Rectangle( 0, 0, Width - 1, Height - 1 );
			Rectangle rcArrow = new Rectangle( 0, 1, Width, Height );

			// A border is drawn only while hovered and enabled: sunken when pressed, raised
			// otherwise, and none at rest.
			if( isHovered && Enabled )
			{
				if( isPressed )
				{
					Xceed.Chart.UIControls.DrawHelper.DrawBorder( g, rc1, Xceed.Chart.UIControls.Border.Sunken, lightPen, darkPen);
					// Shifting the glyph one pixel right and down goes with the sunken border to
					// give a pushed look.
					rcArrow.Offset( 1, 1 );
				}
				else
				{
					Xceed.Chart.UIControls.DrawHelper.DrawBorder( g, rc1, Xceed.Chart.UIControls.Border.Raised, lightPen, darkPen );
				}
			}

			// The menu glyph is always gray, even when the button is enabled.
			if( Kind == ButtonKind.Menu )
			{
				color = SystemColors.GrayText;
			}

			Xceed.Chart.UIControls.DrawHelper.DrawGlyph( g, Text, rcArrow, color, 9f );
		}

		#endregion

		#region OnTimerTick

		[MethodImpl(MethodImplOptions.NoInlining)]
		private void OnTimerTick( object sender, EventArgs e )
		{
			// Stopping here ends the repeat when the button becomes disabled mid-press, even if no
			// mouse-up arrives.
			if( !Enabled )
			{
				RepeatTimer.Stop();
				return;
			}
			
			OnClick( new EventArgs() );
		}
	
		#endregion
	}

	#endregion
}

namespace Xceed.Chart.TabControls
{
	#region TabItemCollection
	//la collection de content a l'interieur d'un tabcontrol
	[DefaultMember("Item")]
	internal class TabItemCollection : ArrayList
	{
		#region Fields

		internal TabStripBase Owner;
		internal bool AutoArrange;
              		
		#endregion

		#region Constructors

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal TabItemCollection( TabStripBase control )
		{
			Owner = control;
			AutoArrange = true;
		}

		#endregion

		#region Add

		/// <summary>
		/// Adds at the end and returns the new index; tabs are arranged only once the owner has a
		/// parent.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		public int AddPage( TabItemRenderer value )
		{
			int retVal = base.Add( value );

			if( Owner.Parent != null )
			{
				Owner.ArrangeTabs();
			}

			return retVal;
		}	
		#endregion

		#region Remove

		[MethodImpl(MethodImplOptions.NoInlining)]
		public void RemovePage( TabItemRenderer value )
		{
			base.Remove( value );
			
			// While AutoArrange is false, removal neither refreshes nor arranges the owner.
			if( !AutoArrange )
				return;
		
			// With no pages left the owner is only refreshed, because there is nothing to arrange.
			if( this.Count == 0 )
			{
				Owner.Refresh();
				return;
			}

			if( Owner.Parent != null )
			{
				Owner.ArrangeTabs();
			}
		}

		#endregion

		#region Item

		[MethodImpl(MethodImplOptions.NoInlining)]
		[SpecialName]
		public TabItemRenderer GetItem( int index )
		{
			// Returns null when the entry at index is not a TabItemRenderer.
			return base[index] as TabItemRenderer;
		}

		#endregion

		#region Move

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal void MoveTab( TabItemRenderer content, int index )
		{
			if( content == null )
			{
				return;
			}

			int currentIndex = IndexOf( content );
			if( currentIndex == -1 )
			{
				return;
			}

			// Turned off so the RemovePage call below does not arrange tabs before the item is put
			// back; MoveTab itself never calls ArrangeTabs or Refresh.
			AutoArrange = false;

			RemovePage( content );
			// index counts positions after the removal: moving A in [A,B,C] to 2 gives [B,C] and
			// then [B,C,A].
			Insert( index, content );
			
			AutoArrange = true;
		}

		#endregion
	}

	#endregion
}
