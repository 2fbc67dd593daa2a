using System;
using Xceed.Chart.Utilities;

  /*********************************
   * TargetCollectionChangeOperation
   * Batch that remembers the collection
   * a target was added to or removed from
   *********************************/

  internal class TargetCollectionChangeOperation : BatchOperation
  {
     #region Constructors

     public TargetCollectionChangeOperation( IHistoryTargetCollection collection, string sDescription )
        : base( sDescription )
     {
        // Stores the collection's id and type rather than the collection itself, matching how
        // targets are resolved by id.
        CollectionId = collection.Id;
        CollectionType = collection.GetType();
     }

     #endregion Constructors

     #region Methods

     #region CloneWithoutHighlight()
     /// <summary>
     /// Returns a copy of the context with highlighting turned off.
     /// </summary>
     public override HistoryContext CloneWithoutHighlight( HistoryContext state )
     {
        // HistoryContext is a struct, so the clone is an independent copy and clearing its
        // highlight leaves the caller's context unchanged.
        HistoryContext newState = (HistoryContext) state.Clone();
        newState.IsHighlighted = false;
        return newState;
     }
     #endregion CloneWithoutHighlight()

     #endregion Methods

     #region Variables

     public Guid CollectionId;
     public Type CollectionType;

     #endregion Variables

  }
