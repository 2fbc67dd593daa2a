/*
 * Holds a segment between two integer points and tells whether it runs horizontally or vertically.
 * Reverse and Normalize change the struct in place, so calling them on a copy leaves the original
 * unchanged.
 */
using System.Drawing;

namespace Xceed.Chart.Geometry
{
  internal struct GOrthogonalEdge
  {
		
 #region Member Variables

    private Point m_ptStart;
    private Point m_ptEnd;

    #endregion Member Variables

    internal GOrthogonalEdge( Point ptStart, Point ptEnd )
    {
      m_ptStart = ptStart;
      m_ptEnd = ptEnd;
    }

    //-----------------------------------------------------------------------
    internal bool IsHorizontal()
    {
      // A zero-length edge, with start equal to end, counts as both horizontal and vertical.
      return ( m_ptStart.Y == m_ptEnd.Y );
    }

    //-----------------------------------------------------------------------
    internal bool IsVertical()
    {
      return ( m_ptStart.X == m_ptEnd.X );
    }

    //-----------------------------------------------------------------------
    internal void Reverse()
    {
      Point ptTemp = m_ptStart;
      m_ptStart = m_ptEnd;
      m_ptEnd = ptTemp;
    }

    //-----------------------------------------------------------------------
    internal void Normalize()
    {
      // Swaps the ends when the start has a larger X or Y, so start (5,3) and end (2,3) become
      // start (2,3) and end (5,3).
      if( ( m_ptStart.X > m_ptEnd.X ) || ( m_ptStart.Y > m_ptEnd.Y ) )
        Reverse();
    }

    #region Start Property

    internal Point Start
    {
      get
      {
        return m_ptStart;
      }
      set
      {
        m_ptStart = value;
      }
    }

    #endregion

    #region End Property

    internal Point End
    {
      get
      {
        return m_ptEnd;
      }
      set
      {
        m_ptEnd = value;
      }
    }
    #endregion
  }
}
