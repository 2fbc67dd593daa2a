/*
 * Draws a vertical ruler and lets the user drag four horizontal markers: top indent, top margin,
 * bottom margin and bottom indent, held as pixel positions from the top. ProcessMouseDown records
 * which unlocked marker a left press hits in m_CurrentChange, and ApplyChange or AutoResize then
 * send the pointer's Y to the matching Set method. Each Set method clamps the value against
 * neighbouring markers, stores the previous and new positions for drag events, and reports whether
 * the marker moved. DrawRuler paints the areas between the markers, the ticks, the numbers and the
 * handles of unlocked markers.
 */
using System; 
using System.Drawing; 
using System.Windows.Forms;
using System.ComponentModel; 
using System.ComponentModel.Design.Serialization;
using System.Runtime.CompilerServices;

namespace Xceed.Chart.UIControls
{
  /// <summary>
  /// A vertical ruler control with top and bottom margin and indent
  /// markers that the user can drag unless they are locked.
  /// </summary>
  [ToolboxItem(false)]
  [EditorBrowsable(EditorBrowsableState.Never)]
  public class VerticalRuler : Ruler
  {
    #region Fields

    /// <summary>
    /// Marker positions in pixels from the control top; InitDefault and the Set methods write them,
    /// and drawing, hit rectangles and clamping all read them.
    /// </summary>
    internal float TopMarginPos;
    internal float BottomMarginPos;
    internal float TopIndentPos;
    internal float BottomIndentPos;
    /// <summary>
    /// Read by InitDefault to place the bottom indent; setting DocumentHeight later stores the
    /// value without moving any marker.
    /// </summary>
    internal float DocumentHeightValue;
    /// <summary>
    /// Smallest gap SetTopIndent and SetBottomIndent keep between the two indents.
    /// </summary>
    internal float MinimumHeight;

    /// <summary>
    /// A locked marker gets no handle drawn, no resize cursor and can't be picked by a mouse press,
    /// though its property setter still moves it.
    /// </summary>
    internal bool TopIndentLocked;
    internal bool BottomIndentLocked;
    internal bool TopMarginLocked;
    internal bool BottomMarginLocked;

    #endregion

    #region Constructors & Destructor

    [MethodImpl(MethodImplOptions.NoInlining)]
    public VerticalRuler()
    {
      // Only the top indent starts locked; EnableRuler changes these later.
      TopIndentLocked = true;
      BottomIndentLocked = false;
      TopMarginLocked = false;
      BottomMarginLocked = false;
    }
    #endregion
    #region Methods

    [MethodImpl(MethodImplOptions.NoInlining)]
    protected override void
    InitDefault()
    {
      // Defaults trace as: top indent 2, bottom indent 2 + 500 = 502, top margin 12, bottom margin
      // 492, with numbers every 20 pixels on a 15-pixel-wide ruler.
      TopIndentPos = 2f;
      DocumentHeightValue = 500f;
      BottomIndentPos = TopIndentPos + DocumentHeightValue;

      TopMarginPos = TopIndentPos + 10f;
      BottomMarginPos = BottomIndentPos - 10f;
      MinimumHeight = 10f;

      m_fStep = 20f;
      Width = 15;
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    protected override void 
    DrawRuler(Graphics g) 
    {
      // calculate the rectangles used to draw
      RectangleF rctI1 = new RectangleF(4,TopIndentPos, Width-8, TopMarginPos - TopIndentPos);
      // The three inner areas leave 4 pixels free on each side: rctI1 runs from the top indent to
      // the top margin, rct between the margins, rctI2 from the bottom margin to the bottom
      // indent.
      RectangleF rct = new RectangleF(4,TopMarginPos, Width-8, BottomMarginPos - TopMarginPos);
      RectangleF rctI2 = new RectangleF(4,BottomMarginPos, Width-8, BottomIndentPos - BottomMarginPos);

      // calculate the rectangles used for the left and right bars
      RectangleF rctRB = new RectangleF(0,0, Width, TopIndentPos);
      // rctRB covers everything above the top indent and rctLB everything below the bottom indent,
      // both at full width.
      RectangleF rctLB = new RectangleF(0,BottomIndentPos, Width, Height - BottomIndentPos);

      // Both brushes are created per paint and disposed at the end of the method.
      SolidBrush brRulerIndentFill = new SolidBrush(this.m_IndentArea);
      SolidBrush brRulerFill = new SolidBrush(this.m_MarginArea);

      // first fill the back ground
      g.FillRectangle(brRulerIndentFill, rctRB);
      g.FillRectangle(brRulerIndentFill, rctLB);
      g.FillRectangle(brRulerIndentFill, rctI1);
      // Ticks are drawn after these fills but before the margin area, so the margin fill hides
      // them there: with Width 15 ticks run from x 6 to 9, inside the margin rectangle's x 4 to
      // 11.
      g.FillRectangle(brRulerIndentFill, rctI2);

      // draw ruler ticks
      DrawTickMarks(g);

      // now fill the rectangle from the margin to the indent
      g.FillRectangle(brRulerFill, rct);

      // setup the string format for the rectangle
      m_Format.FormatFlags |= StringFormatFlags.DirectionVertical;

      // draw numbers
      this.DrawNumbers(g);

      // reset the string format
      this.m_Format.FormatFlags &= ~StringFormatFlags.DirectionVertical;

      // draw the top margin and bottom margin markers, if not locked
      if(!TopMarginLocked)
        g.FillRectangle(SystemBrushes.Control, GetTopMarginHandleRect());
      if(!BottomMarginLocked)
        g.FillRectangle(SystemBrushes.Control, GetBottomMarginHandleRect());
      
      // draw the top and bottom indent, if not locked
      if (!TopIndentLocked)
      {
        // Indent handles get a dark outline while margin handles are only filled; Rectangle.Round
        // is needed because this DrawRectangle overload takes an integer rectangle.
        g.FillRectangle(SystemBrushes.Control, GetTopIndentHandleRect());
        g.DrawRectangle(System.Drawing.SystemPens.ControlDarkDark, System.Drawing.Rectangle.Round(GetTopIndentHandleRect()));
      }
      
      if(!BottomIndentLocked)
      {
        g.FillRectangle(SystemBrushes.Control, GetBottomIndentHandleRect());
        g.DrawRectangle(System.Drawing.SystemPens.ControlDarkDark, System.Drawing.Rectangle.Round(GetBottomIndentHandleRect()));
      }
      
      // Draw the border if required
      if (m_bDrawBorder)
        g.DrawRectangle(SystemPens.ControlDarkDark, 0, 0, Width - 1, Height - 1);

      brRulerIndentFill.Dispose();
      brRulerFill.Dispose();
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    protected override void 
    ProcessMouseDown(MouseEventArgs e) 
    {
      // Only a left press starts a drag; handles are tested in the order top margin, bottom
      // margin, top indent, bottom indent, so where they overlap the earlier one wins, and
      // m_fCurrentChangeValue starts at that marker's position.
      if (e.Button != MouseButtons.Left)
        return;

      Point val = new Point( e.X, e.Y );

      RectangleF topMarginDragRect = GetTopMarginHandleRect();
      RectangleF bottomMarginDragRect = GetBottomMarginHandleRect();
      RectangleF topIndentDragRect = this.GetTopIndentHandleRect();
      RectangleF bottomIndentDragRect = GetBottomIndentHandleRect();

      if (topMarginDragRect.Contains( val ) && !TopMarginLocked)
      {
        m_CurrentChange = RulerChange.TopMargin;
        m_fCurrentChangeValue = TopMarginPos;
      } 
      else if (bottomMarginDragRect.Contains( val ) && !BottomMarginLocked) 
      {
        m_CurrentChange = RulerChange.BottomMargin;
        m_fCurrentChangeValue = BottomMarginPos;
      } 
      else if (topIndentDragRect.Contains( val ) && !TopIndentLocked) 
      {
        m_CurrentChange = RulerChange.TopIndent;
        m_fCurrentChangeValue = TopIndentPos;
      } 
      else if (bottomIndentDragRect.Contains( val ) && !BottomIndentLocked) 
      {
        m_CurrentChange = RulerChange.BottomIndent;
        m_fCurrentChangeValue = BottomIndentPos;
      }
    }
    
    [MethodImpl(MethodImplOptions.NoInlining)]
    public override void 
    EnableRuler(RulerChange change, bool locked) 
    {
      // Each marker whose bit is set in change gets the given lock state, so combined values set
      // several at once; markers not named keep theirs.
      if ((change&RulerChange.TopMargin) != 0)
        TopMarginLocked = locked;

      if ((change&RulerChange.TopIndent) != 0)
        TopIndentLocked = locked;

      if ((change&RulerChange.BottomMargin) != 0)
        BottomMarginLocked = locked;

      if ((change&RulerChange.BottomIndent) != 0)
        BottomIndentLocked = locked;
    }
    
    /// <summary>
    /// Uses the same rectangles, order and lock checks as ProcessMouseDown, so the resize cursor
    /// shows just where a press would start a drag.
    /// </summary>
    [MethodImpl(MethodImplOptions.NoInlining)]
    protected override Cursor 
    GetCursor(Point pt) 
    {
      RectangleF topMarginDragRect = GetTopMarginHandleRect();
      if (topMarginDragRect.Contains( pt ) && !TopMarginLocked)
        return Cursors.SizeNS;

      RectangleF bottomMarginDragRect = GetBottomMarginHandleRect();
      if (bottomMarginDragRect.Contains( pt ) && !BottomMarginLocked)
        return Cursors.SizeNS;

      RectangleF topIndentDragRect = this.GetTopIndentHandleRect();
      if (topIndentDragRect.Contains( pt ) && !TopIndentLocked)
        return Cursors.SizeNS;

      RectangleF bottomIndentDragRect = GetBottomIndentHandleRect();
      if (bottomIndentDragRect.Contains( pt ) && !BottomIndentLocked)
        return Cursors.SizeNS;

      return Cursors.Default;
    }
    
    [MethodImpl(MethodImplOptions.NoInlining)]
    protected override bool 
    ApplyChange(Point val) 
    {
      bool applychange = false;

      // Only val.Y is used; the Set method clamps it and reports a move, and a repaint follows
      // unless refreshing is suspended, while no active change leaves the result false.
      switch (m_CurrentChange) 
      {
        case RulerChange.TopMargin:
          applychange = SetTopMargin(val.Y);
          break;
        case RulerChange.BottomMargin:
          applychange = SetBottomMargin(val.Y);
          break;
        case RulerChange.TopIndent:
          applychange = SetTopIndent(val.Y);
          break;
        case RulerChange.BottomIndent:
          applychange = SetBottomIndent(val.Y);
          break;
      }

      if (applychange && !m_bSuspendRefresh)
        Refresh();

      return applychange;
    }
    
    [MethodImpl(MethodImplOptions.NoInlining)]
    protected override bool 
    AutoResize() 
    {
      if (m_CurrentChange != RulerChange.BottomIndent)
        return false;

      // Adjust amount grows with the number of timer ticks
      float amount = m_fAutoResizeAmount + m_iTimerTicks * 2;
      // With an m_fAutoResizeAmount of 5, after 3 ticks the bottom indent moves down by 5 + 3 × 2
      // = 11 pixels; SetBottomIndent has no upper bound, so the growth continues.
      bool applychange = SetBottomIndent(BottomIndentPos + amount);

      // The drag event is raised whether or not the indent moved, carrying the current and
      // previous values the Set method last stored.
      RulerEventArgs rulerarg = new RulerEventArgs(m_fCurrentChangeValue,m_CurrentChange);
      rulerarg.PreviousPosition = m_fCurChangePrevValue;
      this.OnRulerDrag(rulerarg);
      
      return applychange;
    }
    #endregion
    #region Properties

    /// <summary>
    /// These setters go through the Set methods, so values are clamped as in a drag, but they
    /// neither repaint nor raise drag events.
    /// </summary>
    public float TopMargin
    {
			[MethodImpl(MethodImplOptions.NoInlining)]
			get 
			{
				return TopMarginPos;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set 
			{ 
				SetTopMargin( value );
			}
		}
    public float BottomMargin 
    {
			[MethodImpl(MethodImplOptions.NoInlining)]
			get 
			{
				return BottomMarginPos;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set 
			{ 
				SetBottomMargin( value );
			}
		}
    public float TopIndent 
    {
			[MethodImpl(MethodImplOptions.NoInlining)]
			get 
			{
				return TopIndentPos;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set 
			{ 
				SetTopIndent( value );
			}
		}
    public float BottomIndent 
    {
			[MethodImpl(MethodImplOptions.NoInlining)]
			get 
			{
				return BottomIndentPos;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set 
			{ 
				SetBottomIndent( value );
			}
		}
    public float DocumentHeight 
    {
			[MethodImpl(MethodImplOptions.NoInlining)]
			get 
			{
				return DocumentHeightValue;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set 
			{
				if (DocumentHeightValue == value)
					return;
				DocumentHeightValue = value;
			}
		}
    public float MinDocumentHeight 
    {
			[MethodImpl(MethodImplOptions.NoInlining)]
			get 
			{
				return MinimumHeight;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set 
			{
				if (MinimumHeight == value)
					return;
				MinimumHeight = value;
			}
		}

    #endregion

    #region Private Methods

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal RectangleF 
    GetTopMarginHandleRect() 
    {
			// Margin handles are 4 pixels tall and inset 4 pixels from each side; this one is
			// centred on its marker, from TopMarginPos − 2 to + 2.
			return new RectangleF( 4, TopMarginPos-2, Width-8, 4 );
		}

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal RectangleF 
    GetBottomMarginHandleRect() 
    {
			// to have enough on the bottom indent marker, we removed 1 pixel
			return new RectangleF( 4, BottomMarginPos-3, Width-8, 4 );
		}

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal RectangleF 
    GetTopIndentHandleRect() 
    {
			// Indent handles span the full width; the top one is centred on its marker like the
			// top margin handle.
			return new RectangleF( 0, TopIndentPos-2, Width, 4 );
		}

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal RectangleF 
    GetBottomIndentHandleRect() 
    {
			// to have enough on the bottom indent marker, we removed 1 pixel
			return new RectangleF( 0, BottomIndentPos-3, Width, 4 );
		}
	
		[MethodImpl(MethodImplOptions.NoInlining)]
    internal bool 
    SetTopMargin(float val) 
    {
			// Clamped between the top indent and BottomMarginPos − m_fMinMarginSpace; the else
			// means the top indent wins when both apply. With defaults and a space of 10, 600
			// becomes 482 and 0 becomes 2.
			if (val < TopIndentPos)
				val = TopIndentPos;
			else if (val + m_fMinMarginSpace > BottomMarginPos)
				val = BottomMarginPos - m_fMinMarginSpace;

			// An unchanged value returns false without touching the stored previous value, so
			// ApplyChange skips the repaint.
			if (val == TopMarginPos)
				return false;

			m_fCurChangePrevValue = this.TopMarginPos;
			this.TopMarginPos = val;
			m_fCurrentChangeValue = TopMarginPos;
			return true;
		}

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal bool 
    SetBottomMargin(float val) 
    {
			// Lower bound first, then upper, so if the two cross the bottom indent wins: with top
			// margin 12, space 10 and bottom indent 502, 5 becomes 22 and 600 becomes 502.
			if (val < TopMarginPos + m_fMinMarginSpace)
				val = TopMarginPos + m_fMinMarginSpace;
			if (val > BottomIndentPos)
				val = BottomIndentPos;

			if (val == BottomMarginPos)
				return false;

			m_fCurChangePrevValue = this.BottomMarginPos;
			this.BottomMarginPos = val;
			m_fCurrentChangeValue = BottomMarginPos;
			return true;
		}

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal bool 
    SetTopIndent(float val) 
    {
			// Kept at or above 0 and at least MinimumHeight above the bottom indent; with defaults
			// 502 and 10, a value of 600 becomes 492.
			if (val < 0)
				val = 0;
			else if (val + MinimumHeight > BottomIndentPos)
				val = BottomIndentPos - MinimumHeight;

			if (val == TopIndentPos)
				return false;

			m_fCurChangePrevValue = this.TopIndentPos;
			this.TopIndentPos = val;
			m_fCurrentChangeValue = TopIndentPos;
			return true;
		}

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal bool 
    SetBottomIndent(float val) 
    {
			// Both checks are lower bounds, and the later one against BottomMarginPos decides when
			// it is larger; with defaults 300 becomes 492.
			if (val < TopIndentPos + MinimumHeight)
				val = TopIndentPos + MinimumHeight;
			if (val < BottomMarginPos)
				val = BottomMarginPos;

			if (val == BottomIndentPos)
				return false;
				
			m_fCurChangePrevValue = this.BottomIndentPos;
			this.BottomIndentPos = val;
			m_fCurrentChangeValue = BottomIndentPos;
			return true;
		}

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal void 
    DrawTickMarks(Graphics g)
    {
      // GetTicks(true) gives the small tick spacing, held to at least 4 pixels so the loop always
      // advances; a 3-pixel tick is drawn at each spacing from y 0 to the control height.
      float smallTick = GetTicks(true);
			if (smallTick < 4)
				smallTick = 4;

			float val = 0;
			while (val < this.Height)
      {
				g.DrawLine(SystemPens.ControlText,( Width-3 )/2,val,(( Width-3 )/2)+3,val);
				val += smallTick;
			}
		}

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal void 
    DrawNumbers(Graphics g) 
    {
			// Labels count down from 0 at the origin going up and from 1 going down. A step below
			// 2 draws none, over 2 up to 5 every 4th, over 5 up to 10 every 2nd, and exactly 2 or
			// above 10 every step.
			int id = 0;

			// draw the digits below the Origin
			if (m_Origin.Y > 0) 
      {
				// using while for performance in case of a lot of digits
				float val = m_Origin.Y;
				// Runs only when the origin is below y 0; with origin 100, step 20 and top margin
				// 12 it labels 0 at 100 down to −4 at 20, and skips labels at or below the bottom
				// indent.
				while (val > TopMarginPos) 
        {
					if (m_fStep < 2) 
          {
						id--;
					} 
					else if (m_fStep <= 5 && m_fStep > 2 && id%4 != 0) 
          {
						id--;
					} 
					else if (m_fStep > 5 && m_fStep <= 10 && id%2 != 0) 
          {
						id--;
					}
					else
          {
						if (val < BottomIndentPos) 
            {
              RectangleF rct = new RectangleF( 0,val-5, Width-3, 10 );
							g.DrawString(id.ToString(), Font, System.Drawing.SystemBrushes.ControlText,
								rct, m_Format);
						}
						id--;
					}
					val -= m_fStep;
				}
			}

			id = 1;
			// Labels go down from one step below the origin to the bottom margin; with origin 100
			// and step 20, 1 is at 120, 2 at 140 and so on.
			float upVal = m_Origin.Y + m_fStep;
			while (upVal <= BottomMarginPos) 
      {
				if (m_fStep < 2) 
        {
					id++;
				} 
				else if (m_fStep <= 5 && m_fStep > 2 && id%4 != 0) 
        {
					id++;
				} 
				else if (m_fStep > 5 && m_fStep <= 10 && id%2 != 0) 
        {
					id++;
				}
				else
        {
          RectangleF rct = new RectangleF( 0,upVal-5, Width-3,10 );
					g.DrawString(id.ToString(), Font, System.Drawing.SystemBrushes.ControlText, rct, m_Format);
					id++;
				}
				upVal = upVal + m_fStep;

			}
		}

    #endregion
  }
}
