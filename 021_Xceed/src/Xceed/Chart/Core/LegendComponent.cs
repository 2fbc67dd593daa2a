/*
 * Base for one item laid out in a legend: it holds the item's bounding rectangle and a
 * back-reference to its parent. Layout runs through MeasureItem, SetWidth and Offset, which each
 * rebuild the rectangle. The render and scale methods are empty hooks for derived items. Cloning
 * and back-pointer upkeep go to a new ReflectorReplicator on each call. Both fields are
 * NonSerialized, so they come back as defaults after deserialization.
 */
using Xceed.Chart.Graphics2D;
using Xceed.Chart.GraphicsCore;
using Xceed.Chart.GraphicsGL;
using Xceed.Chart.Utilities;
using System;
using System.ComponentModel;
using System.Runtime.InteropServices;

namespace Xceed.Chart.Core
{
  [Serializable]
  [ClassInterface( ClassInterfaceType.AutoDual )]
  public class LegendComponent : ICloneable, IRebindable
  {
    #region Members

    #region Member variables

    [NonSerialized]
    protected System.Drawing.Rectangle m_rcItem;

    [NonSerialized]
    protected IRebindableParent m_Parent = null;
    
    #endregion

    #endregion

    #region Constructors

    public LegendComponent()
    {
      // Start as an empty rectangle at the origin, so Offset before any measure moves from 0,0.
      m_rcItem = new System.Drawing.Rectangle( 0, 0, 0, 0 );
    }

    #endregion

    #region With the Toolset

    internal System.Drawing.Rectangle GetItemBounds()
    {
      return m_rcItem;
    }

    internal void SetItemBounds( System.Drawing.Rectangle value )
    {
      m_rcItem = value;
    }

    #endregion

    #region IRebindable Members

    public virtual object Clone()
    {
      ReflectorReplicator replicator = new ReflectorReplicator();
      // Copies by reflection; derived items inherit this unless they override it.
      return replicator.Replicate( this );
    }

    [EditorBrowsable( EditorBrowsableState.Never )]
    public virtual void UpdateBackpointers( IRebindableParent parent )
    {
      // The parent is stored on this object before the replicator is given it for the members.
      m_Parent = parent;
      ReflectorReplicator replicator = new ReflectorReplicator();
      replicator.UpdateBackpointers( this, m_Parent );
    }

    [EditorBrowsable( EditorBrowsableState.Never )]
    public virtual void ClearBackpointers()
    {
      m_Parent = null;
      ReflectorReplicator replicator = new ReflectorReplicator();
      replicator.ClearBackpointers( this );
    }

    [EditorBrowsable( EditorBrowsableState.Never )]
    public virtual void CreateNonSerializedObjects()
    {
      ReflectorReplicator replicator = new ReflectorReplicator();
      replicator.CreateNonSerializedObjects( this );
    }

    [EditorBrowsable( EditorBrowsableState.Never )]
    public virtual IRebindableParent GetParent()
    {
      return m_Parent;
    }

    [EditorBrowsable(EditorBrowsableState.Never)]
    public virtual void SetParent(IRebindableParent parent)
    {
      m_Parent = parent;
    }

    #endregion

    #region Workhorse methods

    internal virtual void MeasureItem( GraphicsDeviceBase device )
    {
      // A base item measures to nothing; derived items override this to give a real size.
      m_rcItem = new System.Drawing.Rectangle( 0, 0, 0, 0 );
    }

    internal virtual void SetWidth( int nNewWidth )
    {
      // Only the width changes: (10,5,30,12) with width 50 becomes (10,5,50,12).
      m_rcItem = new System.Drawing.Rectangle( m_rcItem.Left, m_rcItem.Top, nNewWidth, m_rcItem.Height );
    }

    internal virtual void Offset( System.Drawing.Size szOffset )
    {
      // Moves while keeping the size: (10,5,30,12) offset by (4,-2) becomes (14,3,30,12).
      m_rcItem = new System.Drawing.Rectangle( m_rcItem.Left + szOffset.Width, m_rcItem.Top +
        szOffset.Height, m_rcItem.Width, m_rcItem.Height );
    }

    /// <summary>
    /// Base items draw nothing.
    /// </summary>
    internal virtual void Render( GLDevice device, Legend legend )
    {
    }

    internal virtual void Render2D( GraphicsDeviceGDI device, Legend legend )
    {
    }

    internal virtual void Scale2DObjectProperties( GraphicsDeviceBase device )
    {
    }


    #endregion
  }
}
