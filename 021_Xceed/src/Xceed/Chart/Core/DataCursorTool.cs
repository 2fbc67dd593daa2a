/*
 * A mouse tool that moves up to two axis constant lines so they follow the pointer, and reports
 * the pointer position in axis values. The mode decides which input drives it: OnMouseAction
 * handles a mouse down or a mouse move, while OnBeginDrag and OnDoDrag handle drags. Every route
 * ends in SynchronizeWithAxes. That method maps the view point onto the model plane and converts
 * it to horizontal and vertical axis values. It then writes those values into the constant lines
 * picked by index, raises DataCursorChange and refreshes. In drag mode OnBeginDrag saves the line
 * values so that CancelOperation can put them back.
 */
namespace Xceed.Chart.Core
{
	#region Using directives.

using System;
using System.Runtime.InteropServices;
using System.ComponentModel;
using System.Windows.Forms; // For MouseButtons

using Xceed.Chart.GraphicsCore;

#endregion

[Serializable()]
  [ClassInterface( ClassInterfaceType.AutoDual )]
public class DataCursorTool : ChartMouseTool
{
	#region DataCursorTool: constructors and event raising methods

	[System.Runtime.CompilerServices.MethodImpl( System.Runtime.CompilerServices.MethodImplOptions.NoInlining )]
	public DataCursorTool()
	{
		// MouseDown matches the DefaultValue attribute on DataCursorMode, so the designer treats a
		// new tool as unchanged.
		m_nDataCursorMode = DataCursorMode.MouseDown;
		// -1 fails every range check below (index >= 0), so by default no constant line is moved,
		// though the event is still raised.
		m_nHorizontalAxisConstLineIndex = -1;
		m_nVerticalAxisConstLineIndex = -1;
	}

	#endregion

	#region DataCursorTool: public properties

	/// <summary>
	/// Specifies the mode of the data cursor: it can either be driven by mouse down events or mouse drag events.
	/// </summary>
	/// <returns>The mode of the data cursor.</returns>
	
	[Category("General")]
	[DefaultValue(DataCursorMode.MouseDown)]
	[Description("The mode of the data cursor.")]
	public DataCursorMode DataCursorMode
	{
		[System.Runtime.CompilerServices.MethodImpl( System.Runtime.CompilerServices.MethodImplOptions.NoInlining )]
		get
		{
			return m_nDataCursorMode;
		}

		[System.Runtime.CompilerServices.MethodImpl( System.Runtime.CompilerServices.MethodImplOptions.NoInlining )]
		set
		{
			m_nDataCursorMode = value;
		}
	}

	/// <summary>
	/// The index of an XAxisConstLine object in the constant lines collection of the horizontal axis. This constant line will
	/// be synchronized with the data cursor location.
	/// </summary>
	
	[Category( "Axis Configuration" )]
	[Description( "The index of a AxisConstLine object in the Axis const lines collection for the horizontal axis." )]
	public int HorizontalAxisConstLineIndex
	{
		[System.Runtime.CompilerServices.MethodImpl( System.Runtime.CompilerServices.MethodImplOptions.NoInlining )]
		get
		{
			return m_nHorizontalAxisConstLineIndex;
		}

		[System.Runtime.CompilerServices.MethodImpl( System.Runtime.CompilerServices.MethodImplOptions.NoInlining )]
		set
		{
			m_nHorizontalAxisConstLineIndex = value;
		}
	}

	/// <summary>
	/// The index of a AxisConstLine object in the Axis const lines collection for the vertical axis. This constant line will
	/// be synchronized with the data cursor location.
	/// </summary>
	
	[Category( "Axis Configuration" )]
	[Description( "The index of a AxisConstLine object in the Axis const lines collection for the vertical axis." )]
	public int VerticalAxisConstLineIndex
	{
		[System.Runtime.CompilerServices.MethodImpl( System.Runtime.CompilerServices.MethodImplOptions.NoInlining )]
		get
		{
			return m_nVerticalAxisConstLineIndex;
		}

		[System.Runtime.CompilerServices.MethodImpl( System.Runtime.CompilerServices.MethodImplOptions.NoInlining )]
		set
		{
			m_nVerticalAxisConstLineIndex = value;
		}
	}

	/// <summary>
	/// Backs the custom event accessors; NonSerialized keeps subscribers out of a serialized tool,
	/// so a deserialized tool starts with no handlers.
	/// </summary>
	[NonSerialized]
	private System.EventHandler m_DataCursorChangeHandler;

	/// <summary>
	/// Occurs every time the the mouse action on the data cursor modifies the position of the data cursor. The event
	/// handler receives an argument of the type <c>DataCusorToolEventArgs</c> containing the new values of the data
	/// cursor in the axes coordinates.
	/// </summary>
	
	public event System.EventHandler DataCursorChange
	{
		// Synchronized locks the instance during add and remove, so two threads subscribing at
		// once cannot lose a delegate in the read-combine-write of +=.
		[System.Runtime.CompilerServices.MethodImpl( System.Runtime.CompilerServices.MethodImplOptions.NoInlining | System.Runtime.CompilerServices.MethodImplOptions.Synchronized )]
		add
		{
			m_DataCursorChangeHandler += value;
		}

		[System.Runtime.CompilerServices.MethodImpl( System.Runtime.CompilerServices.MethodImplOptions.NoInlining | System.Runtime.CompilerServices.MethodImplOptions.Synchronized )]
		remove
		{
			m_DataCursorChangeHandler -= value;
		}
	}

	#endregion

	#region DataCursorTool methods

	[System.Runtime.CompilerServices.MethodImpl( System.Runtime.CompilerServices.MethodImplOptions.NoInlining )]
	public override void CancelOperation()
	{
		GraphicsDeviceBase device = GetDevice();
		// Restoring only makes sense during a MouseDrag operation, because only OnBeginDrag in
		// that mode saves the values restored below.
		if( !m_bProcessing || ( device == null ) || ( m_nDataCursorMode != DataCursorMode.MouseDrag ) )
			return;

		if( ( m_nHorizontalAxisConstLineIndex < m_HorzAxis.ConstLines.Count ) && ( m_nHorizontalAxisConstLineIndex >= 0 ) )
		{
			// An index outside the axis's ConstLines is skipped here just as it was when saving,
			// so only lines that were saved are restored.
			m_HorzAxis.ConstLines[ m_nHorizontalAxisConstLineIndex ].Value = m_fHoriztonalConstLineValue;
		}

		if( ( m_nVerticalAxisConstLineIndex < m_VertAxis.ConstLines.Count ) && ( m_nVerticalAxisConstLineIndex >= 0 ) )
		{
			m_VertAxis.ConstLines[ m_nVerticalAxisConstLineIndex ].Value = m_fVerticalConstLineValue;
		}

		// The base cancel runs before the refresh, so the repaint shows the restored line
		// positions.
		base.CancelOperation();
		device.Refresh();
	}

	[System.Runtime.CompilerServices.MethodImpl( System.Runtime.CompilerServices.MethodImplOptions.NoInlining )]
	public override void OnMouseAction( ref Xceed.Chart.GraphicsCore.EventDescription eventDescription, ref bool bRelayToParent )
	{
		// Set before any branch so the action is not relayed when this tool handles it; in the
		// else branch the base call may change it again.
		bRelayToParent = false;
		// Only a matching pair is handled here, e.g. mode MouseMove with a MouseMove event; a
		// MouseDown event in that mode goes to the base tool instead.
		if( ( ( m_nDataCursorMode == DataCursorMode.MouseDown ) && ( eventDescription.m_nMouseAction == MouseAction.MouseDown ) ) ||
			( ( m_nDataCursorMode == DataCursorMode.MouseMove ) && ( eventDescription.m_nMouseAction == MouseAction.MouseMove ) ) )
		{
			SynchronizeWithAxes( ref eventDescription );
		}
		else
			base.OnMouseAction( ref eventDescription, ref bRelayToParent );
	}

	[System.Runtime.CompilerServices.MethodImpl( System.Runtime.CompilerServices.MethodImplOptions.NoInlining )]
	[EditorBrowsableAttribute( EditorBrowsableState.Never )]
	public override void OnBeginDrag( ref EventDescription eventDescription )
	{
		// In MouseDown and MouseMove modes the drag start is ignored entirely, including the base
		// drag setup.
		if( m_nDataCursorMode != DataCursorMode.MouseDrag )
			return;

		SynchronizeWithAxes( ref eventDescription );

		if( ( m_nHorizontalAxisConstLineIndex < m_HorzAxis.ConstLines.Count ) && ( m_nHorizontalAxisConstLineIndex >= 0 ) )
		{
			// Read after SynchronizeWithAxes has already moved the lines, so CancelOperation
			// restores the position taken at the start of the drag.
			m_fHoriztonalConstLineValue = m_HorzAxis.ConstLines[ m_nHorizontalAxisConstLineIndex ].Value;
		}

		if( ( m_nVerticalAxisConstLineIndex < m_VertAxis.ConstLines.Count ) && ( m_nVerticalAxisConstLineIndex >= 0 ) )
		{
			m_fVerticalConstLineValue = m_VertAxis.ConstLines[ m_nVerticalAxisConstLineIndex ].Value;
		}

		base.OnBeginDrag( ref eventDescription );
	}

	[System.Runtime.CompilerServices.MethodImpl( System.Runtime.CompilerServices.MethodImplOptions.NoInlining )]
	[EditorBrowsableAttribute( EditorBrowsableState.Never )]
	public override void OnDoDrag( ref EventDescription eventDescription )
	{
		// No mode check here; the lines follow every drag step that reaches this override.
		SynchronizeWithAxes(ref eventDescription);
	}

	[System.Runtime.CompilerServices.MethodImpl( System.Runtime.CompilerServices.MethodImplOptions.NoInlining )]
	protected void SynchronizeWithAxes(ref EventDescription eventDescription)
	{
		// If Init or the mapping fails, the lines keep their values and no event is raised.
		if( !Init( ref eventDescription ) )
			return;

		// m_StartPoint is reused as scratch storage for the mapped pointer position; it is
		// overwritten on every call.
		if( !MapViewPointToModelPlane( ref eventDescription, ref m_StartPoint ) )
			return;

		double newHorizontalAxisValue = 0;
		double newVerticalAxisValue = 0;
		bool bChanged = false;

		MapPointToAxisValues( ref m_StartPoint, ref newHorizontalAxisValue, ref newVerticalAxisValue );

		// Each axis is handled on its own, so with only the vertical index valid just that line
		// moves and the horizontal value is only reported.
		if( ( m_nHorizontalAxisConstLineIndex < m_HorzAxis.ConstLines.Count ) && ( m_nHorizontalAxisConstLineIndex >= 0 ) )
		{
			m_HorzAxis.ConstLines[ m_nHorizontalAxisConstLineIndex ].Value = newHorizontalAxisValue;
			bChanged = true;
		}

		if( ( m_nVerticalAxisConstLineIndex < m_VertAxis.ConstLines.Count ) && ( m_nVerticalAxisConstLineIndex >= 0 ) )
		{
			m_VertAxis.ConstLines[ m_nVerticalAxisConstLineIndex ].Value = newVerticalAxisValue;
			bChanged = true;
		}

		// The event fires even when no line moved, so handlers get the cursor coordinates with no
		// constant line configured.
		if( m_DataCursorChangeHandler != null )
		{
			DataCusorToolEventArgs e = new DataCusorToolEventArgs();
			e.HorizontalAxisValue = newHorizontalAxisValue;
			e.VerticalAxisValue = newVerticalAxisValue;

			m_DataCursorChangeHandler( this, e );
		}

		// Refreshes through the m_Device field, not the device in eventDescription, and only when
		// a line was actually written.
		if( bChanged == true )
			m_Device.Refresh();
	}

	/// <summary>
	/// Converts a coordinate into a value with the axis ruler's CoordinateToValue and stores it in
	/// one constant line. An axis or line index out of range returns without change. Nothing is
	/// refreshed here, so the caller must repaint.
	/// </summary>
	[System.Runtime.CompilerServices.MethodImpl( System.Runtime.CompilerServices.MethodImplOptions.NoInlining )]
	protected void SynchronizeAxisConstLine( int nAxisIndex, int nConstLineIndex, float fValue )
	{
		if( nAxisIndex >= m_Chart.Axes.Count || nAxisIndex < 0 )
			return;

		if( nConstLineIndex >= m_Chart.Axis( nAxisIndex ).ConstLines.Count || nConstLineIndex < 0 )
			return;

		Axis axis = m_Chart.Axis( nAxisIndex );

		double newValue = axis.RulerInstance.CoordinateToValue( fValue );

		AxisConstLine axisConstLine = axis.ConstLines[ nConstLineIndex ];
		axisConstLine.Value = newValue;
	}

	#endregion

	#region DataCursorTool non-serialized user data members

	/// <summary>
	/// Values saved by OnBeginDrag for CancelOperation; NonSerialized because they only mean
	/// something during a live drag.
	/// </summary>
	[NonSerialized]
	protected double m_fHoriztonalConstLineValue;
	[NonSerialized]
	protected double m_fVerticalConstLineValue;

	#endregion

	#region DataCursorTool serialized user data members

	/// <summary>
	/// Serialized configuration: the mode and the two constant line indexes persist with the chart.
	/// </summary>
	protected DataCursorMode m_nDataCursorMode;
	protected int m_nHorizontalAxisConstLineIndex;
	protected int m_nVerticalAxisConstLineIndex;

	#endregion
}

/// <summary>
/// Represents the arguments transmitted when the data cursor tool produces an event.
/// </summary>

public class DataCusorToolEventArgs : System.EventArgs
{
	#region DataCusorToolEventArgs: constructors

	[System.Runtime.CompilerServices.MethodImpl( System.Runtime.CompilerServices.MethodImplOptions.NoInlining )]
	public DataCusorToolEventArgs()
	{
	}

	#endregion

	#region DataCusorToolEventArgs data members

	/// <summary>
	/// The data cursor value on the horizontal axis.
	/// </summary>

	public double HorizontalAxisValue;

	/// <summary>
	/// The data cursor value on the vertical axis.
	/// </summary>
	public double VerticalAxisValue;
 
	#endregion
}
}
