using System;
using System.ComponentModel;
using Xceed.Chart.Utilities;
using System.Runtime.InteropServices;


namespace Xceed.Chart.Steps
{
	/// <summary>Holds a tick step: its count, its interval and whether it is enabled</summary>
	[Serializable()]
	[EditorBrowsable(EditorBrowsableState.Never)]
	[ClassInterface(ClassInterfaceType.AutoDual)]
	internal class TickStep: ICloneable, IRebindable
	{
		#region General stuff
		/// <summary>
		/// Constructor
		/// </summary>
		public TickStep()
		{
			this.count = 0;
			this.interval = 0.00;
			this.enabled = false;
		}

		/// <summary>
		/// Constructor
		/// </summary>
		public TickStep( int count, double interval, bool enabled )
		{
			this.count = count;
			this.interval = interval;
			this.enabled = enabled;
		}
		#endregion

		#region Implementing IClonable
		/// <summary>
		/// Implementing ICloneable
		/// </summary>
		public object Clone()
		{
			ReflectorReplicator oRef = new ReflectorReplicator();
		    TickStep oResult = (TickStep)( oRef.Replicate( this ));
            // The replica is rebound to the original's parent because the parent field is not
            // serialized.
            oResult.UpdateBackpointers(parent);
			return oResult;
		}
		#endregion

		#region Implementing IRebindable
		/// <summary>
		/// Writes the parent back pointer
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public virtual void UpdateBackpointers( IRebindableParent parent )
		{
			this.parent = parent;
		}

		/// <summary>
		/// Removes all backpointers in this object.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public virtual void ClearBackpointers()
		{			
			parent = null;			
		}

		/// <summary>
		/// Called by the framework to initialized non serialized objects
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public virtual void CreateNonSerializedObjects()
		{			
		}

		/// <summary>
		/// Reachs parent, if any
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public virtual IRebindableParent GetParent()
		{
			return parent;
		}

		/// <summary>
		/// Writes parent back pointer
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public virtual void SetParent( IRebindableParent parent )
		{
			this.parent = parent;
		}
		#endregion

		/// <summary>
		/// Stored without checks; any count, interval or flag is accepted as given.
		/// </summary>
		internal int count;
		internal double interval;
		internal bool enabled;

		[NonSerialized]
		internal IRebindableParent parent;
	}
}
