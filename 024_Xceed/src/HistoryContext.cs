/*
 * Carries the highlight flag and GUID pool handed to history entries during undo, redo and tree
 * dumps; entries resolve their targets through GuidPool and pass the tree nodes they build to
 * HighlightNode.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using Xceed.Chart.Utilities;

  /// <summary>
  /// State handed to history entries while they are undone, redone or dumped.
  /// </summary>
  internal struct HistoryContext : ICloneable
  {
     #region Constructors

     public HistoryContext( bool bHighlighted, IHistoryGUIDPool pool )
     {
        IsHighlighted = bHighlighted;
        GuidPool = pool;
     }

     #endregion Constructors

     #region Methods

     #region Clone()

     public object Clone()
     {
        HistoryContext state = new HistoryContext();
        state.IsHighlighted = IsHighlighted;
        state.GuidPool = GuidPool;
        return state;
     }

     #endregion Clone()

     #region HighlightNode()

     /// <summary>
     /// Only sets the color; when IsHighlighted is false the node keeps its default color.
     /// </summary>
     public void HighlightNode( TreeNode node )
     {
        if( IsHighlighted )
        {
           node.ForeColor = Color.Red;
        }
     }

     #endregion HighlightNode()

     #endregion Methods

     #region Variables

     public bool IsHighlighted;
     public IHistoryGUIDPool GuidPool;

     #endregion Variables
  }
