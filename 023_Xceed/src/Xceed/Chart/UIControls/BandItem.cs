/*
 * Models one panel item in a band: its rectangle, text, inner padding and an ItemState of Normal,
 * Track, Selected or TrackSelected. Changing the state marks the item for redraw. PanelPaint
 * clears that mark after it fills the selector's back color, paints the state highlight, and then
 * calls the virtual OnPanelPaintContents so subclasses draw on top. ToggleItemState and
 * UpgradedTrackState only compute a next state, and the caller must assign it to ItemState.
 */
using System;
using System.ComponentModel;
using System.Drawing;

#pragma warning disable 1591

namespace Xceed.Chart.UIControls
{
	[EditorBrowsable( EditorBrowsableState.Never )]
	public class BandItem
	{
		public BandItem(BandItemSelector  imageSelector, int nDistanceFromBorder )
		{
			m_nDistanceFromBorder = nDistanceFromBorder;
			m_imageSelector = imageSelector;
			m_Text = string.Empty;
			m_nItemState = ItemState.Normal;
			m_Position = new Rectangle( 0, 0, 0, 0 );
			m_bNeedsRedraw = true;
		}

		/// <summary>
		/// Flips the selected part and turns tracking on: Normal and Track give TrackSelected,
		/// while Selected and TrackSelected give Track.
		/// </summary>
		public ItemState ToggleItemState()
		{
			if( this.m_nItemState == ItemState.Normal )
				return ItemState.TrackSelected;
			if( this.m_nItemState == ItemState.Track )
				return ItemState.TrackSelected;
			if( this.m_nItemState == ItemState.Selected )
				return ItemState.Track;
			if( this.m_nItemState == ItemState.TrackSelected )
				return ItemState.Track;
			return this.m_nItemState;
		}

		/// <summary>
		/// Adds tracking to the current state: Normal gives Track, Selected gives TrackSelected,
		/// and other states are returned unchanged.
		/// </summary>
		public ItemState UpgradedTrackState()
		{

			if( this.m_nItemState == ItemState.Normal )
				return ItemState.Track;
			if( this.m_nItemState == ItemState.Selected )
				return ItemState.TrackSelected;
			return this.m_nItemState;
		}

		public bool IsPointInPanel( Point pt )
		{
			return this.m_Position.Contains( pt );
		}

		public virtual void OnPanelPaintContents( Graphics g )
		{
		}


		public virtual void PanelPaint( Graphics graphicsTarget )
		{
			// Painting uses item-local coordinates with origin 0,0, so only the size of Position
			// matters here.
			Rectangle clientRect = new Rectangle( 0, 0, m_Position.Width, m_Position.Height );
			SolidBrush brushbg = new SolidBrush( m_imageSelector.BackColor );

			graphicsTarget.FillRectangle(brushbg , clientRect );
			brushbg.Dispose();

			// The order matters because each layer paints over the previous one.
			this.PaintBackground( graphicsTarget );
			this.OnPanelPaintContents( graphicsTarget );

			m_bNeedsRedraw = false;
		}

		public string Text
		{
			get
			{
				return m_Text;
			}
			set
			{
				m_Text = value;
			}
		}

		public int DistanceFromBorder
		{
			get
			{
				return m_nDistanceFromBorder;
			}
			set
			{
				m_nDistanceFromBorder = value;
			}
		}

		public bool NeedsRedraw
		{
			get
			{
				return m_bNeedsRedraw;
			}
		}

		public Rectangle Position
		{
			get
			{
				return m_Position;
			}
			set
			{
				m_Position = value;
			}
		}

		public Rectangle InflatedPosition
		{
			get
			{
				Rectangle inf = new Rectangle(
					m_Position.Left - 1,
					m_Position.Top - 1,
					m_Position.Width + 2,
					m_Position.Height + 2  );

				return inf;
			}
		}

		public ItemState ItemState
		{
			get
			{
				return m_nItemState;
			}
			set
			{
				ItemState old = m_nItemState;

				old = m_nItemState;
				m_nItemState = value;

				// A state set to the value it already has does not mark the item for redraw.
				if ( old != value )
					this.Invalidate();
			}
		}

		protected virtual void Draw3DFrame(Graphics g, Rectangle rect)
		{
			// DrawRectangle covers Width+1 by Height+1 pixels, so shrinking by one keeps the frame
			// inside rect.
			rect.Width -= 1;
			rect.Height -= 1;

			g.DrawRectangle( SystemPens.Highlight, rect );
		}

		public Rectangle GetPaintRectangle()
		{
			Rectangle paintRect = new Rectangle(
				m_nDistanceFromBorder,
				m_nDistanceFromBorder,
				m_Position.Width - m_nDistanceFromBorder * 2 - 1,
				m_Position.Height - m_nDistanceFromBorder * 2 - 1 );

			return paintRect;
		}


		protected void PaintBackground( Graphics g )
		{
			Rectangle rect = new Rectangle( 0, 0, m_Position.Width, m_Position.Height );

			// Selected uses this first blend, while Track and TrackSelected use the second; Normal
			// adds nothing over the back color.
			Color c1 = DrawHelper.CalculateColor(
				SystemColors.Highlight,
				SystemColors.ControlLightLight,
				40 );

			Color c2 = DrawHelper.CalculateColor(
				SystemColors.Highlight,
				SystemColors.ControlLightLight,
				80 );

			SolidBrush brushbg = new SolidBrush( c2 );

			switch ( m_nItemState )
			{
				case ItemState.Selected :

					brushbg.Color = c1;
					g.FillRectangle( brushbg, rect );

					this.Draw3DFrame( g, rect );

					break;

				case ItemState.TrackSelected :

					brushbg.Color = c2;
					g.FillRectangle( brushbg, rect );

					this.Draw3DFrame( g, rect );

					break;

				case ItemState.Track :

					g.FillRectangle( brushbg, rect );

					this.Draw3DFrame( g, rect );

					break;

				case ItemState.Normal :
				default :
					break;
			}

			brushbg.Dispose();
		}

		public void Invalidate()
		{
			m_bNeedsRedraw = true;
		}

		public virtual Object Clone()
		{
			// MemberwiseClone is shallow, so the copy shares the same BandItemSelector.
			return ( BandItem ) this.MemberwiseClone();
		}

		protected int		m_nDistanceFromBorder;
		protected ItemState m_nItemState;

		/// <summary>
		/// This supplies the BackColor that PanelPaint fills first.
		/// </summary>
		protected BandItemSelector m_imageSelector;

		protected Rectangle m_Position;

		/// <summary>
		/// This is true after construction and after Invalidate, and false after PanelPaint.
		/// </summary>
		protected bool		m_bNeedsRedraw;

		protected string	m_Text;


	}
}
