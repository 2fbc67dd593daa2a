/*
 * Keeps an undo stack, a redo stack and a stack of open batches of history entries. Record and
 * Start calls build entries, and PushOperation files each finished entry either into the innermost
 * open batch or onto the undo stack. When an entry goes on the undo stack, that stack is trimmed
 * to UndoLimit and the redo stack is emptied. Each Start call must be matched by EndBatch, which
 * files the finished batch the same way, or by RollbackBatch, which discards it. Undo and Redo run
 * the top entry with a highlighted context carrying the GUID pool, then move it to the other
 * stack. While either suspend flag is set, recording, batching, undo and redo return without
 * effect.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using Chart.FieldHistory;
using Chart.HistoryActions;
using Chart.ObjectHistory;
using NestedHistory;


namespace Xceed.Chart.Utilities
{
  public class History
       {
          #region Constructors

          /// <summary>
          /// Starts with 100 undo levels, empty stacks and recording enabled; GuidPool stays null
          /// until SetGUIDPool is called, so contexts built before that carry a null pool.
          /// </summary>
          public History()
          {
             UndoLimit = 100;
             BatchStack = new HistoryOperationStack();
             UndoOperations = new HistoryOperationStack();
             RedoOperations = new HistoryOperationStack();
             SuspendFlag = false;
          }

          #endregion //Constructors

          #region Events

          /// <summary>
          /// OperationRecorded fires only when an entry lands on the undo stack, not when it is
          /// added to an open batch; the other events fire after their stacks have changed, and
          /// none fires without an attached handler.
          /// </summary>
          public event EventHandler OperationRecorded;
          public event EventHandler UndoExecuted;
          public event EventHandler RedoExecuted;
          public event EventHandler HistoryCleared;

          #endregion //Events

          #region Methods



          /// <summary>
          /// Descriptions are listed in storage order, so the oldest entry is first and the next
          /// one to undo or redo is last in each list.
          /// </summary>
          public void DumpToListBoxes( System.Windows.Forms.ListBox undoList, System.Windows.Forms.ListBox redoList )
          {
             undoList.Items.Clear();
             redoList.Items.Clear();

             foreach( HistoryEntryBase operation in UndoOperations )
             {
                undoList.Items.Add( operation.GetDescription() );
             }

             foreach( HistoryEntryBase operation in RedoOperations )
             {
                redoList.Items.Add( operation.GetDescription() );
             }
          }

          /// <summary>
          /// Each entry gets its own context with highlighting on, so nodes it passes to
          /// HighlightNode are drawn red; entries hang under one root node per tree, oldest first.
          /// </summary>
          public void DumpToTrees( System.Windows.Forms.TreeView undoTree, System.Windows.Forms.TreeView redoTree )
          {
             undoTree.Nodes.Clear();
             redoTree.Nodes.Clear();

             System.Windows.Forms.TreeNode undoRootNode = new System.Windows.Forms.TreeNode( "Undo Stack" );
             undoTree.Nodes.Add( undoRootNode );

             System.Windows.Forms.TreeNode redoRootNode = new System.Windows.Forms.TreeNode( "Redo Stack" );
             redoTree.Nodes.Add( redoRootNode );

             HistoryContext state;

             foreach( HistoryEntryBase operation in UndoOperations )
             {
                state = new HistoryContext( true, GuidPool );
                operation.AppendToTree( undoRootNode, state );
             }

             HistoryContext state2;

             foreach( HistoryEntryBase operation in RedoOperations )
             {
                state2 = new HistoryContext( true, GuidPool );
                operation.AppendToTree( redoRootNode, state2 );
             }
          }

          #region SetGUIDPool()

          /// <summary>
          /// The pool is read when each context is built, so replacing it affects only later Undo,
          /// Redo and DumpToTrees calls; entries use it to find their targets by type and id.
          /// </summary>
          public void SetGUIDPool( IHistoryGUIDPool pool )
          {
             this.GuidPool = pool;
          }

          #endregion SetGUIDPool()

          #region Undo()

          /// <summary>
          /// Does nothing when the undo stack is empty or history is suspended. The entry is undone
          /// first and only then pushed onto the redo stack, so it is the first one Redo replays.
          /// The redo stack is not trimmed here.
          /// </summary>
          public virtual void Undo()
          {
             if( !this.CanUndo() )
             {
                return;
             }

             HistoryContext state = new HistoryContext( true, GuidPool );

             HistoryEntryBase operation = UndoOperations.Pop();
             operation.Undo( state );

             RedoOperations.Push( operation );

             if( this.UndoExecuted != null )
                this.UndoExecuted( this, new EventArgs() );
          }

          #endregion Undo()

          #region Redo()

          /// <summary>
          /// Mirrors Undo: the top redo entry is redone and returned to the undo stack, which is
          /// then trimmed to UndoLimit and drops its oldest entries if it overflows. The redo stack
          /// is not cleared, so further Redo calls keep replaying in order.
          /// </summary>
          public virtual void Redo()
          {
             if( !this.CanRedo() )
             {
                return;
             }

             HistoryContext state = new HistoryContext( true, GuidPool );

             HistoryEntryBase operation = RedoOperations.Pop();
             operation.Redo( state );

             UndoOperations.Push( operation );

             // Perform the Undo Limit
             UndoOperations.TrimToLimit( UndoLimit );

             if( this.RedoExecuted != null )
                this.RedoExecuted( this, new EventArgs() );
          }

          #endregion Redo()

          #region CanRedo()

          /// <summary>
          /// Both CanRedo and CanUndo return false while either suspend flag is set, which makes
          /// Undo and Redo no-ops during suspension.
          /// </summary>
          public bool CanRedo()
          {
             return !RedoOperations.IsEmpty() && !IsSuspended();
          }

          #endregion CanRedo()

          #region CanUndo()

          public bool CanUndo()
          {
             return !UndoOperations.IsEmpty() && !IsSuspended();
          }

          #endregion CanUndo()

          #region Clear()

          /// <summary>
          /// Also drops any open batches, so an EndBatch or RollbackBatch for a batch started
          /// before Clear finds no batch to pop.
          /// </summary>
          public void Clear()
          {
             BatchStack.Clear();
             UndoOperations.Clear();
             RedoOperations.Clear();

             if( this.HistoryCleared != null )
                this.HistoryCleared( this, new EventArgs() );
          }

          #endregion Clear()

          #region Reset()

          /// <summary>
          /// Unlike Clear, also lifts both suspensions. Setting Suspend to false does not clear
          /// again, so the stacks stay empty afterwards.
          /// </summary>
          public void Reset()
          {
             this.Clear();
             this.Suspend = false;
             this.InternalSuspend = false;
          }

          #endregion Reset()

          #region RecordFieldChange()

          /// <summary>
          /// The entry copies the field's value at the moment of this call, so the call must come
          /// before the field is changed. FieldChangeOperation's Undo and Redo both swap the stored
          /// value with the live one, so repeated undo and redo alternate between the two values.
          /// </summary>
          public void RecordFieldChange( IHistoryTarget target, string fieldname )
          {
             if( IsSuspended() )
                return;

             FieldChangeOperation operation = new FieldChangeOperation( target, fieldname );

             PushOperation( operation );
          }

          #endregion RecordFieldChange()

          #region RecordNestedFieldChange()

          /// <summary>
          /// Each Record method differs only in the entry type it builds. All of them skip when
          /// suspended and file through PushOperation, so inside an open batch they join that batch
          /// rather than the undo stack.
          /// </summary>
          public void RecordNestedFieldChange( IHistoryTarget target, string[] nestedObjectPath, string fieldname )
          {
             if( IsSuspended() )
                return;

             NestedFieldHistoryEntry operation = new NestedFieldHistoryEntry( target, nestedObjectPath, fieldname );

             PushOperation( operation );

          }

          #endregion RecordNestedFieldChange()

          #region RecordPropertyChange()

          public void RecordPropertyChange( IHistoryTarget target, string fieldname, FieldCategory fieldCategory )
          {
             if( IsSuspended() )
                return;

             FieldChangeHistory operation = new FieldChangeHistory( target, fieldname, fieldCategory );

             PushOperation( operation );
          }

          #endregion RecordPropertyChange()

          #region RecordNestedPropertyChange()

          public void RecordNestedPropertyChange( IHistoryTarget target, string[] nestedObjectPath, string fieldname )
          {
             if( IsSuspended() )
                return;

             NestedPropertyHistory operation = new NestedPropertyHistory( target, nestedObjectPath, fieldname );
             PushOperation( operation );
          }

          #endregion RecordNestedPropertyChange()

          #region RecordStateChange()

          public void RecordStateChange( IHistoryTarget target )
          {
             if( IsSuspended() )
                return;

             StateChangeOperation operation = new StateChangeOperation( target );
             PushOperation( operation );
          }

          #endregion RecordStateChange()

          #region RecordNestedStateChange()

          public void RecordNestedStateChange( IHistoryTarget target, string[] nestedObjectPath )
          {
             if( IsSuspended() )
                return;

             ObjectStateHistory operation = new ObjectStateHistory( target, nestedObjectPath );
             PushOperation( operation );
          }

          #endregion RecordNestedStateChange()

          #region StartTargetAdded()

          /// <summary>
          /// Opens a batch that also holds the target and the collection. None of its entries
          /// reaches the undo stack until the matching EndBatch.
          /// </summary>
          public void StartTargetAdded( IHistoryTarget target, IHistoryTargetCollection collection, string sDesc )
          {
             if( IsSuspended() )
                return;

             TargetAddedOperation batch = new TargetAddedOperation( target, collection, sDesc );
             BatchStack.Push( batch );
          }

          #endregion StartTargetAdded()

          #region StartTargetDeleted()

          public void StartTargetDeleted( IHistoryTarget target, IHistoryTargetCollection collection, string sDesc )
          {
             if( IsSuspended() )
                return;

             TargetDeletedOperation batch = new TargetDeletedOperation( target, collection, sDesc );
             BatchStack.Push( batch );
          }

          #endregion StartTargetDeleted()

          #region StartBatch()

          /// <summary>
          /// Batches nest. A batch started while another is open is added to the outer batch when
          /// it ends, so only the outermost EndBatch puts an entry on the undo stack.
          /// </summary>
          public void StartBatch( string sDesc )
          {
             if( IsSuspended() )
                return;

             BatchOperation batch = new BatchOperation( sDesc );
             BatchStack.Push( batch );
          }

          #endregion StartBatch()

          #region StartSingleTargetBatch()

          /// <summary>
          /// Uses the same stacking as StartBatch, but the batch entry is also given the target.
          /// </summary>
          public void StartSingleTargetBatch( IHistoryTarget target, string sDesc )
          {
             if( IsSuspended() )
                return;

             SingleTargetBatchOperation batch = new SingleTargetBatchOperation( target, sDesc );
             BatchStack.Push( batch );
          }

          #endregion StartSingleTargetBatch()

          #region StartSingleTargetNestedBatch()

          public void StartSingleTargetNestedBatch( IHistoryTarget target, string[] nestedObjectPath, string sDesc )
          {
             if( IsSuspended() )
                return;

             SingleTargetNestedBatchOperation batch = new SingleTargetNestedBatchOperation( target, nestedObjectPath, sDesc );
             BatchStack.Push( batch );
          }

          #endregion StartSingleTargetNestedBatch()

          #region EndBatch()

          /// <summary>
          /// Must follow a Start call made while history was not suspended. If suspension is turned
          /// on in between, Suspend's Clear has already dropped the open batch and this call
          /// returns early.
          /// </summary>
          public void EndBatch()
          {
             if( IsSuspended() )
                return;

             HistoryEntryBase operation = BatchStack.Pop();
             PushOperation( operation );
          }

          #endregion EndBatch()

          #region RollbackBatch()

          /// <summary>
          /// Discards the innermost open batch with every entry collected into it. Nothing is
          /// recorded and no event fires.
          /// </summary>
          public void RollbackBatch()
          {
             if( IsSuspended() )
                return;

             BatchStack.Pop();
          }

          #endregion RollbackBatch()

          #endregion //Methods

          #region Properties

          #region Suspend Property


          /// <summary>
          /// Turning suspension on clears all history, including open batches; turning it off
          /// leaves the stacks as they are.
          /// </summary>
          public bool Suspend
          {
             get
             {
                return SuspendFlag;
             }
             set
             {
                SuspendFlag = value;
                if( SuspendFlag )
                   this.Clear();
             }
          }

          #endregion

          #region InternalSuspend Property

          /// <summary>
          /// Blocks recording, undo and redo just like Suspend does, but keeps the existing
          /// history.
          /// </summary>
          public bool InternalSuspend
          {
             get
             {
                return InternalSuspendFlag;
             }
             set
             {
                InternalSuspendFlag = value;
             }
          }

          #endregion

          #region UndoLevels Property

          /// <summary>
          /// Values below 1 throw. Lowering the limit trims at once from the oldest end: with 120
          /// entries and a new value of 100, the 20 oldest entries are removed.
          /// </summary>
          public int UndoLevels
          {
             get
             {
                return UndoLimit;
             }
             set
             {
                if( value < 1 )
                   throw new Exception( "Undo level cannot be less than 1" );

                UndoLimit = value;
                UndoOperations.TrimToLimit( UndoLimit );
             }
          }

          #endregion

          #region UndoStack Property

          /// <summary>
          /// Returns the undo stack
          /// </summary>
          [System.ComponentModel.EditorBrowsable( System.ComponentModel.EditorBrowsableState.Never )]
          public HistoryOperationStack UndoStack
          {
             // Returns the live stack itself, not a copy.
             get
             {
                return UndoOperations;
             }
          }

          #endregion

          #region RedoStack Property

          ///<summary>
          /// Returns the redo stack
          /// </summary>
          [System.ComponentModel.EditorBrowsable( System.ComponentModel.EditorBrowsableState.Never )]
          public HistoryOperationStack RedoStack
          {
             get
             {
                return RedoOperations;
             }
          }
          #endregion

          #endregion

          #region Internal Methods & Variables

          #region IsSuspended( )

          /// <summary>
          /// Either flag alone suspends history. Every Record, Start, EndBatch, RollbackBatch, Undo
          /// and Redo call checks this first.
          /// </summary>
          internal bool IsSuspended()
          {
             return SuspendFlag || InternalSuspendFlag;
          }

          #endregion IsSuspended( )

          #region PushOperation()

          /// <summary>
          /// Outside a batch, the entry goes on the undo stack, entries beyond UndoLimit are
          /// dropped from the oldest end, and the redo stack is emptied, so a new change made after
          /// an Undo discards what could have been redone. Inside a batch, the entry is only
          /// appended to the innermost open batch, with no trimming, clearing or event.
          /// </summary>
          internal void PushOperation( HistoryEntryBase operation )
          {
             if( BatchStack.IsEmpty() )
             {
                UndoOperations.Push( operation );

                // Perform the Undo Limit
                UndoOperations.TrimToLimit( UndoLimit );

                // Stop recording on the redo stack
                RedoOperations.Clear();

                if( this.OperationRecorded != null )
                   this.OperationRecorded( this, new EventArgs() );
             }
             else
             {
                ( (BatchOperation)( BatchStack.Peek() ) ).AddOpBatch( operation );
             }
          }

          #endregion PushOperation()

          #region Internal Variables

          /// <summary>
          /// SuspendFlag backs Suspend and InternalSuspendFlag backs InternalSuspend. BatchStack
          /// holds the open batches with the innermost on top.
          /// </summary>
          internal bool SuspendFlag;
          internal bool InternalSuspendFlag;
          internal int UndoLimit;
          internal HistoryOperationStack UndoOperations;
          internal HistoryOperationStack RedoOperations;
          internal HistoryOperationStack BatchStack;
          internal IHistoryGUIDPool GuidPool;

          // String constants that need Localization
          public static string s_sBatch = "Change Batch";
          /// <summary>
          /// These strings are public, static and writable. FieldChangeOperation joins s_sProperty,
          /// the field name passed through CommonFunctions.RemoveConvention, and s_sChange each
          /// time GetDescription is called, so a changed string also shows up for entries already
          /// recorded.
          /// </summary>
          public static string s_sProperty = "Property ";
          public static string s_sChange = "Change";
          public static string s_sSingleTargetBatch = "Target Properties";
          public static string s_sState = "State ";
          public static string s_sStateTarget = "State Target";
          public static string s_sPropertyField = "Property (Field) ";
          public static string s_sValue = "- Value = ";
          public static string s_sCategory = "Category";
          public static string s_sField = "Field";
          public static string s_sNestedProperty = "  - NestedProperty ";
          public static string s_sFieldChangeField = "Property Change on Field (";
          public static string s_sNestedField = "  - Nested Field ";
          public static string s_sTargerID = "TargetID";

          #endregion Internal Variables

          #endregion



       };
}
