using System;
using System.ComponentModel;
using System.Reflection;

namespace Xceed.Chart.Utilities
{
	/// <summary>
	/// Used by object hierarchy to send update events to the History object.
	/// </summary>
	[EditorBrowsable( EditorBrowsableState.Never )]
	public class NestedObjectHistoryStub
	{
		/// <summary>
		/// Default constructor.
		/// </summary>
		/// <param name="history">History object to send events too.</param>
		/// <param name="target">Target owning the nested object.</param>
		/// <param name="nestedObjectPath">Path in target to the nested object (for replay purpose)</param>
		public NestedObjectHistoryStub( History history, IHistoryTarget target, string[] nestedObjectPath )
		{
			// The path is cloned so the stub keeps its own copy regardless of what the caller
			// later does with the array.
			m_History = history;
			m_Target = target;
			m_NestedObjectPath = (string[])nestedObjectPath.Clone();
		}

		/// <summary>
		/// Constructor which defers HistoryTarget and History binding.
		/// </summary>
		/// <param name="nestedObjectPath">Path in target to the nested object (for replay purpose)</param>
		public NestedObjectHistoryStub( string[] nestedObjectPath )
		{
			m_History = null;
			m_Target = null;
			m_NestedObjectPath = (string[])nestedObjectPath.Clone();
		}


		/// <summary>
		/// Returns whether this object is bound to a history target.
		/// </summary>
		[Browsable(false)]
		public bool IsBound
		{
			get
			{
				// UpdateField, RecordField, RecordState and the notifiers use both references
				// without checking, so they throw until this is true.
				return ( m_History != null ) && ( m_Target != null );
			}
		}

		/// <summary>
		/// Called by an IHistoryTarget when a certain field needs to be updated.
		/// </summary>
		/// <param name="oldValue">Old field value.</param>
		/// <param name="newValue">New field value.</param>
		/// <param name="fieldName">Field name.</param>
		/// <returns>True if update occurs, false if not.</returns>
		public virtual bool UpdateField( object oldValue, object newValue, string fieldName )
		{
			// if value has not been updated, no event is recorded.
			if( oldValue == newValue )
				return false;

			// Record the changes as a history change.
			m_History.RecordNestedPropertyChange( m_Target, m_NestedObjectPath, fieldName );

			// Use reflection to update the new target value.
			object nestedObject = ReflectorReplicator.GetNestedObject( m_Target, m_NestedObjectPath );

			// get type of field
			Type type = nestedObject.GetType();
			// Non-public fields are included because the nested object's field is typically
			// private.
			BindingFlags bindingFlags = BindingFlags.Instance | BindingFlags.Public | BindingFlags.NonPublic;
			FieldInfo fieldInfo = type.GetField( fieldName, bindingFlags );

			// Besure to send @BeforeHistoryChange
			m_Target.OnBeforeHistoryFieldChange( fieldName, m_NestedObjectPath, FieldCategory.Nested );

			// Change the property to its original value
			fieldInfo.SetValue( nestedObject, newValue );

			// Besure to send @AfterHistoryChange
			m_Target.OnAfterHistoryFieldChange( fieldName, m_NestedObjectPath, FieldCategory.Nested );

			return true;
		}

		/// <summary>
		/// Called by an IHistoryTarget when a certain field requires to be copied for later replay updating.
		/// </summary>
		/// <param name="fieldName">Field name.</param>
		/// <returns>True if update occurs, false if not.</returns>
		/// <remarks>The value is stored inside the History object.</remarks>
		public virtual bool RecordField( string fieldName )
		{
			// Record the changes as a history change.
			m_History.RecordNestedPropertyChange( m_Target, m_NestedObjectPath, fieldName );

			return true;
		}

		/// <summary>
		/// Called by an IHistoryTarget when full object state requires to be copied for later replay updating.
		/// </summary>
		/// <returns>True if update occured, false if not.</returns>
		/// <remarks>The value is stored inside the History object.</remarks>
		public virtual bool RecordState()
		{
			// Record the full object state.
			m_History.RecordNestedStateChange( m_Target, m_NestedObjectPath );

			return true;
		}

		/// <summary>
		/// Notify target of the change even if no property is behind it.
		/// </summary>
		public virtual void NotifyTargetBeforeChange()
		{
			// Besure to send @BeforeHistoryChange
			m_Target.OnBeforeHistoryFieldChange( "", m_NestedObjectPath, FieldCategory.Nested );
		}

		/// <summary>
		/// Notify target of the change even if no property is behind it.
		/// </summary>
		public virtual void NotifyTargetAfterChange()
		{
			// Besure to send @AfterHistoryChange
			m_Target.OnAfterHistoryFieldChange( "", m_NestedObjectPath, FieldCategory.Nested );
		}

		/// <summary>
		/// Performs deferred @HistoryTarget and @History binding.
		/// </summary>
		/// <param name="history">History to which to bind</param>
		/// <param name="target">HistoryTarget to which to bind</param>
		public virtual void BindToHistoryTarget( History history, IHistoryTarget target )
		{
			// Rebinding replaces any earlier binding; the path set at construction stays the same.
			m_History = history;
			m_Target = target;
		}


		#region member variables
		/// <summary>
		/// History object to which this stub belongs.
		/// </summary>
		public History m_History;

		/// <summary>
		/// Target to which this stub is attached.
		/// </summary>
		public IHistoryTarget m_Target;

		/// <summary>
		/// Path from target to nested object.
		/// </summary>
		public string[] m_NestedObjectPath;
		#endregion
	}
}
