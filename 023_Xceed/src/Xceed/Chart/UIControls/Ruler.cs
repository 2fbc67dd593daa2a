/*
 * Abstract Windows Forms control holding the shared drag logic for rulers, leaving geometry,
 * painting and hit testing to subclasses. A left-button press calls ProcessMouseDown to select
 * m_CurrentChange. Each later left-button move passes the point to ApplyChange and raises
 * RulerDrag with the recorded current and previous values. Release raises RulerEnd and resets the
 * selection to None. While the cursor sits in a 3-pixel strip at the right or bottom edge of the
 * primary screen, moves are ignored and a 100 ms timer calls AutoResize instead.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace Xceed.Chart.UIControls
{
  [ ToolboxItem( false ), EditorBrowsable( EditorBrowsableState.Never )]
	public abstract class Ruler : System.Windows.Forms.Control
	{
    /// <summary>
    /// The handle being dragged, or None between drags; OnMouseUp resets it.
    /// </summary>
    protected RulerChange m_CurrentChange ;
    /// <summary>
    /// Current and previous positions of the dragged handle, written by the subclass and reported
    /// in RulerEventArgs; both are zeroed on release.
    /// </summary>
    protected float  m_fCurrentChangeValue ;
    protected float  m_fCurChangePrevValue ;
    /// <summary>
    /// Ticks since the auto-resize timer started; it returns to 0 whenever the timer stops, so the
    /// growth per tick starts over.
    /// </summary>
    protected int    m_iTimerTicks ;
    /// <summary>
    /// Pixel position that carries label 0.
    /// </summary>
    protected PointF m_Origin ;
    /// <summary>
    /// Pixels per labelled step; GetTicks also derives the tick spacing from it.
    /// </summary>
    protected float  m_fStep ;
    protected float  m_fIndentStep ;
    /// <summary>
    /// Minimum gap kept between the two margins.
    /// </summary>
    protected float  m_fMinMarginSpace ;
    protected bool   m_bSnapToStep ;
    protected bool   m_bDrawBorder ;
    protected bool   m_bSuspendRefresh ;
    protected bool   m_bAutoResize ;
    protected StringFormat m_Format ;
    protected System.Windows.Forms.Timer m_Timer ;
    protected float  m_fAutoResizeAmount ;

    protected Color m_MarginArea ;
    protected Color m_IndentArea ;

    // Events
    public event RulerEventHandler RulerStart ;
    public event RulerEventHandler RulerDrag ;
    public event RulerEventHandler RulerEnd ;

		internal Ruler()
		{
      // Turns on double-buffered user painting, with all painting done in OnPaint.
      SetStyle( ControlStyles.UserPaint, true );
      SetStyle( ControlStyles.SupportsTransparentBackColor, true );
      SetStyle( ControlStyles.DoubleBuffer, true );
      SetStyle( ControlStyles.AllPaintingInWmPaint, true );

      // Rulers redraw entirely when they are resized
      ResizeRedraw = true ;

      // default values
      m_bSuspendRefresh = false ;
      m_bDrawBorder     = true ;
      m_bAutoResize     = true;
      m_fMinMarginSpace = 5f ;
      m_fIndentStep     = 30f ;
      m_fAutoResizeAmount = 10f ;

      // Labels use a 5-point version of the current font, centred in their boxes without wrapping.
      Font    = new Font( Font.Name, 5 ) ;
      m_Format = new StringFormat() ;
      m_Format.LineAlignment = StringAlignment.Center ;
      m_Format.Alignment     = StringAlignment.Center ;
      m_Format.FormatFlags   = StringFormatFlags.FitBlackBox | StringFormatFlags.NoWrap ;

      // The timer is only created and wired here; OnMouseMove starts it when the cursor reaches a
      // screen edge.
      m_Timer = new Timer() ;
      m_Timer.Interval = 100 ;
      m_Timer.Tick += new EventHandler(m_Timer_Tick) ;

      // Rule properties
      m_Origin          = new PointF(0,0) ;
      m_MarginArea      = System.Drawing.SystemColors.Window ;
      m_IndentArea      = System.Drawing.SystemColors.ControlDark ;

			// InitDefault runs last, so a subclass override can replace the defaults above; it
			// runs before the subclass constructor body.
			InitDefault() ;
		}

    protected virtual void InitDefault()
    {
    }

    abstract protected void DrawRuler( System.Drawing.Graphics g ) ;
    abstract protected void ProcessMouseDown( MouseEventArgs e ) ;
    abstract protected Cursor GetCursor( Point pt ) ;
    abstract protected bool ApplyChange( Point value ) ;
    /// <summary>
    /// Rounds pos to the nearest multiple of m_fStep, with exact halves rounding down: with step
    /// 20, 29 maps to 20, 30 to 20 and 31 to 40.
    /// </summary>
    protected float GetSnapPosition( float pos )
    {
      float multiple = (int)( pos / m_fStep ) ;
      float remain   = pos % m_fStep ;
      if( remain > m_fStep / 2 )
        multiple++ ;
      float retVal = multiple * m_fStep ;
      return retVal ;
    }

    abstract public void EnableRuler( RulerChange change, bool locked ) ;

    /// <summary>
    /// Strips 3 pixels wide along the right and bottom of the primary screen, in screen
    /// coordinates, compared with Control.MousePosition during drags.
    /// </summary>
    internal Rectangle GetRightScreenEdge()
    {
      Rectangle screenBounds = Screen.PrimaryScreen.Bounds ;
      return new Rectangle( screenBounds.Right - 3, screenBounds.Top, 3, screenBounds.Height ) ;
    }

    internal Rectangle GetBottomScreenEdge()
    {
      Rectangle screenBounds = Screen.PrimaryScreen.Bounds ;
      return new Rectangle( screenBounds.Left, screenBounds.Bottom - 3, screenBounds.Width, 3 ) ;
    }

    private void m_Timer_Tick( Object o, EventArgs e )
    {
      // AutoResize runs before the count is incremented, so the first tick sees 0.
      AutoResize() ;
      m_iTimerTicks++ ;
    }

    /// <summary>
    /// Returns the tick spacing in pixels. Indent mode halves steps of 20 or more (20 gives 10),
    /// uses the step itself from 10 to under 20, ticks every second step from 5 to under 10 and
    /// every third step below 5. The other mode uses the step from 13 up, every second step from 6
    /// to under 13 and every third step below 6 (step 4 gives 12).
    /// </summary>
    protected virtual float GetTicks( bool indent )
    {
      float retVal = 0 ;

      if( indent )
      {
        if( m_fStep >= 20 )
          retVal = m_fStep / 2 ;
        else if( m_fStep >= 10 && m_fStep < 20 )
          retVal = m_fStep ;
        else if( m_fStep < 5 )
          retVal = 3 * m_fStep ; // draw every 3rd step
        else if( m_fStep >= 5 && m_fStep < 10 )
          retVal = 2 * m_fStep ; // draw every 2nd step
      }
      else
      {
        if( m_fStep >= 13 )
          retVal = m_fStep ;
        else if( m_fStep >= 6 && m_fStep < 13 )
          retVal = 2 * m_fStep ; // draw every 2nd step
        else        // m_fStep < 6
          retVal = 3 * m_fStep ; // draw every 3rd step
      }

      return retVal ;
    }

   protected virtual void OnRulerStart( RulerEventArgs e )
   {
		 if (RulerStart != null)
			 RulerStart (this, e);
   }

    protected virtual void OnRulerDrag( RulerEventArgs e )
    {
      if (RulerDrag != null)
        RulerDrag (this, e);
    }

    protected virtual void OnRulerEnd( RulerEventArgs e )
    {
      if (RulerEnd != null)
        RulerEnd (this, e);
    }

    protected virtual bool AutoResize()
    {
      // Default for rulers that do not grow: false means nothing changed.
      return false ;
    }

    // overriden events
		protected override void OnMouseDown(MouseEventArgs e)
		{
      // The handle is selected before the MouseDown event is raised.
      ProcessMouseDown( e ) ;
			base.OnMouseDown (e);
		}

    protected override void OnMouseMove(MouseEventArgs e)
    {
      Point pt = new Point( e.X, e.Y ) ;

      // If no LButton down, just change cursor on borderslines
      // Else, change indent or margins
      if( e.Button != MouseButtons.Left )
      {
        // Without the left button, a move only updates the cursor over the handles.
        Cursor = GetCursor( pt ) ;
      }
      else
      {
        // Suspends ApplyChange's own repaints during left-button moves.
        m_bSuspendRefresh = true ;
        // Control.MousePosition is in screen coordinates, matching the edge strips.
        bool zoneReached = GetRightScreenEdge().Contains( Control.MousePosition ) || GetBottomScreenEdge().Contains( Control.MousePosition );
        if( m_bAutoResize && zoneReached )
        {
          // if timer already started, don't do anything
          if( !m_Timer.Enabled )
            m_Timer.Start() ;
        }
        else
        {
          m_Timer.Stop() ;
          m_iTimerTicks = 0 ;
        }

        // While the timer runs, the mouse position is ignored and AutoResize moves the handle
        // instead.
        if( m_Timer.Enabled )
          return ;

        // When nothing moved, or no handle is selected, neither the drag event nor the MouseMove
        // event is raised.
        if( !ApplyChange( pt ) )
          return ;

        RulerEventArgs re = new RulerEventArgs( m_fCurrentChangeValue, m_CurrentChange ) ;
        re.PreviousPosition = m_fCurChangePrevValue ;
        OnRulerDrag( re ) ;
        
        base.OnMouseMove (e);
      }
    }

    protected override void OnMouseUp(MouseEventArgs e)
    {
      if( e.Button != MouseButtons.Left )
        return ;

      // A press that grabbed no handle raises no end event.
      if( m_CurrentChange == RulerChange.None )
        return ;

      if( m_Timer.Enabled )
      {
        m_Timer.Stop() ;
        m_iTimerTicks = 0 ;
      }

      // Fire EndDrag Event
      RulerEventArgs re = new RulerEventArgs( m_fCurrentChangeValue, m_CurrentChange ) ;
      re.PreviousPosition = m_fCurChangePrevValue ;
      OnRulerEnd( re ) ;

      // Clearing the selection ends the drag, so later moves with the button down change nothing.
      m_CurrentChange = RulerChange.None ;
      m_fCurrentChangeValue = 0 ;
			m_fCurChangePrevValue = 0 ;
			
			base.OnMouseUp (e);
    }

    protected override void OnPaint(System.Windows.Forms.PaintEventArgs e)
    {
      base.OnPaint(e);

      // Do our painting
      DrawRuler( e.Graphics ) ;
    }

    // Accessors for ruler-related properties

    public float AutoResizeAmount
    {
      get { return m_fAutoResizeAmount ; }
      set
      {
        // Base growth per auto-resize tick; setting Step overwrites it.
        if( m_fAutoResizeAmount == value )
          return ;
        m_fAutoResizeAmount = value ;
      }
    }

    public PointF Origin
    {
      get { return m_Origin ; }
      set
      {
        // Repaints at once unless refresh is suspended.
        if( value == m_Origin )
          return ;
        m_Origin = value ;
        if( m_bSuspendRefresh == false )
          Refresh() ;
      }
    }

    public float Step
    {
      get { return m_fStep ; }
      set
      {
        // Also sets the indent step to half the step and the auto-resize amount to the step itself
        // (Step 30 gives 15 and 30); does not repaint.
        if( m_fStep == value )
          return ;
        m_fStep = value ;
        m_fIndentStep = m_fStep / 2 ;
        m_fAutoResizeAmount = value ;
      }
    }

    public bool SnapToStep
    {
      get { return m_bSnapToStep ; }
      set { m_bSnapToStep = value ; }
    }

    public bool DrawBorder
    {
      // Read by DrawRuler, so a change shows at the next repaint.
      get { return m_bDrawBorder ; }
      set { m_bDrawBorder = value ; }
    }

    public bool SuspendRefresh
    {
      // Gates the Refresh calls in Origin and in the subclass ApplyChange.
      get { return m_bSuspendRefresh ; }
      set { m_bSuspendRefresh = value ; }
    }

    public bool AllowAutoResize
    {
      // Gates starting the screen-edge timer in OnMouseMove.
      get { return m_bAutoResize ; }
      set { m_bAutoResize = value ; }
    }
	}
}
