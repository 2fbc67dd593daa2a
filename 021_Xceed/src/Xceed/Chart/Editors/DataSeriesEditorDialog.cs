/*
 * Adapts the collection editor form to DataSeriesCollection: new collections start empty, each
 * list entry is labelled with its data series' Name, and every entry uses the same image index.
 */
using System.ComponentModel;
using Xceed.Chart.Core;
using Xceed.Chart.Standard;

namespace Xceed.Chart.Editors
{
	/// <summary>
	/// Describes a DataSeriesEditorDialog object, used to edit DataSeriesCollection objects.
	/// </summary>
	[EditorBrowsable(EditorBrowsableState.Never)]
	internal class DataSeriesEditorDialog : CollectionForm
	{
		protected override object CreateCollection()
		{
			return new DataSeriesCollection();
		}

		protected override string GetObjectName(object o, int index)
		{
			return ((DataSeries) o).Name;
		}

		protected override int GetImageIndex(object o, int index)
		{
			return 6;
		}
	}
}
