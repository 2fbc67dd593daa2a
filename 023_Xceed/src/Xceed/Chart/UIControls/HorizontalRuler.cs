/*
 * A horizontal, word-processor-style ruler strip that shows a left and right indent, a left and
 * right margin, tick marks and numbered step labels, and lets the user drag the unlocked handles.
 * The base Ruler drives the interaction: ProcessMouseDown picks the grabbed handle, each drag step
 * hands the mouse point to ApplyChange, and ApplyChange routes its X to one of the TrySet methods.
 * Those methods clamp the value, record the previous and new positions for the drag events and
 * report whether anything moved. DrawRuler paints the bands, ticks, labels and handles from the
 * same four positions, and AutoResize keeps pushing the right indent outward while the base timer
 * runs.
 */
using Xceed.Chart.Utilities ;
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace Xceed.Chart.UIControls
{
[ ToolboxItem( false ), EditorBrowsable( EditorBrowsableState.Never )]
public class HorizontalRuler : Xceed.Chart.UIControls.Ruler
{
  /// <summary>
  /// Half the width of each draggable handle rectangle, so every handle is 4 pixels wide around its
  /// position.
  /// </summary>
  private const int MARGIN_INDENT_WIDTH    = 2 ;
  /// <summary>
  /// Vertical inset of the margin handles and margin bands from the top and bottom edges; with the
  /// default height of 15 they span y 4 to 11.
  /// </summary>
  private const int MARGIN_INDENT_Y_OFFSET = 4 ;

  // Ruler units (in pixels)
  internal float      leftMargin ;
  internal float      rightMargin ;
  internal float      leftIndent ;
  internal float      rightIndent ;
  /// <summary>
  /// Smallest gap that TrySetLeftIndent and TrySetRightIndent keep between the two indents.
  /// </summary>
  internal float      minDocumentWidth ;
  internal float      documentWidth ;

  /// <summary>
  /// A locked handle is neither painted as a grab handle nor found by the mouse-down or cursor hit
  /// tests; EnableRuler sets these flags.
  /// </summary>
  internal bool       leftIndentLocked ;
  internal bool       rightIndentLocked ;
  internal bool       leftMarginLocked ;
  internal bool       rightMarginLocked ;

  public HorizontalRuler()
  {
  }

  /// <summary>
  /// Hit and paint rectangle for the left-margin handle, 4 pixels wide and centred on leftMargin:
  /// leftMargin 52 gives x 50 to 54.
  /// </summary>
  internal RectangleF GetLeftMarginRect()
  {
		return new RectangleF( leftMargin - MARGIN_INDENT_WIDTH, MARGIN_INDENT_Y_OFFSET,
		MARGIN_INDENT_WIDTH * 2, Height - (MARGIN_INDENT_Y_OFFSET * 2));
  }
  
  /// <summary>
  /// Built like the left-margin handle but shifted one more pixel left, so rightMargin 592 gives x
  /// 589 to 593.
  /// </summary>
  internal RectangleF GetRightMarginRect()
  {
		return new RectangleF( rightMargin - MARGIN_INDENT_WIDTH*1.5f, MARGIN_INDENT_Y_OFFSET,
		MARGIN_INDENT_WIDTH * 2, Height - (MARGIN_INDENT_Y_OFFSET * 2));
  }
  
  /// <summary>
  /// Unlike the margin handles, the indent handles are not inset vertically and run from the top to
  /// one pixel above the bottom; leftIndent 2 gives x 0 to 4.
  /// </summary>
  internal RectangleF GetLeftIndentRect()
  {
		return new RectangleF( leftIndent - MARGIN_INDENT_WIDTH, 0,
		MARGIN_INDENT_WIDTH * 2, Height - 1);
  }
  
  internal RectangleF GetRightIndentRect()
  {
		return new RectangleF( rightIndent - MARGIN_INDENT_WIDTH, 0,
		MARGIN_INDENT_WIDTH * 2, Height - 1);
  }

	// this encapsulates LeftMargin so that the mouse isn't allowed to move past
	// the left indent.
  internal bool TrySetLeftMargin( float  fpos )
  {
    // Ensure left margin is not less than margin and make sure a minimum
    // amount of space is left between the left and right margins
    if( fpos < leftIndent + 1 )
      fpos = leftIndent + 1 ;
    else if( fpos + m_fMinMarginSpace > rightMargin )
      fpos = rightMargin - m_fMinMarginSpace ;
    
    // The clamp keeps the value within leftIndent + 1 and rightMargin - m_fMinMarginSpace; with
    // indent 2, right margin 592 and space 5, a drag to 0 lands at 3 and a drag to 590 at 587. An
    // unchanged position returns false, so no repaint or drag event follows.
    if( fpos == leftMargin )
      return false ;

    // The previous and new positions go into the base fields that OnMouseMove, OnMouseUp and
    // AutoResize copy into RulerEventArgs.
    m_fCurChangePrevValue = leftMargin ;
    leftMargin = fpos ;
    m_fCurrentChangeValue = leftMargin ;
    return true ;
  }

  internal bool TrySetRightMargin( float fpos )
  {
    // Ensure right margin is not more than margin and make sure a minimum
    // amount of space is left between the left and right margins

    if( fpos < leftMargin + m_fMinMarginSpace ) 
      fpos = leftMargin + m_fMinMarginSpace ;
    else if( fpos > rightIndent )        
      fpos = rightIndent ;
    
    // The value is clamped within leftMargin + m_fMinMarginSpace and rightIndent; with left margin
    // 52 a drag to 40 lands at 57, and the margin can reach the right indent but not pass it.
    if( fpos == rightMargin )
      return false ;

    m_fCurChangePrevValue = rightMargin ;
    rightMargin = fpos ;
    m_fCurrentChangeValue = rightMargin ;
    return true ;
  }

  // this function will be called when one of the indent tabs are dragged
  internal bool TrySetLeftIndent( float fpos )
  {
    // The left indent is kept between 0 and rightIndent - minDocumentWidth; the defaults (right
    // indent 602, minimum width 10) cap it at 592.
    if( fpos < 0 )
      fpos = 0 ;
    else if( fpos + minDocumentWidth > rightIndent )
      fpos = rightIndent - minDocumentWidth ;

    if( leftIndent == fpos )
      return false ;

    m_fCurChangePrevValue = leftIndent ;
    leftIndent = fpos ;
    m_fCurrentChangeValue = leftIndent ;
    return true ;
  }

  internal bool TrySetRightIndent( float fpos )
  {
    // Two lower bounds apply in turn, and nothing caps the value from above. The right indent
    // stays at least minDocumentWidth past the left indent and never moves left of the right
    // margin: with right margin 592, a drag to 500 becomes 592. Because nothing caps it, each
    // AutoResize step moves it.
    if( fpos < leftIndent + minDocumentWidth )
      fpos = leftIndent + minDocumentWidth ;
    if( fpos < rightMargin )
      fpos = rightMargin ;

    if( rightIndent == fpos )
      return false ;

    m_fCurChangePrevValue = rightIndent ;
    rightIndent = fpos ;
    m_fCurrentChangeValue = rightIndent ;
    return true ;
  }

  internal void DrawHorizRuler( System.Drawing.Graphics g )
  {
    // Tick spacing comes from the base GetTicks in indent mode (step 20 gives 10 pixels) and is
    // floored at 4 pixels.
    float tickSpacing = GetTicks( true ) ;
    if( tickSpacing < 4 )
      tickSpacing = 4 ;

    // Integer division centres a 4-pixel tick vertically: height 15 gives tickTop 5, so each tick
    // runs from y 5 to 9 across the whole width, starting at x 0.
    int tickTop = (Height - 4) / 2 ;
    for( float x = 0 ; x < Width ; x += tickSpacing )
      g.DrawLine( SystemPens.ControlText, x, tickTop, x, tickTop + 4 ) ;
  }

  internal void DrawScaleLabels( System.Drawing.Graphics g )
  {
    // Labels count steps from the origin, not pixels: 0 at the origin, negative to the left and
    // positive to the right.
    int label = 0 ;
    RectangleF labelRect ;

    // labels to the left of the origin
    if( m_Origin.X > 0 )
    {
      // Walks leftward from the origin in whole steps while still right of the left margin; with
      // origin 100, step 20 and left margin 52 it labels x 100, 80 and 60 as 0, -1 and -2.
      for( float x = m_Origin.X ; x > leftMargin ; x -= m_fStep )
      {
        // Both loops use the same thinning rule. A step below 2 draws no labels, a step above 2 up
        // to 5 draws every fourth label, and a step above 5 up to 10 draws every second; a step of
        // exactly 2 or above 10 draws them all.
        bool skip = m_fStep < 2
          || ( m_fStep > 2 && m_fStep <= 5 && label % 4 != 0 )
          || ( m_fStep > 5 && m_fStep <= 10 && label % 2 != 0 ) ;

        // Left-side labels are also dropped at or beyond the right indent; each one is centred in
        // a 13-pixel box around x.
        if( !skip && x < rightIndent )
        {
          labelRect = new RectangleF( x - 6, 2, 13, Height - 2 ) ;
          g.DrawString( label.ToString(), Font, SystemBrushes.ControlText, labelRect, m_Format ) ;
        }
        label-- ;
      }
    }

    // labels to the right of the origin
    label = 1 ;
    // The right-hand loop runs even when the origin is 0, starting one step past the origin and
    // stopping before the right margin; with origin 0, step 20 and right margin 592 it labels x 20
    // to 580 as 1 to 29, in 10-pixel boxes.
    for( float x = m_Origin.X + m_fStep ; x < rightMargin ; x += m_fStep )
    {
      bool skip = m_fStep < 2
        || ( m_fStep > 2 && m_fStep <= 5 && label % 4 != 0 )
        || ( m_fStep > 5 && m_fStep <= 10 && label % 2 != 0 ) ;

      if( !skip )
      {
        labelRect = new RectangleF( x - 5, 2, 10, Height - 2 ) ;
        g.DrawString( label.ToString(), Font, SystemBrushes.ControlText, labelRect, m_Format ) ;
      }
      label++ ;
    }
  }

  /// <summary>
  /// Setting any of the four positions goes through the same clamping as a drag, ignores whether
  /// the position changed and does not repaint.
  /// </summary>
  public float LeftMargin
  {
    get{ return leftMargin ; }
    set
    {
      TrySetLeftMargin( value ) ;
    }
  }

  public float RightMargin
  {
    get{ return rightMargin ; }
    set
    {
      TrySetRightMargin( value ) ;
    }
  }

  public float LeftIndent
  {
    get { return leftIndent ; }
    set
    {
      TrySetLeftIndent( value ) ;
    }
  }

  public float RightIndent
  {
    get{ return rightIndent ; }
    set
    {
      TrySetRightIndent( value ) ;
    }
  }

  /// <summary>
  /// The value is only stored; changing it does not move the right indent, which is derived from it
  /// in InitDefault.
  /// </summary>
  public float DocumentWidth
  {
    get { return documentWidth ; }
    set
    {
      if( documentWidth == value )
        return ;
      documentWidth = value ;
    }
  }

  /// <summary>
  /// The new width takes effect at the next indent change; the current indents are not re-checked.
  /// </summary>
  public float MinDocumentWidth
  {
    get { return minDocumentWidth ; }
    set
    {
      if( minDocumentWidth == value )
        return ;
      minDocumentWidth = value ;
    }
  }


  // overriden methods
  protected override void InitDefault()
  {
    // Called from the base constructor, so these values are set before this class's own
    // constructor body runs; m_fMinMarginSpace is already 5 by then. Default layout: indents at 2
    // and 602, margins at 52 and 592.
    leftIndent       = 0 + 2 ;
    documentWidth    = 600 ;
    rightIndent      = leftIndent + documentWidth ;
    leftMargin       = leftIndent + 50 ;
    rightMargin      = rightIndent - 10 ;
    minDocumentWidth = 10 ;
    m_fStep          = 20 ;
    Height           = 15 ;

    // values for locked properties;
    leftIndentLocked  = true ;
    // Only the left indent starts locked, so it has no grab handle until EnableRuler unlocks it.
    rightIndentLocked = false ;
    leftMarginLocked  = false ;
    rightMarginLocked = false ;
  }

  protected override void DrawRuler( System.Drawing.Graphics g )
  {
    // Bands lie between each indent and its margin, between the two margins, and outside the
    // indents; the margin bands are inset by MARGIN_INDENT_Y_OFFSET, while the outer areas fill
    // the full height.
    RectangleF leftMargRect  = new RectangleF( leftIndent, MARGIN_INDENT_Y_OFFSET, leftMargin - leftIndent, Height - (MARGIN_INDENT_Y_OFFSET * 2)) ;
    RectangleF psbleCharRect = new RectangleF( leftMargin, MARGIN_INDENT_Y_OFFSET, rightMargin - leftMargin, Height - (MARGIN_INDENT_Y_OFFSET * 2)) ;
    RectangleF rightMargRect = new RectangleF( rightMargin, MARGIN_INDENT_Y_OFFSET, rightIndent - rightMargin, Height - (MARGIN_INDENT_Y_OFFSET * 2)) ;
    RectangleF leftInsRect   = new RectangleF( 0, 0, leftIndent, Height ) ;
    RectangleF rightInsRect  = new RectangleF( rightIndent, 0, Width - rightIndent, Height ) ;

    // create brushes
    SolidBrush IndentAreaBrush = new SolidBrush( m_IndentArea ) ;
    SolidBrush MarginAreaBrush = new SolidBrush( m_MarginArea ) ;

    // fill the rectangles
    g.FillRectangle( IndentAreaBrush, leftInsRect ) ;
    g.FillRectangle( IndentAreaBrush, rightInsRect ) ;
    g.FillRectangle( IndentAreaBrush, rightMargRect ) ;
    g.FillRectangle( IndentAreaBrush, leftMargRect ) ;

    // Ticks are drawn after the indent-coloured areas but before the margin-area band. That band
    // (y 4 to 11) covers the ticks (y 5 to 9) between the margins, so ticks show only outside
    // them.
    DrawHorizRuler( g ) ;
    g.FillRectangle( MarginAreaBrush, psbleCharRect ) ;

    if( rightMarginLocked == false )
      g.FillRectangle( SystemBrushes.Control, GetRightMarginRect() ) ;

    // Margin handles are painted before the labels, so labels draw over them.
    if( leftMarginLocked == false )
      g.FillRectangle( SystemBrushes.Control, GetLeftMarginRect() ) ;

    // Draw step values
    DrawScaleLabels( g ) ;

    // draw indent ticks
    if( leftIndentLocked == false )
    {
      // Indent handles come after the labels and get an outline, so only the border is drawn over
      // them.
      g.FillRectangle( SystemBrushes.Control, GetLeftIndentRect() ) ;
      g.DrawRectangle( SystemPens.ControlDarkDark, Rectangle.Round( GetLeftIndentRect()) ) ;
    }
    if( rightIndentLocked == false )
    {
      g.FillRectangle( SystemBrushes.Control, GetRightIndentRect() ) ;
      g.DrawRectangle( SystemPens.ControlDarkDark, Rectangle.Round( GetRightIndentRect()) ) ;
    }

    if( m_bDrawBorder )
      g.DrawRectangle( SystemPens.ControlDarkDark, 0, 0, Width - 1, Height - 1 ) ;

    // Both brushes are created on every paint and disposed here.
    IndentAreaBrush.Dispose() ;
    MarginAreaBrush.Dispose() ;
  }

  protected override void ProcessMouseDown( MouseEventArgs e )
  {
    // Get current button position
    if( e.Button != MouseButtons.Left )
      return ;
    
    Point pt = new Point( e.X, e.Y ) ;

    // Create receiving rectangles based on button's positions
    RectangleF leftMargBtn  = GetLeftMarginRect() ;
    RectangleF rightMargBtn = GetRightMarginRect() ;
    RectangleF leftIndentBtn  = GetLeftIndentRect() ;
    RectangleF rightIndentBtn = GetRightIndentRect() ;

    // Hit tests run in a fixed order, margins before indents, so where handles overlap the first
    // unlocked match wins; when nothing matches, m_CurrentChange keeps its value, which OnMouseUp
    // leaves as None.
    if( leftMargBtn.Contains( pt ) && !leftMarginLocked )
    {
      m_CurrentChange      = RulerChange.LeftMargin ;
      // Seeding the current value means a release without any movement still reports the handle's
      // position.
      m_fCurrentChangeValue = leftMargin ;
    }
    else if( rightMargBtn.Contains( pt ) && !rightMarginLocked )
    {
      m_CurrentChange      = RulerChange.RightMargin ;
      m_fCurrentChangeValue = rightMargin ;
    }
    else if( leftIndentBtn.Contains( pt ) && !leftIndentLocked )
    {
      m_CurrentChange      = RulerChange.LeftIndent ;
      m_fCurrentChangeValue = leftIndent ;
    }
    else if( rightIndentBtn.Contains( pt ) && !rightIndentLocked )
    {
      m_CurrentChange      = RulerChange.RightIndent ;
      m_fCurrentChangeValue = rightIndent ;
    }
  }

  protected override bool ApplyChange( Point value )
  {
    // Only the X of the point is used; with RulerChange.None no case matches and the result stays
    // false.
    bool retVal = false ;

    switch( m_CurrentChange )
    {
      case RulerChange.LeftMargin:
        retVal = TrySetLeftMargin( value.X ) ;
        break;
      case RulerChange.LeftIndent:
        retVal = TrySetLeftIndent( value.X ) ;
        break;
      case RulerChange.RightMargin:
        retVal = TrySetRightMargin( value.X ) ;
        break;
      case RulerChange.RightIndent:
        retVal = TrySetRightIndent( value.X ) ;
        break;
    }

    // Refresh is skipped while m_bSuspendRefresh is true, and the base OnMouseMove sets it before
    // each drag step.
    if( retVal && !m_bSuspendRefresh )
      Refresh() ;
    
    return retVal ;
  }

  protected override System.Windows.Forms.Cursor GetCursor( System.Drawing.Point pt )
  {
    RectangleF leftMarg  = GetLeftMarginRect() ;
    RectangleF rightMarg = GetRightMarginRect() ;
    RectangleF leftIndentBtn  = GetLeftIndentRect() ;
    RectangleF rightIndentBtn = GetRightIndentRect() ;

    // Uses the same hit tests and order as ProcessMouseDown, so the resize cursor appears where a
    // press would grab a handle.
    if( leftMarg.Contains( pt ) && !leftMarginLocked )
      return Cursors.SizeWE ;
    else if( rightMarg.Contains( pt ) && !rightMarginLocked )
      return Cursors.SizeWE ;
    else if( leftIndentBtn.Contains( pt ) && !leftIndentLocked )
      return Cursors.SizeWE ;
    else if( rightIndentBtn.Contains( pt ) && !rightIndentLocked )
      return Cursors.SizeWE ;

    return Cursors.Default ;
  }

  public override void EnableRuler( RulerChange change, bool locked )
  {
    // RulerChange is tested as a bit mask, so one call can lock or unlock several handles; the
    // ruler repaints in every case.
    if( (change & RulerChange.LeftMargin ) != 0 )
      leftMarginLocked = locked ;

    if( (change & RulerChange.LeftIndent) != 0 )
      leftIndentLocked = locked ;
    
    if( (change & RulerChange.RightIndent) != 0 )
      rightIndentLocked = locked ;

    if( (change & RulerChange.RightMargin) != 0 )
      rightMarginLocked = locked ;

    Refresh();
  }

  protected override bool AutoResize()
  {
    // only resize when the RightIndent value is changed
    if( m_CurrentChange != RulerChange.RightIndent )
      return false ;

    // The step grows with each timer tick: with an AutoResizeAmount of 10, the first tick
    // (m_iTimerTicks 0) adds 10 and the fourth adds 16.
    float autoSize = m_fAutoResizeAmount + (m_iTimerTicks * 2) * 1 ;
    bool retVal = TrySetRightIndent( rightIndent + autoSize ) ;
    // A drag event is raised on every tick, using the values that TrySetRightIndent recorded,
    // whether or not the indent moved.
    RulerEventArgs re = new RulerEventArgs( m_fCurrentChangeValue, m_CurrentChange ) ;
    re.PreviousPosition = m_fCurChangePrevValue ;
    OnRulerDrag( re ) ;

    return retVal ;
  }
}
}
