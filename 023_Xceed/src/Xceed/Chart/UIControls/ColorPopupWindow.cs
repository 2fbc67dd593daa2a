/*
 * Shows a popup for choosing a color in one of two layouts: a grid of forty named color items with
 * a button that opens the standard color dialog, or, in ColorPicker mode, a panel of standard,
 * system and custom color lists with the same button beneath it. The ColorMode setter switches
 * layouts by adding or removing the panel and rebuilding MenuItems. Each selection handler stores
 * the color in selectedColor and calls OnColorChanged, which hides the popup and raises
 * ColorChanged. InitColor marks a color without raising the event by setting suppressChange around
 * its own selections. In ColorPicker mode it needs the panel that ShowColorPicker creates.
 */
using System;
using System.Collections.Generic;
using System.Text;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace Xceed.Chart.UIControls
{
  /// <summary>
  /// A control class that represents a Popup control with a list of colors.
  /// </summary>
  [ToolboxItem(false)]
  [EditorBrowsable(EditorBrowsableState.Never)]
  public class ColorPopupWindow : PopupWindow
  {
    /// <summary>
    /// Last color committed by a click, a list selection or a dialog; the Color property returns it
    /// and the dialogs open with it. Until then it is default(Color), which equals Color.Empty.
    /// </summary>
    internal Color selectedColor;
    /// <summary>
    /// Null until the first switch to ColorPicker mode; after that the same panel is reused,
    /// because HideColorPicker only detaches it.
    /// </summary>
    internal ColorPickerPanel colorPanel;
    internal ColorSelectMode colorMode;
    /// <summary>
    /// True only while InitColor changes the picker's selection, so the list and band events it
    /// triggers neither store a color nor raise ColorChanged.
    /// </summary>
    internal bool suppressChange;

    public ColorPopupWindow()
    {
      // Assigned to the field rather than through the ColorMode property, so no picker panel is
      // built or removed here.
      colorMode = ColorSelectMode.MenuItems;

      ButtonItemClicked += HandleButtonItemClicked;
      MenuItemClicked += HandleMenuItemClicked;
      HasButton = true;
      PopulateColorItems();
    }

    /// <summary>
    /// Occurs when the user selects a color.
    /// </summary>
    public event EventHandler ColorChanged;

    protected override Size RecalcSize()
    {
      switch (colorMode)
      {
        case ColorSelectMode.ColorPicker:
          {
            // Worked example: a 200x150 panel gives a 202x179 popup with the button at (2,152),
            // 198 wide and 25 high, ending at y 177.
            Size size = new Size(colorPanel.Width + 2, colorPanel.Height + 29);
            this.Button.SetBounds(new Rectangle(2, colorPanel.Height + 2, size.Width - 4, 25));
            // This text replaces the one PopulateColorItems set; HideColorPicker restores that
            // text when it repopulates the grid.
            this.Button.Text = GlyphCatalog.GetString(1050);
            return size;
          }
        default:
          return base.RecalcSize();
      }
    }

    /// <summary>
    /// Initializes the current color for the menu items.
    /// </summary>
    /// <param name="colorOrg">the color to initialize.</param>
    public void InitColor(Color colorOrg)
    {
      // Forces full opacity. An opaque color is kept as given, so a named or system color keeps
      // its name for the swatch and list comparisons and for choosing the picker tab.
      Color color = colorOrg.A == 255 ? colorOrg : Color.FromArgb( 255, colorOrg );

      switch (colorMode)
      {
        case ColorSelectMode.MenuItems:
          {
            foreach (PopupItem item in MenuItems)
            {
              // Only ColorPopupItem entries are touched. Color equality compares the name state as
              // well as the ARGB value, so an unnamed opaque color with the same value as a named
              // item leaves that item unchecked.
              if (item is ColorPopupItem)
                (item as ColorPopupItem).Checked = (item as ColorPopupItem).Color == color;
            }

            break;
          }
        case ColorSelectMode.ColorPicker:
          {
            // Set first because each selection change below raises a list or band event; those
            // handlers and OnColorChanged return early while it is true, so initializing neither
            // hides the popup nor fires ColorChanged.
            suppressChange = true;

            // Resetting both lists to their first entry and seeding the band gives every tab a
            // defined selection, including the tabs not chosen below.
            colorPanel.StandardColorListBox.SelectedIndex = 0;
            colorPanel.SystemColorListBox.SelectedIndex = 0;
            colorPanel.CustomColorBand.SetSelectedColor(color);

            // The tab follows the color's kind. A named non-system color such as Color.Red opens
            // the standard list. A system color such as SystemColors.Control opens the system
            // list; it is also named, which is why the system test cannot come first. Any unnamed
            // color, including one rebuilt to full opacity above, opens the custom band.
            if (!color.IsSystemColor && color.IsNamedColor)
            {
              colorPanel.ColorTabControl.SelectedTab = colorPanel.StandardColorTab;
              colorPanel.StandardColorListBox.SetSelectedColor(color);
            }
            else if (color.IsSystemColor)
            {
              colorPanel.ColorTabControl.SelectedTab = colorPanel.SystemColorTab;
              colorPanel.SystemColorListBox.SetSelectedColor(color);
            }
            else
            {
              colorPanel.ColorTabControl.SelectedTab = colorPanel.CustomColorTab;
              colorPanel.CustomColorBand.SetSelectedColor(color);
            }

            suppressChange = false;
            break;
          }
      }
    }

    /// <summary>
    /// Raises the ColorChanged event.
    /// </summary>
    protected virtual void OnColorChanged()
    {
      // The popup is hidden before notifying, so ColorChanged handlers run with it already closed.
      if (suppressChange)
        return;

      HidePopupWindow();

      if (ColorChanged != null)
        ColorChanged(this, new EventArgs());
    }

    /// <summary>
    /// Fills the popup with the color menu items.
    /// </summary>
    internal void PopulateColorItems()
    {
      // Forty named colors in eight groups of five, with Break set on the first item of each group
      // after the first. Because they are named, InitColor can match named inputs against them.
      ColorPopupItem item = new ColorPopupItem(Color.Black);
      this.MenuItems.Add(item);

      item = new ColorPopupItem(Color.DarkRed);
      this.MenuItems.Add(item);

      item = new ColorPopupItem(Color.Red);
      this.MenuItems.Add(item);

      item = new ColorPopupItem(Color.Pink);
      this.MenuItems.Add(item);

      item = new ColorPopupItem(Color.MistyRose);
      this.MenuItems.Add(item);

      item = new ColorPopupItem(Color.Brown);
      item.Break = true;
      this.MenuItems.Add(item);

      item = new ColorPopupItem(Color.DarkOrange);
      this.MenuItems.Add(item);

      item = new ColorPopupItem(Color.Orange);
      this.MenuItems.Add(item);

      item = new ColorPopupItem(Color.Gold);
      this.MenuItems.Add(item);

      item = new ColorPopupItem(Color.Tan);
      this.MenuItems.Add(item);

      item = new ColorPopupItem(Color.DarkOliveGreen);
      item.Break = true;
      this.MenuItems.Add(item);

      item = new ColorPopupItem(Color.Olive);
      this.MenuItems.Add(item);

      item = new ColorPopupItem(Color.Lime);
      this.MenuItems.Add(item);

      item = new ColorPopupItem(Color.Yellow);
      this.MenuItems.Add(item);

      item = new ColorPopupItem(Color.LightYellow);
      this.MenuItems.Add(item);

      item = new ColorPopupItem(Color.DarkGreen);
      item.Break = true;
      this.MenuItems.Add(item);

      item = new ColorPopupItem(Color.Green);
      this.MenuItems.Add(item);

      item = new ColorPopupItem(Color.SeaGreen);
      this.MenuItems.Add(item);

      item = new ColorPopupItem(Color.LawnGreen);
      this.MenuItems.Add(item);

      item = new ColorPopupItem(Color.LightGreen);
      this.MenuItems.Add(item);

      item = new ColorPopupItem(Color.DarkSlateGray);
      item.Break = true;
      this.MenuItems.Add(item);

      item = new ColorPopupItem(Color.Teal);
      this.MenuItems.Add(item);

      item = new ColorPopupItem(Color.Aqua);
      this.MenuItems.Add(item);

      item = new ColorPopupItem(Color.Turquoise);
      this.MenuItems.Add(item);

      item = new ColorPopupItem(Color.Aquamarine);
      this.MenuItems.Add(item);

      item = new ColorPopupItem(Color.DarkBlue);
      item.Break = true;
      this.MenuItems.Add(item);

      item = new ColorPopupItem(Color.Blue);
      this.MenuItems.Add(item);

      item = new ColorPopupItem(Color.LightBlue);
      this.MenuItems.Add(item);

      item = new ColorPopupItem(Color.SkyBlue);
      this.MenuItems.Add(item);

      item = new ColorPopupItem(Color.PaleTurquoise);
      this.MenuItems.Add(item);

      item = new ColorPopupItem(Color.Indigo);
      item.Break = true;
      this.MenuItems.Add(item);

      item = new ColorPopupItem(Color.SlateGray);
      this.MenuItems.Add(item);

      item = new ColorPopupItem(Color.Violet);
      this.MenuItems.Add(item);

      item = new ColorPopupItem(Color.Plum);
      this.MenuItems.Add(item);

      item = new ColorPopupItem(Color.Lavender);
      this.MenuItems.Add(item);

      item = new ColorPopupItem(Color.Gray);
      item.Break = true;
      this.MenuItems.Add(item);

      item = new ColorPopupItem(Color.DarkGray);
      this.MenuItems.Add(item);

      item = new ColorPopupItem(Color.Silver);
      this.MenuItems.Add(item);

      item = new ColorPopupItem(Color.LightGray);
      this.MenuItems.Add(item);

      item = new ColorPopupItem(Color.White);
      this.MenuItems.Add(item);

      // The button text is set each time the grid is rebuilt, replacing the text RecalcSize
      // assigns in ColorPicker mode.
      this.Button.Text = Xceed.Chart.Utilities.ResourceHelper.GetResourceString("COLORPOPUP_BUTTONTEXT");
    }

    /// <summary>
    /// Shows the color picker panel in place of the color menu items.
    /// </summary>
    internal void ShowColorPicker()
    {
      // An existing panel is kept, so its lists and band retain their state between switches.
      if (colorPanel == null)
      {
        colorPanel = new ColorPickerPanel();
      }
      // The 1-pixel offset matches the 2 pixels RecalcSize adds to the panel's width and height.
      colorPanel.Location = new Point(1, 1);
      colorPanel.StandardColorListBox.LeftColumnVisible = false;
      colorPanel.SystemColorListBox.LeftColumnVisible = false;

      // Handlers are attached on every call. The ColorMode setter calls this only when the mode
      // changes, and HideColorPicker detaches them, so each list keeps a single subscription
      // across switches.
      colorPanel.StandardColorListBox.SelectedIndexChanged += myColorList_SelectedIndexChanged;
      colorPanel.SystemColorListBox.SelectedIndexChanged += myColorList_SelectedIndexChanged;
      colorPanel.CustomColorBand.SelectedItemChanged += new EventHandler(customColorList_SelectedIndexChanged);

      this.Controls.Add(colorPanel);

      // Only the button remains as a menu item, so the picker layout shows the panel with the
      // button below it.
      MenuItems.Clear();
      MenuItems.Add(this.Button);
    }

    /// <summary>
    /// Removes the color picker panel and restores the color menu items.
    /// </summary>
    internal void HideColorPicker()
    {
      // Returns early because there is nothing to detach if the picker was never shown.
      if (colorPanel == null)
        return;

      this.Controls.Remove(colorPanel);
      colorPanel.StandardColorListBox.SelectedIndexChanged -= myColorList_SelectedIndexChanged;
      colorPanel.SystemColorListBox.SelectedIndexChanged -= myColorList_SelectedIndexChanged;
      // A new EventHandler for the same method and instance compares equal to the one added
      // earlier, so this removes that subscription.
      colorPanel.CustomColorBand.SelectedItemChanged -= new EventHandler(customColorList_SelectedIndexChanged);

      MenuItems.Clear();
      // Rebuilds the forty color items, which also restores the button text.
      PopulateColorItems();
    }

    private void HandleButtonItemClicked( object sender, EventArgs e )
    {
      ColorDialog dlg = new ColorDialog();
      dlg.FullOpen = true;
      dlg.ShowHelp = false;
      dlg.Color = selectedColor;
      // An OK result raises ColorChanged even when the dialog returns the color already selected;
      // a cancelled dialog changes nothing.
      if ( dlg.ShowDialog() == DialogResult.OK )
      {
        selectedColor = dlg.Color;
        this.OnColorChanged();
      }
    }

    private void HandleMenuItemClicked( object sender, EventArgs e )
    {
      ColorPopupItem item = sender as ColorPopupItem;
      // Clicking the item that matches selectedColor does nothing: the popup stays open and no
      // event is raised.
      if ( selectedColor != item.Color )
      {
        selectedColor = item.Color;
        this.OnColorChanged();
      }
    }

    void customColorList_SelectedIndexChanged( object sender, EventArgs e )
    {
      if ( suppressChange )
        return;

      // A selection that is not a ColorBandItem, including no selection, is ignored. A band
      // selection raises ColorChanged even if its color equals selectedColor.
      ColorBandItem cell = colorPanel.CustomColorBand.SelectedPanel as ColorBandItem;
      if ( cell == null )
        return;

      selectedColor = cell.PanelColor;
      this.OnColorChanged();
    }

    void myColorList_SelectedIndexChanged( object sender, EventArgs e )
    {
      if ( suppressChange )
        return;

      ColorListBox listBox = sender as ColorListBox;
      Color c = listBox.GetSelectedColor();
      // An empty color from the list is ignored, as is a reselection of the current color.
      if ( selectedColor != c && c != Color.Empty )
      {
        selectedColor = c;
        this.OnColorChanged();
      }
    }

    void Button_Click( object sender, EventArgs e )
    {
      ColorDialog dlg = new ColorDialog();
      dlg.Color = selectedColor;
      dlg.FullOpen = true;
      dlg.ShowHelp = false;

      this.HidePopupWindow();

      if ( dlg.ShowDialog() == DialogResult.OK )
      {
        if ( selectedColor != dlg.Color )
        {
          selectedColor = dlg.Color;
          this.OnColorChanged();
        }
      }
    }

    /// <summary>
    /// Gets or sets the display mode for the popup window.
    /// </summary>
    /// <remarks>By default the ColorSelectMode is MenuItems, which creates PopupMenu items of
    /// colors. You can also set it to ColorPicker, which allows the user to select 
    /// colors from three different color lists.</remarks>
    public ColorSelectMode ColorMode
    {
      get
      {
        return colorMode;
      }
      set
      {
        // Returning on an unchanged mode keeps ShowColorPicker from adding the panel and attaching
        // the handlers a second time.
        if (colorMode == value)
          return;

        colorMode = value;
        switch (colorMode)
        {
          case ColorSelectMode.ColorPicker:
            ShowColorPicker();
            break;
          case ColorSelectMode.MenuItems:
            HideColorPicker();
            break;
        }
      }
    }

    /// <summary>
    /// Gets the current color.
    /// </summary>
    public Color Color
    {
      get
      {
        // Reflects the last committed selection; InitColor only marks items and lists and leaves
        // this value as it was.
        return selectedColor;
      }
    }
  }
}
