using System;
using System.Windows.Forms;
using Xceed.Chart.Utilities;

  /*********************************
   * FieldChangeOperation 
   * Allows one to save the 
   * values of a specific object field
   * by passing the object allowing 
   * us to get the parent objects and 
   * the FieldInfo info
   *********************************/

	/// <summary>
	/// Summary description for FieldChangeOperation.
	/// </summary>
	internal class FieldChangeOperation : HistoryEntryBase
	{
      #region Constructors
      /// <summary>
      /// FieldChangeOperation Contructor
      /// </summary>
      /// <param name="target">The owner of the field we wish to record the operation from</param>
      /// <param name="fieldname">The name of the field which is recorded by the HistoryOperation</param>
      public FieldChangeOperation( IHistoryTarget target, string fieldname )
      {
         // Stores an id and a type instead of the object, so undo finds the target again through
         // the GUID pool even if it has been replaced since.
         TargetId = target.Id;
         TargetType = target.GetType();
         FieldName = fieldname;
         Value = ReflectorReplicator.GetFieldValueCopy( target, fieldname );
      }

      #endregion Constructors

      #region Methods


      #region GetDescription()

      public override string GetDescription()
      {
         return History.s_sProperty + CommonFunctions.RemoveConvention( FieldName ) + History.s_sChange;
      }

      #endregion GetDescription()


      #region Undo()

      public override void Undo( HistoryContext state )
      {
         RestoreValue( state );
      }

      #endregion Undo()

      #region Redo()

      /// <summary>
      /// Redo and Undo are the same swap. RestoreValue writes the stored value back and keeps the
      /// value it replaced, so the entry can be applied again in the other direction.
      /// </summary>
      public override void Redo( HistoryContext state )
      {
         RestoreValue( state );
      }

      #endregion Redo()

      #region AppendToTree()

      public override void AppendToTree( TreeNode node, HistoryContext state )
      {
         // Value can be null if the field was null, and ToString would then throw.
         TreeNode fieldChangeNode = new TreeNode( History.s_sFieldChangeField + FieldName + History.s_sValue + Value.ToString() );
         state.HighlightNode( fieldChangeNode );
         node.Nodes.Add( fieldChangeNode );
      }

      #endregion AppendToTree()

      #region RestoreValue()

      internal virtual void RestoreValue( HistoryContext state )
      {
         // Uses the context's pool instead of a stored reference, so the pool must be set on
         // History before an undo or redo runs.
         IHistoryTarget target = state.GuidPool.ResolveHistoryTarget( TargetType, TargetId );
         Value = ReflectorReplicator.ReplaceFieldValue( target, FieldName, Value );
      }

      #endregion RestoreValue()

      #endregion Methods

      #region Variables

      internal Guid TargetId;
      internal Type TargetType;
      internal string FieldName;
      internal object Value;

      #endregion Variables

    }
