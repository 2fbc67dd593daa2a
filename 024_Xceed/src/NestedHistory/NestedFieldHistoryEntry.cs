using System;
using System.Windows.Forms;

namespace NestedHistory
{
	using aE5fD5hpXokq5VKdYt;
	using cD1BdYRJlOjfRqps0Bn;
	using Xceed.Chart.Utilities;

	/// <summary>
	/// History event only when a member variable is modified in an object hierarchy.
	/// </summary>
	internal class NestedFieldHistoryEntry : HistoryEntryBase
	{
		/// <summary>
		/// Constructor for a field update event.
		/// </summary>
		/// <param name="target">Target of the event.</param>
		/// <param name="nestedObjectPath">Nested object path inside target to change</param>
		/// <param name="fieldName">Name of the field being modified.</param>
		public NestedFieldHistoryEntry( IHistoryTarget target, string[] nestedObjectPath, string fieldName )
		{
			// Store information as scalar values for serialization.
			TargetId = target.Id;
			// The target is stored by type and id rather than by reference, so replay resolves it
			// again through the GUID pool.
			TargetType = target.GetType();
			FieldName = fieldName;

			// Clone path for replay purpose.
			NestedPath = (string[])nestedObjectPath.Clone();

			// Get nested objected.
			object obj = ReflectorReplicator.GetNestedObject( target, NestedPath );

			// Get the nested field value of the nested object.
			fieldValue = ReflectorReplicator.GetFieldValueCopy( obj, fieldName );
		}

		/// <summary>
		/// Serializes the description of the object as a string.
		/// </summary>
		/// <returns>String desciption of the event.</returns>
		public override string GetDescription()
		{
			// For a field named with a prefix convention, the displayed name has that convention
			// removed.
			return History.s_sProperty + CommonFunctions.RemoveConvention( FieldName ) + History.s_sChange;
		}

		/// <summary>
		/// Custom Undo function to replace field value.
		/// </summary>
		/// <param name="aStore">Storage from which to retrieve target</param>
		public override void Undo( HistoryContext aStore )
		{
			// Replace the field's value on the object
			ApplyValue( aStore );
		}

		/// <summary>
		/// Custom Redo function to replace field value.
		/// </summary>
		/// <param name="aStore">Storage from which to retrieve target</param>
		public override void Redo( HistoryContext aStore )
		{
			// Replace the field's value in the object
			ApplyValue( aStore );
		}

		/// <summary>
		/// Returns description of operation as a node of a tree.
		/// </summary>
		/// <param name="tnParent">Parent node to which to insert description node</param>
		/// <param name="aStore">Storage from which to retrieve description from</param>
		public override void AddToTree( TreeNode tnParent, HistoryContext aStore )
		{
			// fieldValue holds whichever value the last undo or redo did not apply, so the tree
			// shows that one; a null value throws here.
			TreeNode node = new TreeNode( History.s_sNestedField + FieldName + History.s_sValue + fieldValue.ToString() );
			aStore.HighlightNode( node );
			tnParent.Nodes.Add( node );
		}

		#region private methods
		/// <summary>
		/// Virtual function for replacing field value.
		/// </summary>
		virtual internal void ApplyValue( HistoryContext aStore )
		{
			// Undo and Redo share this: each swap stores the replaced value back, so alternating
			// calls toggle between the two states.
			IHistoryTarget target = aStore.GuidPool.ResolveHistoryTarget( TargetType, TargetId );
			object nestedObject = ReflectorReplicator.GetNestedObject( target, NestedPath );

			fieldValue = ReflectorReplicator.ReplaceFieldValue( nestedObject, FieldName, fieldValue );
		}
		#endregion

		#region member variables

		/// <summary>
		/// Id of the target object.
		/// </summary>
		internal Guid TargetId;

		/// <summary>
		/// Target type.
		/// </summary>
		internal Type TargetType;

		/// <summary>
		/// Name of the field being changed
		/// </summary>
		internal string FieldName;

		/// <summary>
		/// Nested object path used to reach nested object instance.
		/// </summary>
		internal string[] NestedPath;

		/// <summary>
		/// Value of the field being changed
		/// </summary>
		internal object fieldValue;
		#endregion
	}
}
