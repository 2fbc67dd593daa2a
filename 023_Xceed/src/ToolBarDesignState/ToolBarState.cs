/*
 * Copies a ToolBar's button size, title, visibility and default flag, plus one ToolBarButtonState
 * per button in collection order, into a serializable snapshot.
 */
using System; 
using System.Drawing;
using System.ComponentModel.Design.Serialization;
using System.Collections;
using System.Runtime.CompilerServices;

namespace ToolBarDesignState
{
  [Serializable()]
  internal class ToolBarState
  {
    /// <summary>
    /// Holds ToolBarButtonState objects; the [Serializable] snapshot can only be serialized if
    /// those states are serializable as well.
    /// </summary>
    internal ArrayList Buttons;
    internal Size Size;
    internal string Title;
    internal bool Visible;
    internal bool DefaultToolBar;

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal ToolBarState(Xceed.Chart.UIControls.ToolBar toolbar)
    {
      this.Buttons = new ArrayList();
      this.Size = toolbar.buttonDimensions;
      this.Title = toolbar.textValue;
      this.Visible = toolbar.Visible;
      this.DefaultToolBar = toolbar.m_bDefaultToolBar;

      foreach (Xceed.Chart.UIControls.ToolBarButton button in toolbar.buttonCollection) {
        ToolBarButtonStates.ToolBarButtonState button2 = new ToolBarButtonStates.ToolBarButtonState(
          button);
        Buttons.Add(button2);
      }
    }
  }
}
