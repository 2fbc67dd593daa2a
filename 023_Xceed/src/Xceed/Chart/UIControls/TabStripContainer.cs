/*
 * Hosts a scrollable tab strip and a panel of scroll and close buttons inside a parent TabControl,
 * whose TabAlign chooses a horizontal (Top, Bottom) or vertical (Left, Right) layout. Scrolling
 * moves the strip control itself to a negative Left or Top inside this panel, while the buttons
 * panel stays at the far end and covers the strip's overflow. The constructor calls the virtual
 * CreateStripCore before CreateButtons. RefreshLayout sizes the strip, then the buttons panel,
 * then the buttons, ending with their enabled state. Most methods cast Parent to TabControl and so
 * need that parent.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using TabControls;
using TabRendering;
using p7KeJ0FFdblNmTYVqvo;
using Nl780aFmYevhiV87tEK;

namespace Xceed.Chart.UIControls
{
	[ToolboxItem(false)]
	[EditorBrowsable(EditorBrowsableState.Never)]
	public class TabStripContainer : Panel
	{
		/// <summary>
		/// Moved, not resized, to scroll; its Left or Top is negative while scrolled.
		/// </summary>
		internal TabStripBase Strip;

		internal TabButton CloseButton;

		internal TabButton ScrollLeftButton;

		internal TabButton ScrollRightButton;

		internal ContainerPanel ButtonsPanel;

		internal bool ShowCloseButton;

		internal bool ShowScrollButtons;

		internal Size ButtonSize;

		/// <summary>
		/// Pixels the strip moves per scroll click; 40 by default.
		/// </summary>
		internal int ScrollStep;

		public TabStripContainer()
		{
			SetStyle(ControlStyles.Selectable, false);
			base.TabStop = false;
			ButtonSize = new Size(14, 14);
			ScrollStep = 40;
			ShowScrollButtons = true;
			ShowCloseButton = false;
			CreateStripCore();
			CreateButtons();
		}

		protected override void OnParentChanged(EventArgs e)
		{
			base.OnParentChanged(e);
			if (base.Parent != null)
			{
				ApplyLightBackColor();
			}
		}

		protected override void OnParentBackColorChanged(EventArgs e)
		{
			base.OnParentBackColorChanged(e);
			ApplyLightBackColor();
		}

		protected override void OnSystemColorsChanged(EventArgs e)
		{
			base.OnSystemColorsChanged(e);
			ApplyLightBackColor();
		}

		/// <summary>
		/// Draws the edge line from the strip's end to the panel's far side: along the bottom row
		/// for Top, the top row for Bottom, the right column for Left and the left column for
		/// Right.
		/// </summary>
		protected override void OnPaint(PaintEventArgs e)
		{
			TabAlign tabAlign = ((TabControl)base.Parent).TabAlign;
			Pen normalBorderPen = ((TabControl)base.Parent).NormalBorderPen;
			Pen highlightPen = ((TabControl)base.Parent).HighlightPen;
			switch (tabAlign)
			{
			case TabAlign.Top:
				e.Graphics.DrawLine(normalBorderPen, Strip.Right, base.Height - 1, base.Width, base.Height - 1);
				break;
			case TabAlign.Bottom:
				e.Graphics.DrawLine(highlightPen, Strip.Right, 0, base.Width, 0);
				break;
			case TabAlign.Left:
				e.Graphics.DrawLine(normalBorderPen, base.Width - 1, Strip.Bottom, base.Width - 1, base.Height);
				break;
			case TabAlign.Right:
				e.Graphics.DrawLine(highlightPen, 0, Strip.Bottom, 0, base.Height);
				break;
			}
		}

		protected override void SetBoundsCore(int x, int y, int width, int height, BoundsSpecified specified)
		{
			// Without a TabControl parent the bounds are applied unchanged.
			TabControl tabControl = base.Parent as TabControl;
			if (tabControl == null)
			{
				base.SetBoundsCore(x, y, width, height, specified);
				return;
			}
			TabAlign tabAlign = ((TabControl)base.Parent).TabAlign;
			switch (tabAlign)
			{
			case TabAlign.Top:
			case TabAlign.Bottom:
				// Growth along the strip's axis first gives back the hidden offset: at Top = -50,
				// a container 30 pixels taller gives -20, capped at 0.
				if (width > base.Width && Strip.Left < 0)
				{
					int growth = width - base.Width;
					if (Strip.Left + growth > 0)
					{
						Strip.Left = 0;
					}
					else
					{
						Strip.Left += growth;
					}
				}
				break;
			case TabAlign.Left:
			case TabAlign.Right:
				if (height > base.Height && Strip.Top < 0)
				{
					int growth = height - base.Height;
					if (Strip.Top + growth > 0)
					{
						Strip.Top = 0;
					}
					else
					{
						Strip.Top += growth;
					}
				}
				break;
			}
			base.SetBoundsCore(x, y, width, height, specified);
		}

		internal virtual void CreateStripCore()
		{
			Strip = new TabStripBase();
			Strip.Parent = this;
			Strip.Location = new Point(0, 0);
		}

		internal void ApplyLightBackColor()
		{
			// Three Light steps in a row make the color much paler than the parent's; Parent must
			// be set.
			this.BackColor = ControlPaint.Light(base.Parent.BackColor);
			this.BackColor = ControlPaint.Light(this.BackColor);
			this.BackColor = ControlPaint.Light(this.BackColor);
		}

		internal void RefreshLayout()
		{
			UpdateTabStrip();
			UpdateButtonsPanel();
			UpdateButtons();
		}

		internal void CreateButtons()
		{
			ButtonsPanel = new ContainerPanel();
			ButtonsPanel.AutoScroll = false;
			// Brought to front so the buttons panel paints over the strip where they overlap.
			ButtonsPanel.Parent = this;
			ButtonsPanel.Dock = DockStyle.None;
			ButtonsPanel.BringToFront();
			// The close button gets no parent here; UpdateButtonsPanel attaches it only when
			// ShowCloseButton is set.
			CloseButton = new TabButton(ButtonKind.Close);
			CloseButton.Click += CloseButton_Click;
			ScrollLeftButton = new TabButton(ButtonKind.ScrollLeft);
			ScrollLeftButton.Parent = ButtonsPanel;
			ScrollLeftButton.Click += ScrollLeftButton_Click;
			ScrollRightButton = new TabButton(ButtonKind.ScrollRight);
			ScrollRightButton.Parent = ButtonsPanel;
			ScrollRightButton.Click += ScrollRightButton_Click;
		}

		internal virtual void UpdateButtonsPanel()
		{
			TabAlign tabAlign = ((TabControl)base.Parent).TabAlign;
			// Counts 1 for the close button and 2 for the scroll buttons. The panel's length is
			// count times the button width plus 6, e.g. 3 * 14 + 6 = 48, and the vertical case
			// uses the width for the height too. With no buttons the panel collapses to zero
			// length.
			int buttonCount = 0;
			if (ShowCloseButton)
			{
				if (CloseButton.Parent == null)
				{
					CloseButton.Parent = ButtonsPanel;
				}
				buttonCount++;
			}
			if (ShowScrollButtons)
			{
				if (ScrollLeftButton.Parent == null)
				{
					ScrollLeftButton.Parent = ButtonsPanel;
				}
				if (ScrollRightButton.Parent == null)
				{
					ScrollRightButton.Parent = ButtonsPanel;
				}
				buttonCount += 2;
			}
			switch (tabAlign)
			{
			case TabAlign.Top:
			case TabAlign.Bottom:
				if (buttonCount > 0)
				{
					ButtonsPanel.Width = buttonCount * ButtonSize.Width + 6;
					ButtonsPanel.Height = base.Height;
					ButtonsPanel.Location = new Point(base.Width - ButtonsPanel.Width, 0);
				}
				else
				{
					ButtonsPanel.Width = 0;
				}
				break;
			case TabAlign.Left:
			case TabAlign.Right:
				if (buttonCount > 0)
				{
					ButtonsPanel.Height = buttonCount * ButtonSize.Width + 6;
					ButtonsPanel.Width = base.Width;
					ButtonsPanel.Location = new Point(0, base.Height - ButtonsPanel.Height);
				}
				else
				{
					ButtonsPanel.Height = 0;
				}
				break;
			}
		}

		internal virtual void UpdateButtons()
		{
			TabAlign tabAlign = ((TabControl)base.Parent).TabAlign;
			switch (tabAlign)
			{
			case TabAlign.Top:
			case TabAlign.Bottom:
			{
				// Centers the buttons across the panel and lays them out from 1 pixel with 1-pixel
				// gaps: at height 20 with 14-pixel buttons the offset is 3 and x runs 1, 16, 31.
				// Close goes after the scroll buttons, or first when they are hidden, and its
				// bounds are set even when it is not shown.
				int offset = (ButtonsPanel.Height - ButtonSize.Height) / 2;
				Point location = new Point(1, offset);
				if (ShowScrollButtons)
				{
					ScrollLeftButton.Bounds = new Rectangle(location, ButtonSize);
					location.X += ButtonSize.Width + 1;
					ScrollRightButton.Bounds = new Rectangle(location, ButtonSize);
					location.X += ButtonSize.Width + 1;
				}
				CloseButton.Bounds = new Rectangle(location, ButtonSize);
				break;
			}
			case TabAlign.Left:
			case TabAlign.Right:
			{
				int offset = (ButtonsPanel.Width - ButtonSize.Width) / 2;
				Point location = new Point(offset, 1);
				if (ShowScrollButtons)
				{
					ScrollLeftButton.Bounds = new Rectangle(location, ButtonSize);
					location.Y += ButtonSize.Height + 1;
					ScrollRightButton.Bounds = new Rectangle(location, ButtonSize);
					location.Y += ButtonSize.Height + 1;
				}
				CloseButton.Bounds = new Rectangle(location, ButtonSize);
				break;
			}
			}
			UpdateButtonsState();
		}

		internal virtual void UpdateButtonsState()
		{
			// Back is enabled while the strip is shifted, and forward while its end lies under the
			// buttons panel; Close needs at least one tab.
			TabAlign tabAlign = ((TabControl)base.Parent).TabAlign;
			switch (tabAlign)
			{
			case TabAlign.Top:
			case TabAlign.Bottom:
				ScrollLeftButton.Enabled = Strip.Location.X < 0;
				ScrollRightButton.Enabled = Strip.Right > ButtonsPanel.Left;
				break;
			case TabAlign.Left:
			case TabAlign.Right:
				ScrollLeftButton.Enabled = Strip.Top < 0;
				ScrollRightButton.Enabled = Strip.Bottom > ButtonsPanel.Top;
				break;
			}
			CloseButton.Enabled = Strip.Tabs.Count > 0;
		}

		internal virtual void UpdateTabStrip()
		{
			// Only the cross-axis size is set here; the strip's length is left as it is.
			TabAlign tabAlign = ((TabControl)base.Parent).TabAlign;
			switch (tabAlign)
			{
			case TabAlign.Top:
			case TabAlign.Bottom:
				Strip.Height = base.Height;
				break;
			case TabAlign.Left:
			case TabAlign.Right:
				Strip.Width = base.Width;
				break;
			}
		}

		/// <summary>
		/// Positive deltas move the strip toward its start so earlier tabs come into view.
		/// </summary>
		internal void ShiftStripRight(int delta)
		{
			Strip.Location = new Point(Strip.Location.X + delta, Strip.Location.Y);
		}

		internal void ShiftStripLeft(int delta)
		{
			Strip.Location = new Point(Strip.Location.X - delta, Strip.Location.Y);
		}

		internal void ShiftStripDown(int delta)
		{
			Strip.Location = new Point(Strip.Location.X, Strip.Location.Y + delta);
		}

		internal void ShiftStripUp(int delta)
		{
			Strip.Location = new Point(Strip.Location.X, Strip.Location.Y - delta);
		}

		internal void EnsureTabVisible(TabItemRenderer tab)
		{
			// Aligns an out-of-view tab with the nearer edge of the visible area. Overflow past
			// the end gets 6 extra pixels, so a tab ending at 230 with the visible area ending at
			// 200 shifts the strip left by 36. A parent that is not a TabControl takes the
			// horizontal path.
			Rectangle tabBounds = tab.Bounds;
			Rectangle visibleBounds = Strip.GetVisibleBounds();
			if (!visibleBounds.Contains(tabBounds))
			{
				TabControl tabControl = base.Parent as TabControl;
				if (tabControl != null && (tabControl.TabAlign == TabAlign.Left || tabControl.TabAlign == TabAlign.Right))
				{
					if (tabBounds.Top < visibleBounds.Top)
					{
						ShiftStripDown(visibleBounds.Top - tabBounds.Top);
					}
					else if (tabBounds.Bottom > visibleBounds.Bottom)
					{
						ShiftStripUp(tabBounds.Bottom - visibleBounds.Bottom + 6);
					}
				}
				else if (tabBounds.Left < visibleBounds.Left)
				{
					ShiftStripRight(visibleBounds.Left - tabBounds.Left);
				}
				else if (tabBounds.Right > visibleBounds.Right)
				{
					ShiftStripLeft(tabBounds.Right - visibleBounds.Right + 6);
				}
				UpdateButtonsState();
			}
		}

		private void CloseButton_Click(object sender, EventArgs e)
		{
			OnButtonClose_Click(e);
		}

		protected virtual void OnButtonClose_Click(EventArgs e)
		{
			// The page is taken out of the parent's controls and the TabControl's pages before it
			// is disposed. An empty strip is only refreshed; otherwise the remaining tabs are
			// rearranged.
			TabItemRenderer tab = Strip.SelectedTab;
			Strip.Tabs.Remove(tab);
			base.Parent.Controls.Remove(tab.Page);
			((TabControl)base.Parent).Pages.Remove(tab.Page);
			tab.Page.Dispose();
			if (Strip.Tabs.Count == 0)
			{
				Strip.Refresh();
			}
			else
			{
				Strip.ArrangeTabs();
			}
			UpdateButtonsState();
		}

		private void ScrollLeftButton_Click(object sender, EventArgs e)
		{
			OnButtonScrollLeft_Click(e);
		}

		protected virtual void OnButtonScrollLeft_Click(EventArgs e)
		{
			// The step is cut so Left or Top stops at 0: at -30, a 40-pixel step becomes 30.
			int step = ScrollStep;
			TabAlign tabAlign = ((TabControl)base.Parent).TabAlign;
			switch (tabAlign)
			{
			case TabAlign.Top:
			case TabAlign.Bottom:
				if (Strip.Left + step > 0)
				{
					step = -Strip.Left;
				}
				ShiftStripRight(step);
				break;
			case TabAlign.Left:
			case TabAlign.Right:
				if (Strip.Top + step > 0)
				{
					step = -Strip.Top;
				}
				ShiftStripDown(step);
				break;
			}
			UpdateButtonsState();
		}

		private void ScrollRightButton_Click(object sender, EventArgs e)
		{
			OnButtonScrollRight_Click(e);
		}

		protected virtual void OnButtonScrollRight_Click(EventArgs e)
		{
			// The step is cut so the strip's end stops at the buttons panel's start: with the end
			// at 270 and the panel at 246, a step of 40 becomes 24.
			int step = ScrollStep;
			TabAlign tabAlign = ((TabControl)base.Parent).TabAlign;
			switch (tabAlign)
			{
			case TabAlign.Top:
			case TabAlign.Bottom:
				if (Strip.Right - step < ButtonsPanel.Left)
				{
					step = Strip.Right - ButtonsPanel.Left;
				}
				ShiftStripLeft(step);
				break;
			case TabAlign.Left:
			case TabAlign.Right:
				if (Strip.Bottom - step < ButtonsPanel.Top)
				{
					step = Strip.Bottom - ButtonsPanel.Top;
				}
				ShiftStripUp(step);
				break;
			}
			UpdateButtonsState();
		}
	}
}
