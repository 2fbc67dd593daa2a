/*
 * Shows one tab per MDI child Form in a horizontal strip, with scroll and close buttons at the
 * right end. Tabs are found by their owner form, and a selection change in the strip is raised as
 * SelectedTabChanged with that form. The base constructor calls CreateStripCore virtually, so the
 * TabStripFiller strip and its handler exist before this constructor sets 16-pixel buttons. None
 * of these overrides reads Parent as a TabControl.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using TabControls.Placeholders;
using FormTabRendering;

namespace Xceed.Chart.UIControls
{
	[Serializable]
	[EditorBrowsable(EditorBrowsableState.Never)]
	public class MdiTabStripContainer : TabStripContainer
	{
		public event EventHandler SelectedTabChanged;

		public MdiTabStripContainer()
		{
			ButtonSize = new Size(16, 16);
			ShowScrollButtons = true;
			ShowCloseButton = true;
		}

		internal override void CreateStripCore()
		{
			Strip = new TabStripFiller();
			Strip.SelectionChanged += Strip_SelectionChanged;
			Strip.Parent = this;
			Strip.Location = new Point(0, 0);
		}

		protected override void OnResize(EventArgs e)
		{
			base.OnResize(e);
			if (Strip.Height != base.Height)
			{
				Strip.Height = base.Height;
			}
			UpdateButtons();
		}

		protected override void OnParentChanged(EventArgs e)
		{
			if (base.Parent != null)
			{
				ApplyLightBackColor();
			}
		}

		protected override void OnParentBackColorChanged(EventArgs e)
		{
			ApplyLightBackColor();
		}

		protected override void OnSystemColorsChanged(EventArgs e)
		{
			ApplyLightBackColor();
		}

		protected override void OnPaint(PaintEventArgs e)
		{
			e.Graphics.DrawLine(SystemPens.ControlLightLight, Strip.Right, base.Height - 1, base.Width, base.Height - 1);
		}

		/// <summary>
		/// Widening while the strip is scrolled left gives the new width back to hidden tabs: at
		/// Left = -50, 30 more pixels gives -20, and 80 more is clamped to 0.
		/// </summary>
		protected override void SetBoundsCore(int x, int y, int width, int height, BoundsSpecified specified)
		{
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
			base.SetBoundsCore(x, y, width, height, specified);
		}

		internal override void UpdateButtonsPanel()
		{
			if (CloseButton.Parent == null)
			{
				CloseButton.Parent = ButtonsPanel;
			}
			if (ScrollLeftButton.Parent == null)
			{
				ScrollLeftButton.Parent = ButtonsPanel;
			}
			if (ScrollRightButton.Parent == null)
			{
				ScrollRightButton.Parent = ButtonsPanel;
			}
			// There is always room for three buttons, whatever the Show flags say: 3 * 16 + 6 = 54
			// pixels, pinned to the right edge at full height.
			int panelWidth = 3 * ButtonSize.Width + 6;
			if (ButtonsPanel.Width != panelWidth)
			{
				ButtonsPanel.Width = panelWidth;
			}
			if (ButtonsPanel.Height != base.Height)
			{
				ButtonsPanel.Height = base.Height;
			}
			ButtonsPanel.Location = new Point(base.Width - ButtonsPanel.Width, 0);
		}

		internal override void UpdateButtons()
		{
			UpdateButtonsPanel();
			// Centers the buttons vertically and places them 1 pixel apart from x = 1. With a
			// height of 20 the offset is 2, and the buttons start at x = 1, 18 and 35.
			int offset = (ButtonsPanel.Height - ButtonSize.Height) / 2;
			Point location = new Point(1, offset);
			ScrollLeftButton.Bounds = new Rectangle(location, ButtonSize);
			location.X += ButtonSize.Width + 1;
			ScrollRightButton.Bounds = new Rectangle(location, ButtonSize);
			location.X += ButtonSize.Width + 1;
			CloseButton.Bounds = new Rectangle(location, ButtonSize);
			UpdateButtonsState();
		}

		internal override void UpdateButtonsState()
		{
			ScrollLeftButton.Enabled = Strip.Location.X < 0;
			ScrollRightButton.Enabled = Strip.Right > ButtonsPanel.Left;
			CloseButton.Enabled = Strip.Tabs.Count > 0;
		}

		internal override void UpdateTabStrip()
		{
			Strip.CalcSize();
		}

		protected override void OnButtonClose_Click(EventArgs e)
		{
			FormTabItemRenderer tab = Strip.SelectedTab as FormTabItemRenderer;
			// Removes the tab before closing its form, then lays out the buttons again so Close is
			// disabled once no tab remains.
			Strip.Tabs.Remove(tab);
			tab.OwnerForm.Close();
			UpdateButtons();
		}

		protected override void OnButtonScrollLeft_Click(EventArgs e)
		{
			int step = ScrollStep;
			// Limits the shift so Left stops at 0: at Left = -30, a 40-pixel step becomes 30.
			if (Strip.Left + step > 0)
			{
				step = -Strip.Left;
			}
			ShiftStripRight(step);
			UpdateButtonsState();
		}

		protected override void OnButtonScrollRight_Click(EventArgs e)
		{
			int step = ScrollStep;
			if (Strip.Right - step < ButtonsPanel.Left)
			{
				step = Strip.Right - ButtonsPanel.Left;
			}
			ShiftStripLeft(step);
			UpdateButtonsState();
		}

		public void AddTab(Form f)
		{
			FormTabItemRenderer value = new FormTabItemRenderer(Strip, f);
			Strip.Tabs.Add(value);
		}

		public void RemoveTab(Form f)
		{
			// Removes only the first tab owned by the form; the break also ends the enumeration
			// right after the collection changes.
			foreach (FormTabItemRenderer tab in Strip.Tabs)
			{
				if (f == tab.OwnerForm)
				{
					Strip.Tabs.Remove(tab);
					break;
				}
			}
		}

		public void SelectTab(Form f)
		{
			FormTabItemRenderer selectedTab = Strip.SelectedTab as FormTabItemRenderer;
			// Nothing happens if the form's tab is already selected, and a form with no tab is
			// ignored.
			if (selectedTab != null && f == selectedTab.OwnerForm)
			{
				return;
			}
			foreach (FormTabItemRenderer tab in Strip.Tabs)
			{
				if (f == tab.OwnerForm && !tab.IsSelected)
				{
					Strip.SetSelected(tab);
					break;
				}
			}
		}

		public void UpdateTabs()
		{
			UpdateButtons();
		}

		private void Strip_SelectionChanged(object sender, EventArgs e)
		{
			// A selection cleared to nothing raises no event.
			if (Strip.SelectedTab == null)
			{
				return;
			}
			Form f = ((FormTabItemRenderer)Strip.SelectedTab).OwnerForm;
			if (SelectedTabChanged != null)
			{
				SelectedTabChanged(f, e);
			}
		}
	}
}
