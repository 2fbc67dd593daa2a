/*
 * Holds two history entries that act on objects reached through a path of names from a history
 * target. NestedPropertyHistory applies a nested field value and brackets it with before and after
 * notices tagged with the path and the Nested category. ObjectStateHistory takes a copy of the
 * nested object when it is built. Undo and Redo both swap that copy with the live state, so
 * calling them one after the other switches between the two states.
 */
using System;
using System.Reflection;
using System.Windows.Forms;
using cD1BdYRJlOjfRqps0Bn;
using Xceed.Chart.Utilities;

namespace Chart.HistoryActions
{
  internal class NestedPropertyHistory : NestedHistory.NestedFieldHistoryEntry
  {
    public NestedPropertyHistory( IHistoryTarget pTarget, string[] lTargetLocator, string NestedPropName )
      : base( pTarget, lTargetLocator, NestedPropName )
    {
    }

    #region Abstracts Overrides

    public override void AddToTree( TreeNode tCurNode, HistoryContext pHistory )
    {
      TreeNode lNode = new TreeNode( History.s_sNestedProperty + History.s_sField + FieldName + History.s_sValue + fieldValue.ToString() );

      pHistory.HighlightNode( lNode );
      tCurNode.Nodes.Add( lNode );
    }

    public override string GetDescription()
    {
      return ( History.s_sProperty + CommonFunctions.RemoveConvention( FieldName ) + History.s_sChange );
    }

    internal override void ApplyValue( HistoryContext pHistory )
    {

      if( pHistory.IsHighlighted )
      {
        IHistoryTarget lTarget = pHistory.GuidPool.ResolveHistoryTarget( TargetType, TargetId );

        lTarget.OnBeforeHistoryFieldChange( FieldName, NestedPath, FieldCategory.Nested );
      }

      // The base apply runs between the two notices, so the target is told about the change before
      // and after it happens.
      base.ApplyValue( pHistory );

      if( pHistory.IsHighlighted )
      {
        IHistoryTarget lTarget = pHistory.GuidPool.ResolveHistoryTarget( TargetType, TargetId );

        lTarget.OnAfterHistoryFieldChange( FieldName, NestedPath, FieldCategory.Nested );
      }
    }
    #endregion
  }
}
namespace Chart.ObjectHistory
{
  internal class ObjectStateHistory : aE5fD5hpXokq5VKdYt.HistoryEntryBase
  {
    public Guid TargetId;
    public Type TargetType;
    public object SavedState;
    internal string[] NestedPath;

#region Constructors
    public ObjectStateHistory( IHistoryTarget target, string[] strPathToNestedObject )
      : base()
    {
      TargetId = target.Id;
      TargetType = target.GetType();

      // The path is copied, so a later change to the caller's array cannot change which object
      // gets swapped.
      NestedPath = (System.String[])strPathToNestedObject.Clone();
      object oNested = ReflectorReplicator.GetNestedObject( target, NestedPath );
      // For an object that is not ICloneable this keeps a shallow copy of the live object's
      // fields.
      SavedState = CloneState( oNested );
    }
#endregion

#region Overrise
    public override string ToString()
    {
      return History.s_sStateTarget + TargetType.ToString();
    }

    public override string GetDescription()
    {
      return TargetType.ToString() + History.s_sState;
    }

    public override void Undo( HistoryContext hist )
    {
      SwapState( hist );
    }

    public override void Redo( HistoryContext hist )
    {
      SwapState( hist );
    }

    public override void BuildTreeNode( TreeNode tCurNode, HistoryContext pHistory )
    {
      TreeNode lNode = new TreeNode( History.s_sStateTarget + TargetType.ToString() + History.s_sTargerID + TargetId.ToString() );
      pHistory.HighlightNode( lNode );
      tCurNode.Nodes.Add( lNode );
    }
#endregion
    /// <summary>
    /// Copies the current live state, writes the saved state into the live object, then keeps that
    /// copy as the new saved state. For example, with live A and saved B, the object gets B's
    /// fields and A is kept, so the next call reverses it.
    /// </summary>
    internal void SwapState( HistoryContext hist )
    {
      IHistoryTarget lTarget = hist.GuidPool.ResolveHistoryTarget( TargetType, TargetId );

      if( hist.IsHighlighted )
      {
        // An empty field name goes with the path because the whole nested object changes, not a
        // single field.
        lTarget.OnBeforeHistoryFieldChange( "", NestedPath, FieldCategory.Nested );
      }

      object oNested = ReflectorReplicator.GetNestedObject( lTarget, NestedPath );
      object oTemp = CloneState( oNested );
      // The live object is never replaced in its parent, so it stays the same instance and only
      // receives the saved fields through ReflectorReplicator.CopyFields.
      RestoreFields( oNested, SavedState );
      SavedState = oTemp;

      if( hist.IsHighlighted )
      {
        lTarget.OnAfterHistoryFieldChange( "", NestedPath, FieldCategory.Nested );
      }
    }

    internal void RestoreFields( object dest, object source )
    {
      ReflectorReplicator Replicator = new ReflectorReplicator();
      Replicator.CopyFields( source, dest );
    }

    internal object CloneState( object src )
    {
      // A null src fails the ICloneable test, reaches the null check and is returned as null. Any
      // other object that is not ICloneable gets a shallow copy through reflection, because
      // MemberwiseClone is protected on object.
      if( src is ICloneable )
      {
        return ( (ICloneable)src ).Clone();
      }

      if( src == null )
      {
        return src;
      }

      MethodInfo lMemberwiseClone = typeof( object ).GetMethod( "MemberwiseClone", BindingFlags.NonPublic | BindingFlags.Instance );
      return lMemberwiseClone.Invoke( src, null );
    }
  }
}
