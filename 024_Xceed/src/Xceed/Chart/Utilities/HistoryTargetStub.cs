using System;
using System.ComponentModel;
using System.Reflection;

namespace Xceed.Chart.Utilities
{
	/// <summary>
	/// Used by object hierarchy to send update events to the History object.
	/// </summary>
	[EditorBrowsable( EditorBrowsableState.Never )]
	public class HistoryTargetStub
	{
		/// <summary>
		/// Default constructor.
		/// </summary>
		/// <param name="history">History object to send events too.</param>
		/// <param name="guidPool">guidPool from which this stub takes its ids.</param>
		/// <param name="target">Target to attach this stub to.</param>
		public HistoryTargetStub( History history, IHistoryGUIDPool guidPool, IHistoryTarget target )
		{
			// History may be null; UpdateField then writes the field without recording anything.
			m_History = history;
			m_GuidPool = guidPool;
			m_Target = target;
		}

		/// <summary>
		/// Set and get the lock / unlock value of LockTargetUpdate
		/// </summary>
		public bool LockTargetUpdate
		{
			// The lock is a counter, not a flag, so nested lock/unlock pairs balance; it reads as
			// locked until every set to true has been matched by a set to false.
			get { return m_nLockTargetUpdate != 0; }
			set
			{
				// Setting false more often than true drives the count negative, which still reads
				// as locked.
				if( value == true )
					m_nLockTargetUpdate++;
				else
					m_nLockTargetUpdate--;
			}
		}

		/// <summary>
		/// Called by an IHistoryTarget when a certain field needs to be updated.
		/// </summary>
		/// <param name="oldValue">Old field value.</param>
		/// <param name="newValue">New field value.</param>
		/// <param name="fieldName">Field name.</param>
		/// <param name="fieldCategory">Method to retrieve the category.</param>
		/// <returns>True if update occurs, false if not.</returns>
		public virtual bool UpdateField( object oldValue, object newValue, string fieldName, FieldCategory fieldCategory )
		{
			// if value has not been updated, no event is recorded.
			if( oldValue == newValue )
				return false;

			// record the modification (only if available)
			if( m_History != null )
				m_History.RecordPropertyChange( m_Target, fieldName, fieldCategory );

			// get type of field
			Type type = m_Target.GetType();
			// Non-public fields are included because the named field is usually a private backing
			// member of the target.
			BindingFlags bindingFlags = BindingFlags.Instance | BindingFlags.Public | BindingFlags.NonPublic;
			FieldInfo fieldInfo = type.GetField( fieldName, bindingFlags );

			// Notify target before the update
			if( m_nLockTargetUpdate == 0 )
				m_Target.OnBeforeHistoryFieldChange( fieldName, null, fieldCategory );

			// Change the property to its original value
			fieldInfo.SetValue( m_Target, newValue );

			// Notify target after the update
			if( m_nLockTargetUpdate == 0 )
				m_Target.OnAfterHistoryFieldChange( fieldName, null, fieldCategory );

			// Notifications are skipped while locked, but the value is still written and the
			// change still recorded.
			return true;
		}

		#region member variables
		/// <summary>
		/// History object to which this stub belongs.
		/// </summary>
		public History m_History;

		/// <summary>
		/// GuidPool from which this stub gets its id.
		/// </summary>
		public IHistoryGUIDPool m_GuidPool;

		/// <summary>
		/// Target to which this stub is attached.
		/// </summary>
		public IHistoryTarget m_Target;

		/// <summary>
		/// Used to keep track on how many times the LockTargetUpdate
		/// flag has been set so we may support nested client updates.
		/// </summary>
		public int m_nLockTargetUpdate;
		#endregion
	}
}
