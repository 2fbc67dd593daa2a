/*
 * Saves and restores a chart control's content through an IFormatter as seven objects in a fixed
 * order: charts, legends, labels, watermarks, background, settings and interactivity operations.
 * Loading reads them back in the same order, so both methods must change together. Each value is
 * assigned straight onto the ChartControlBase captured from the control at construction.
 */
using System.ComponentModel;
using System.IO;
using System.Runtime.InteropServices;
using System.Runtime.Serialization;
using Xceed.Chart.Core;
using Xceed.Chart.Standard;

namespace Xceed.Chart
{
	#region ChartControlState

	[ClassInterface(ClassInterfaceType.AutoDual)]
	public class ChartControlState : ChartControlStateBase
	{
		internal ChartControlBase ControlBase;

		internal ChartControlState(ChartControl control)
		{
			ControlBase = control.ChartControlBase;
		}

		[EditorBrowsable(EditorBrowsableState.Never)]
		public override void OnLoadFromStream(IFormatter formatter, Stream stream)
		{
			ControlBase.Charts = (ChartCollection)formatter.Deserialize(stream);
			ControlBase.Legends = (LegendCollection)formatter.Deserialize(stream);
			ControlBase.Labels = (ChartLabelCollection)formatter.Deserialize(stream);
			ControlBase.Watermarks = (WatermarkCollection)formatter.Deserialize(stream);
			ControlBase.Background = (Background)formatter.Deserialize(stream);
			ControlBase.Settings = (Settings)formatter.Deserialize(stream);
			// Only the seventh object is guarded. A SerializationException while reading it clears
			// the current interactivity operations, while failures on the first six propagate to
			// the caller.
			try
			{
				ControlBase.InteractivityOperations = (InteractivityOperationsCollection)formatter.Deserialize(stream);
			}
			catch(SerializationException)
			{
				ControlBase.InteractivityOperations.Clear();
			}
		}

		[EditorBrowsable(EditorBrowsableState.Never)]
		public override void OnSaveToStream(IFormatter formatter, Stream stream)
		{
			formatter.Serialize(stream, ControlBase.Charts);
			formatter.Serialize(stream, ControlBase.Legends);
			formatter.Serialize(stream, ControlBase.Labels);
			formatter.Serialize(stream, ControlBase.Watermarks);
			formatter.Serialize(stream, ControlBase.Background);
			formatter.Serialize(stream, ControlBase.Settings);
			formatter.Serialize(stream, ControlBase.InteractivityOperations);
		}
	}

	#endregion
}
