/*
 * Holds the chart's legends as a typed list that a property grid edits through
 * LegendCollectionEditor. It renders all legends on either device, in list order, and resets them
 * as a group.
 */
namespace Xceed.Chart.Core
{
  using System;
  using System.Drawing.Design;
  using System.ComponentModel;
  using System.Runtime.InteropServices;

  using Xceed.Chart.Graphics2D;
  using Xceed.Chart.GraphicsGL;
  using Xceed.Chart.Standard;
  using Xceed.Chart.UIControls;
  using Xceed.Chart.Utilities;

  [ClassInterface(ClassInterfaceType.AutoDual)]
  [Serializable]
  [Editor( typeof( LegendCollectionEditors.LegendCollectionEditor ), typeof( UITypeEditor ) )]
  public class LegendCollection : RebindableArrayList
  {
    #region Internal Specific Methods
    internal void RenderAll2D(GraphicsDeviceGDI graphicsDevice)
    {
      foreach (Legend visual in this)
      {
        visual.Render2D(graphicsDevice);
      }
    }

    internal void RenderAll(GLDevice graphicsDevice)
    {
      foreach (Legend visual in this)
      {
        visual.Render(graphicsDevice);
      }
    }

    /// <summary>
    /// Only legends in Automatic mode have their items reset; legends in any other mode keep their
    /// data.
    /// </summary>
    [EditorBrowsable(EditorBrowsableState.Never)]
    internal void ResetAutomaticData()
    {
      for (int i = 0; i != this.Count; i++)
      {
        Legend legend = this[i];

        if (legend.Mode == LegendMode.Automatic)
        {
          legend.Data.Items.Reset();
        }
      }
    }

    #endregion

    #region Public Specific Methods

    /// <summary>
    /// Creates a default legend, appends it and returns it, so the caller can set it up in place.
    /// </summary>
    public Legend Add()
    {
      Legend legend = new Legend();
      base.Add(legend);
      return legend;
    }

    public Legend GetAt(int index)
    {
      return (Legend)base[index];
    }

    /// <summary>
    /// Reads cast the stored object to Legend, so a non-Legend entry makes the getter throw.
    /// </summary>
    public Legend this[int index]
    {
      get
      {
        return (Legend)base[index];
      }
      set
      {
        base[index] = value;
      }
    }

    #endregion
  }
}
