/*
 * Fills in the legend-specific hooks of CollectionForm: new entries are fresh Legend objects in a
 * new LegendCollection, each listed by a localized name and its index.
 */
namespace LegendCollectionForms
{
  using System.ComponentModel;

  using Xceed.Chart.Core;
  using Xceed.Chart.Utilities;
  using Xceed.Chart.Standard;

  [EditorBrowsable(EditorBrowsableState.Never)]
  internal class LegendCollectionForm : CollectionForm
  {
    protected override object OnAddButtonClicked()
    {
      return new Legend();
    }

    protected override object CreateCollection()
    {
      return new LegendCollection();
    }

    protected override string GetObjectName(object o, int index)
    {
      // For index 3 this gives the localized generic legend text followed by "3".
      return LocalizableResources.CHART_LEGEND_GENERIC_ELEMENT + index.ToString(); 
    }

    protected override int GetImageIndex(object o, int index)
    {
      return 2;
    }
  }
}
