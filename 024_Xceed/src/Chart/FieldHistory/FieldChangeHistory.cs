/*
 * Keeps one field change together with a FieldCategory, shows it as a highlighted node in a
 * history tree, and restores the value through the base operation. When the history context is
 * highlighted, the target is looked up by type and id around the restore, so it gets a
 * before-change notice and an after-change notice that both carry the category.
 */
using System.Windows.Forms;
using cD1BdYRJlOjfRqps0Bn;
using Xceed.Chart.Utilities;

namespace Chart.FieldHistory
{
  #region NestedObjectHistoryState
  internal class FieldChangeHistory : zJ61bORZeUfyFVoujLv.FieldChangeOperation
  {
    internal FieldCategory Category;

    public FieldChangeHistory( IHistoryTarget target, string propName, FieldCategory category )
      : base( target, propName )
    {
      Category = category;
    }

#region Abstracts Overrides

    public override void AppendToTree( TreeNode tCurNode, HistoryContext pHistory )
    {
      TreeNode lNode = new TreeNode( History.s_sPropertyField + FieldName + History.s_sValue + Value.ToString() + History.s_sCategory + Category );

      pHistory.HighlightNode( lNode );
      tCurNode.Nodes.Add( lNode );
    }

    public override string GetDescription()
    {
      return ( History.s_sProperty + CommonFunctions.RemoveConvention( FieldName ) + History.s_sChange );
    }

    internal override void RestoreValue( HistoryContext pHistory )
    {
      // The notices only go out when the context is highlighted, and the base restore runs between
      // them so the target sees both states.
      if( pHistory.IsHighlighted )
      {
        IHistoryTarget lTarget = pHistory.GuidPool.ResolveHistoryTarget( TargetType, TargetId );

        lTarget.OnBeforeHistoryFieldChange( FieldName, null, Category );
      }

      base.RestoreValue( pHistory );

      if( pHistory.IsHighlighted )
      {
        IHistoryTarget lTarget = pHistory.GuidPool.ResolveHistoryTarget( TargetType, TargetId );

        lTarget.OnAfterHistoryFieldChange( FieldName, null, Category );
      }
    }
#endregion

  }
  #endregion
}
