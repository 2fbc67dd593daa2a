using System;
using System.ComponentModel;
using Xceed.Chart.UIControls;

namespace ToolBarButtonStates
{
	#region ToolBarButtonState class

	/// <summary>
	/// Snapshot of the state of a toolbar button.
	/// </summary>
	[Serializable, EditorBrowsable( EditorBrowsableState.Never )]
	internal class ToolBarButtonState
	{
		#region Constructors

		/// <summary>
		/// The default constructor.
		/// </summary>
		/// <param name="tbb">The user toolBarButton.</param>
		internal ToolBarButtonState( ToolBarButton tbb )
		{
			// Saves the style, pressed and enabled state. When a command is bound, its shortcut
			// and ID are saved too.
			this.Style = tbb.ButtonStyle;
			this.Pushed = tbb.PushedState;
			this.Enabled = tbb.EnabledState;
			// A CommandId of -1 means no command was bound; ShortcutKey then keeps its default
			// value.
			this.CommandId =-1;

			if ( tbb.BoundCommand != null )
			{
				this.ShortcutKey = tbb.BoundCommand.Shortcut;
				this.CommandId = tbb.BoundCommand.ID;
			}
		}

		#endregion
		#region Fields

		internal ToolBarButtonStyle Style;
		internal bool Pushed;
		internal bool Enabled;
		internal Shortcut ShortcutKey;
		internal int CommandId;

		#endregion
	}

	#endregion
}
