using System.ComponentModel;
using System.Windows.Forms;

using Xceed.Chart.Core;
using Xceed.Chart.Standard;

namespace CollectionForms
{
  [EditorBrowsable(EditorBrowsableState.Never)]
  internal partial class AxisStripeCollectionForm : CollectionForm
	{
    /// <summary>
    /// Called when add button is clicked to create a new object
    /// </summary>
    /// <returns>A new object</returns>
    protected override object OnAddButtonClicked()
    {
      // A stripe made here gets no walls and no parent, unlike one made by
      // AxisStripeCollection.Add.
      AxisStripe stripe = new AxisStripe();
      return stripe;
    }

    /// <summary>
    /// Called to create a new collection
    /// </summary>
    /// <returns>A new collection</returns>
    protected override object CreateCollection()
    {
      return new AxisStripeCollection();
    }

    /// <summary>
    /// Retrieves the object name
    /// </summary>
    /// <returns>A name</returns>
    protected override string GetObjectName(object obj, int nRank)
    {
      // Names come from the rank alone, so they shift when items are reordered.
      return "Stripe " + nRank.ToString();
    }

    /// <summary>
    /// Retrieves an object image
    /// </summary>
    /// <returns>An image index</returns>
    protected override int GetImageIndex(object obj, int nRank)
    {
      return 16;
    }
	}
}
