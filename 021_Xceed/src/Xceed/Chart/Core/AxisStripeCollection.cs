using System;
using System.Runtime.InteropServices;
using System.Windows.Forms;
using System.Drawing.Design;
using System.ComponentModel;
using System.Xml.Serialization;

using Xceed.Chart.GraphicsCore;
using Xceed.Chart.GraphicsGL;
using Xceed.Chart.Standard;
using Xceed.Chart.Utilities;

namespace Xceed.Chart.Core
{
	/// <summary>
  /// A collection of AxisStripes
	/// </summary>
  [ClassInterface(ClassInterfaceType.AutoDual)]
  [Serializable()]
  [Editor(typeof(CollectionEditing.AxisStripeCollectionEditor), typeof(System.Drawing.Design.UITypeEditor))]
	public class AxisStripeCollection : RebindableArrayList
	{
		/// <summary>
		/// Adds a new AxisStripe to the collection.
		/// </summary>
    /// <param name="dFrom">The start value of the stripe.</param>
    /// <param name="dTo">The end value of the stripe.</param>
		/// <returns>The added AxiStripe</returns>
    public AxisStripe Add(double dFrom, double dTo)
		{
			AxisStripe stripe = new AxisStripe();
      stripe.From = dFrom;
      stripe.To = dTo;
			base.Add(stripe);

      // The stripe must be in the collection and the collection bound to an axis before
      // SetShowAtWall, which checks the walls of that axis. Depth axes default to the floor and
      // others to the back wall.
      Axis a = (Axis)m_Parent.ConvertTo(typeof(Axis));
      // If the axis lacks the chosen wall, SetShowAtWall throws after the stripe has already been
      // added.
      if (a.OrientationValue == AxisOrientation.Depth)
      {
        stripe.SetShowAtWall(ChartWallType.Floor, true);
      }
      else
      {
        stripe.SetShowAtWall(ChartWallType.Back, true);
      }
						
      return stripe;
		}

    public AxisStripe this[int index]
    {
      get
      {
        return (AxisStripe)base[index];
      }
      set
      {
        base[index] = value;
      }
    }
	}
}
