/*
 * An owner-drawn WinForms toolbar that paints its buttons and a drag grip, lays the buttons out
 * left to right, and turns mouse input into hover, press, click and drop-down menu behaviour. The
 * mouse handlers hit-test with GetButtonAt, update the shared hotButton, pressedButton and
 * menuButton fields, and invalidate only the rectangles that changed; OnPaint then redraws every
 * button and the grip. A left press records pressedButton, and the click fires only if the button
 * is released inside that same button, through PerformButtonClick. Drop-down buttons open a
 * ContextMenu popup through ShowDropDownMenu, and OnDropDownMenuHide clears the menu state when
 * the popup closes. Inside a ToolBarHost the grip drags the bar, and helper methods check overlap
 * with sibling controls and clamp positions against them.
 */
using System;
using System.Collections;
using System.Security;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.Drawing;
using System.Windows.Forms;

namespace Xceed.Chart.UIControls
{
	[ToolboxItem(false), Designer(typeof(ToolBarDesign.ToolBarDesigner))]
	public class ToolBar : Control
	{
		/// <summary>
		/// Turns on user painting with double buffering so that all drawing happens in OnPaint, and
		/// sets ResizeRedraw so a resize repaints the whole bar instead of only the new area.
		/// </summary>
		public ToolBar()
		{
			this.SetStyle(ControlStyles.UserPaint, true);
			this.SetStyle(ControlStyles.SupportsTransparentBackColor, true);
			this.SetStyle(ControlStyles.DoubleBuffer, true);
			this.SetStyle(ControlStyles.AllPaintingInWmPaint, true);
			this.ResizeRedraw = true;
			// The same DrawHelper.CalculateColor call is repeated in OnSystemColorsChanged, so a
			// system theme change updates the background.
			this.BackColor = DrawHelper.CalculateColor(SystemColors.Control, SystemColors.ControlLightLight, 210);
			this.toolTipHelper = new ToolTip();
			// One AutomaticDelay value of 500 ms also sets the tooltip's initial, reshow and
			// auto-pop delays.
			this.toolTipHelper.AutomaticDelay = 500;
			this.isAutoSize = false;
			this.isGripDragging = false;
			this.isPendingRelayout = false;
			this.isToolTipSuppressed = false;
			this.buttonDimensions = new Size(22, 0x16);
			// The default 22x22 button gives a 32x26 bar: 10 extra pixels of width for the grip
			// and padding, and 4 extra pixels of height.
			this.Size = new Size(this.buttonDimensions.Width + 10, this.buttonDimensions.Height + 4);
			this.textValue = GlyphCatalog.yW7t7vTF3T(3098);
			// The collection is created last and is given this toolbar as its owner.
			this.buttonCollection = new ToolBarButtonCollection(this);
		}
		
		/// <summary>
		/// Raised by PerformButtonClick with the clicked button as the sender, after the button's
		/// Command has run.
		/// </summary>
		public event EventHandler ButtonClick;

		/// <summary>
		/// Raised by ShowDropDownMenu with the button as the sender, before the popup is shown.
		/// </summary>
		public event EventHandler ButtonDropDown;
		
		public override string ToString()
		{
			if (this.textValue != null)
			{
				return this.textValue;
			}
			return "";
		}


		/// <summary>
		/// EditorBrowsable Never hides this public field from code completion, but code can still
		/// use it.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public bool m_bDefaultToolBar = false;

		/// <summary>
		/// Lays the bar out again whenever a child control is added, so controls hosted in buttons
		/// get positioned.
		/// </summary>
		protected override void OnControlAdded(ControlEventArgs e)
		{
			base.OnControlAdded(e);
			this.ApplyLayout();
		}

		protected override void OnSystemColorsChanged(EventArgs e)
		{
			base.OnSystemColorsChanged(e);
			this.BackColor = DrawHelper.CalculateColor(SystemColors.Control, SystemColors.ControlLightLight, 210);
		}
		

		/// <summary>
		/// Releases the tooltip and the tracked buttons, and detaches the button collection.
		/// </summary>
		protected override void Dispose(bool disposing)
		{
			if (disposing)
			{
				this.buttonCollection = null;
				if (this.selectedButton != null)
				{
					this.selectedButton.Dispose();
				}
				if (this.pressedButton != null)
				{
					this.pressedButton.Dispose();
				}
				if (this.hotButton != null)
				{
					this.hotButton.Dispose();
				}
				if (this.toolTipHelper != null)
				{
					this.toolTipHelper.Dispose();
				}
			}
			base.Dispose(disposing);
		}

		/// <summary>
		/// Draws the buttons in collection order and the grip last, so the grip is painted over
		/// anything beneath it.
		/// </summary>
		protected override void OnPaint(PaintEventArgs e)
		{
			if (this.buttonCollection != null)
			{
				IEnumerator enumerator = this.buttonCollection.GetEnumerator();
				while (enumerator.MoveNext())
				{
					((ToolBarButton) enumerator.Current).DrawButton(e.Graphics);
				}
			}
			this.DrawGrip(e.Graphics);
		}

		protected override void OnMouseMove(MouseEventArgs e)
		{
			if (this.DesignMode || base.Disposing)
			{
				return;
			}
			// While the grip is being dragged, passes the cursor position, in parent coordinates,
			// to host.hwQmpF4xpE; the method does not return here, so hover handling still runs.
			if (this.isGripDragging)
			{
				ToolBarHost host = this.Parent as ToolBarHost;
				if (host != null)
				{
					host.hwQmpF4xpE(this, this.Parent.PointToClient(Control.MousePosition));
				}
			}
			ToolBarButton button = this.GetButtonAt(new Point(e.X, e.Y));
			string toolTipText = string.Empty;
			// While the mouse is captured during a press, only the pressed button is repainted so
			// it can follow the pointer moving in and out; hot tracking and tooltips are skipped.
			if (base.Capture)
			{
				if (this.pressedButton != null)
				{
					this.Invalidate(this.pressedButton.Rectangle);
				}
				return;
			}
			base.Cursor = this.GetCursorAt(new Point(e.X, e.Y));
			if ((button != null) && (button.ButtonStyle != ToolBarButtonStyle.Separator))
			{
				// When a menu is open and the pointer moves onto a different enabled button, that
				// menu closes, and it is replaced if the new button is a drop-down, so an open
				// menu follows the pointer across the bar.
				if ((this.menuButton != null) && (button != this.menuButton) && button.Enabled)
				{
					this.menuButton.ContextMenu.HidePopupWindow();
					if (button.Style == ToolBarButtonStyle.DropDownArrow)
					{
						this.ShowDropDownMenu(button);
					}
				}
				// A button's Command tooltip takes priority over the button's own ToolTipValue.
				if (button.Command != null)
				{
					toolTipText = button.Command.Tooltip;
				}
				else
				{
					toolTipText = button.ToolTipValue;
				}
				if (this.hotButton != null)
				{
					this.Invalidate(this.hotButton.Bounds);
				}
				this.hotButton = button;
				this.Invalidate(button.Bounds);
			}
			else
			{
				// Tooltips are cleared only over empty space, not over a separator; in both cases
				// the hot highlight is removed.
				if ((button == null) && this.toolTipHelper.Active)
				{
					this.toolTipHelper.RemoveAll();
				}
				if (this.hotButton != null)
				{
					Rectangle oldBounds = this.hotButton.Bounds;
					this.hotButton = null;
					this.Invalidate(oldBounds);
				}
			}
			if (button == null)
			{
				return;
			}
			// No tooltip is shown while this button's own drop-down menu is visible.
			if ((button.Style == ToolBarButtonStyle.DropDownArrow) && (button.ContextMenu != null) && button.ContextMenu.Visible)
			{
				this.toolTipHelper.RemoveAll();
			}
			else if ((toolTipText != string.Empty) && (this.toolTipHelper.GetToolTip(this) != toolTipText))
			{
				this.toolTipHelper.Active = false;
				this.toolTipHelper.SetToolTip(this, toolTipText);
				this.toolTipHelper.Active = true;
			}
			base.OnMouseMove(e);
		}

		protected override void OnMouseLeave(EventArgs e)
		{
			if (this.DesignMode || base.Disposing)
			{
				return;
			}
			if (this.hotButton != null)
			{
				Rectangle oldBounds = this.hotButton.Bounds;
				this.hotButton = null;
				this.Invalidate(oldBounds);
			}
			base.OnMouseLeave(e);
		}

		/// <summary>
		/// Only the left button is handled. In design mode, clicking a button makes it the
		/// designer's selected component.
		/// </summary>
		protected override void OnMouseDown(MouseEventArgs e)
		{
			if (base.Disposing)
			{
				return;
			}
			if (e.Button == MouseButtons.Left)
			{
				ToolBarButton button = this.GetButtonAt(new Point(e.X, e.Y));
				if (this.DesignMode && (button != null))
				{
					ISelectionService selectionService = (ISelectionService) this.GetService(typeof(ISelectionService));
					ArrayList selection = new ArrayList();
					selection.Add(button);
					selectionService.SetSelectedComponents(selection);
					base.OnMouseDown(e);
				}
				else
				{
					// A press on the grip starts a drag, which OnMouseUp ends.
					Rectangle gripBounds = this.GetGripBounds();
					if (gripBounds.Contains(new Point(e.X, e.Y)))
					{
						this.isGripDragging = true;
						base.OnMouseDown(e);
					}
					else
					{
						if ((button != null) && (button.ButtonStyle != ToolBarButtonStyle.Separator))
						{
							if (button.Enabled)
							{
								// A press on the arrow part of a drop-down button toggles its menu
								// and does not set pressedButton.
								if (button.ButtonStyle == ToolBarButtonStyle.DropDownArrow)
								{
									if (button.GetDropDownArrowBounds().Contains(new Point(e.X, e.Y)))
									{
										this.ShowDropDownMenu(button);
										return;
									}
								}
								if (this.menuButton != null)
								{
									this.menuButton.ContextMenu.HidePopupWindow();
								}
								// The click is deferred until OnMouseUp, which checks that the
								// release happens inside this button.
								this.pressedButton = button;
								this.Invalidate(button.Bounds);
								return;
							}
						}
						// A press on a disabled button, a separator or empty space closes any open
						// menu.
						if (this.menuButton != null)
						{
							this.menuButton.ContextMenu.HidePopupWindow();
						}
					}
				}
			}
		}

		/// <summary>
		/// Ends any grip drag whatever the mouse button is. A release outside the pressed button,
		/// or on a button that has since been disabled, cancels the press with no click.
		/// </summary>
		protected override void OnMouseUp(MouseEventArgs e)
		{
			if (this.DesignMode || base.Disposing)
			{
				return;
			}
			this.isGripDragging = false;
			this.isPendingRelayout = false;
			if (e.Button == MouseButtons.Left)
			{
				if (this.pressedButton != null)
				{
					bool isInside = this.pressedButton.Rectangle.Contains(new Point(e.X, e.Y));
					bool isEnabled = this.pressedButton.Enabled;
					if ((isInside) && (isEnabled != false))
					{
						this.PerformButtonClick(this.pressedButton);
					}
					else
					{
						this.Invalidate(this.pressedButton.Bounds);
						this.pressedButton = null;
					}
				}
			}
			base.OnMouseUp(e);
		}

		/// <summary>
		/// Finds the button that is the designer's primary selection, or null if none in this bar
		/// is selected. When it changed, both the old and new rectangles are repainted so the
		/// highlight moves. The method proceeds only in design mode or while disposing.
		/// </summary>
		internal void SyncDesignerSelection()
		{
			if (!this.DesignMode && !base.Disposing)
			{
				return;
			}
			ToolBarButton primaryButton = null;
			ISelectionService selectionService = (ISelectionService) this.GetService(typeof(ISelectionService));
			IEnumerator enumerator = this.buttonCollection.GetEnumerator();
			while (enumerator.MoveNext())
			{
				ToolBarButton button = (ToolBarButton) enumerator.Current;
				if (selectionService.PrimarySelection == button)
				{
					primaryButton = button;
					break;
				}
			}
			if (this.selectedButton != primaryButton)
			{
				if (this.selectedButton != null)
				{
					this.Invalidate(this.selectedButton.Rectangle);
				}
				this.selectedButton = primaryButton;
				if (this.selectedButton != null)
				{
					this.Invalidate(this.selectedButton.Rectangle);
				}
			}
		}

		/// <summary>
		/// The grip is an 8-pixel strip at the left edge; LayoutButtons starts the first button at
		/// x = 8 to keep it clear.
		/// </summary>
		internal Rectangle GetGripBounds()
		{
			return new Rectangle(0, 0, 8, this.Height);
		}

		/// <summary>
		/// Draws lines every 2 pixels from y = 5 to Height - 5, inset 3 pixels on each side; a
		/// 26-pixel bar gets 9 lines at y = 5, 7, …, 21, each running from x = 3 to x = 5.
		/// </summary>
		internal void DrawGrip(Graphics graphics)
		{
			Rectangle gripBounds = this.GetGripBounds();
			for (int y = 5; y <= (this.Height - 5); y += 2)
			{
				graphics.DrawLine(SystemPens.ControlDark, (int) (gripBounds.Left + 3), y, gripBounds.Right - 3, y);
			}
		}
		
		/// <summary>
		/// Returns the first button whose Bounds contain the point, or null.
		/// </summary>
		internal ToolBarButton GetButtonAt(Point point)
		{
			IEnumerator enumerator = this.buttonCollection.GetEnumerator();
			while (enumerator.MoveNext())
			{
				ToolBarButton button = (ToolBarButton) enumerator.Current;
				Rectangle bounds = button.Bounds;
				if (bounds.Contains(point))
				{
					return button;
				}
			}
			return null;
		}
		

		/// <summary>
		/// Shows the SizeAll cursor over the grip to signal that the bar can be dragged.
		/// </summary>
		internal Cursor GetCursorAt(Point point)
		{
			Rectangle gripBounds = this.GetGripBounds();
			if (gripBounds.Contains(point))
			{
				return Cursors.SizeAll;
			}
			return Cursors.Default;
		}

		/// <summary>
		/// Outside a ToolBarHost the bar always lays out horizontally. Inside one, host.pD2mQt1uQT
		/// chooses LayoutButtons or LayoutFixed, and any other mode leaves the layout unchanged.
		/// </summary>
		internal void ApplyLayout()
		{
			if ((this.Parent == null) || !(this.Parent is ToolBarHost))
			{
				this.LayoutButtons();
				return;
			}
			ToolBarHost host = this.Parent as ToolBarHost;
			LayoutMode layoutMode = host.pD2mQt1uQT;
			if (layoutMode == LayoutMode.HoriztonalToolbar)
			{
				this.LayoutButtons();
			}
			else if (layoutMode == LayoutMode.VerticalToolbar)
			{
				this.LayoutFixed();
			}
		}

		/// <summary>
		/// Every button gets the common height, which is the larger of ButtonSize.Height and the
		/// tallest button after UpdateBounds; the bar is 4 pixels taller. Buttons keep their own
		/// widths and sit edge to edge from x = 8. For example, widths 23 and 30 at height 22 give
		/// bounds (8,2,23,22) and (31,2,30,22).
		/// </summary>
		internal void LayoutButtons()
		{
			int buttonHeight = this.GetMaxButtonHeight(true);
			buttonHeight = Math.Max(this.buttonDimensions.Height, buttonHeight);
			this.Height = buttonHeight + 4;
			Rectangle bounds = Rectangle.Empty;
			for (int index = 0; index < this.buttonCollection.Count; index++)
			{
				ToolBarButton button = this.buttonCollection[index];
				bounds = button.Bounds;
				int left = 0;
				int top = (this.Height - buttonHeight) / 2;
				if (index == 0)
				{
					left = 8;
				}
				else
				{
					Rectangle previousBounds = this.buttonCollection[index - 1].Bounds;
					left = previousBounds.Right;
				}
				button.Bounds = new Rectangle(left, top, bounds.Width, buttonHeight);
				if (button.Control != null)
				{
					// A hosted control is centred vertically and aligned with the button's left
					// edge.
					int controlTop = (int) Math.Ceiling((double) ((this.Height - button.Control.Height) / 2));
					button.Control.Location = new Point(button.Rectangle.Left, controlTop);
				}
				// Width is reassigned for each button, so it ends at the last button's
				// Rectangle.Right plus 2.
				this.Width = (button.Rectangle.Right + 2);
				this.Invalidate(button.Bounds);
			}
		}

		internal void LayoutFixed()
		{
		}

		/// <summary>
		/// Returns 0 for an empty collection, so LayoutButtons then falls back to
		/// ButtonSize.Height.
		/// </summary>
		internal int GetMaxButtonHeight(bool updateBounds)
		{
			int maxHeight = 0;
			IEnumerator enumerator = this.buttonCollection.GetEnumerator();
			while (enumerator.MoveNext())
			{
				ToolBarButton button = (ToolBarButton) enumerator.Current;
				if (updateBounds)
				{
					button.UpdateBounds();
				}
				maxHeight = Math.Max(maxHeight, button.Rectangle.Height);
			}
			return maxHeight;
		}

		/// <summary>
		/// Unlike GetMaxButtonHeight, this always refreshes each button's bounds before measuring;
		/// it returns 0 when there are no buttons.
		/// </summary>
		internal int GetMaxButtonWidth()
		{
			int maxWidth = 0;
			IEnumerator enumerator = this.buttonCollection.GetEnumerator();
			while (enumerator.MoveNext())
			{
				ToolBarButton button = (ToolBarButton) enumerator.Current;
				button.UpdateBounds();
				Rectangle bounds = button.Bounds;
				maxWidth = Math.Max(maxWidth, bounds.Width);
			}
			return maxWidth;
		}

		/// <summary>
		/// Always allows the move when the bar is its parent's only child. Otherwise the proposed
		/// rectangle, widened by 2 pixels, must not intersect any other visible sibling;
		/// Rectangle.Intersect returns Empty when there is no overlap.
		/// </summary>
		internal bool CanMoveTo(Point location)
		{
			if (this.Parent.Controls.Count == 1)
			{
				return true;
			}
			Size currentSize = this.Size;
			Size paddedSize = new Size(currentSize.Width + 2, this.Size.Height);
			Rectangle targetBounds = new Rectangle(location, paddedSize);
			IEnumerator enumerator = this.Parent.Controls.GetEnumerator();
			while (enumerator.MoveNext())
			{
				Control control = (Control) enumerator.Current;
				if ((control.Visible) && (control != this))
				{
					Rectangle overlap = Rectangle.Intersect(targetBounds, control.Bounds);
					if (overlap != Rectangle.Empty)
					{
						return false;
					}
				}
			}
			return true;
		}

		/// <summary>
		/// Keeps the left edge at least 2 pixels past the previous visible sibling, and returns 0
		/// when there is none. With previous.Right = 100, x = 90 becomes 102 and x = 150 stays 150.
		/// </summary>
		internal int ClampLeftAfterPrevious(int x)
		{
			this.Parent.Controls.IndexOf(this);
			Control previous = this.GetPreviousVisibleControl();
			if (previous == null)
			{
				return 0;
			}
			if (x < (previous.Right + 2))
			{
				x = (previous.Right + 2);
			}
			return x;
		}

		/// <summary>
		/// Keeps the right edge 2 pixels before the next visible sibling. When Left is 0, or there
		/// is no visible sibling after this one, x is ignored and the current Left is returned.
		/// With next.Left = 200 and Width = 63, x = 150 would end at 213, so it becomes 135.
		/// </summary>
		internal int ClampLeftBeforeNext(int x)
		{
			if (this.Left == 0)
			{
				return this.Left;
			}
			Control next = this.GetNextVisibleControl();
			if (next == null)
			{
				return this.Left;
			}
			if ((x + this.Width) > (next.Left - 2))
			{
				x = (next.Left - this.Width) - 2;
			}
			return x;
		}

		/// <summary>
		/// Walks backwards through the parent's Controls from this bar's index and returns null
		/// when nothing visible comes before it.
		/// </summary>
		internal Control GetPreviousVisibleControl()
		{
			int ownIndex = this.Parent.Controls.IndexOf(this);
			if (ownIndex == 0)
			{
				return null;
			}
			int index = ownIndex - 1;
			while (index >= 0)
			{
				Control control = this.Parent.Controls[index];
				if (control.Visible)
				{
					return control;
				}
				index--;
			}
			return null;
		}

		/// <summary>
		/// Walks forwards through the parent's Controls from this bar's index and returns null when
		/// nothing visible comes after it.
		/// </summary>
		internal Control GetNextVisibleControl()
		{
			int ownIndex = this.Parent.Controls.IndexOf(this);
			if (ownIndex == (this.Parent.Controls.Count - 1))
			{
				return null;
			}
			int index = ownIndex + 1;
			while (index < this.Parent.Controls.Count)
			{
				Control control = this.Parent.Controls[index];
				if (control.Visible)
				{
					return control;
				}
				index++;
			}
			return null;
		}

		/// <summary>
		/// Buttons with the Control or Separator style, and disabled buttons, never click. An
		/// enabled button is repainted, its press is cleared, its Command runs with a null
		/// parameter, and then ButtonClick is raised.
		/// </summary>
		internal void PerformButtonClick(ToolBarButton button)
		{
			if (button.Style == ToolBarButtonStyle.Control)
			{
				return;
			}
			if (button.Style == ToolBarButtonStyle.Separator)
			{
				return;
			}
			if (button.Enabled)
			{
				this.Invalidate(button.Bounds);
				this.pressedButton = null;
				if (button.Command != null)
				{
					button.Command.Execute(null);
				}
				if (this.ButtonClick != null)
				{
					this.ButtonClick(button, new EventArgs());
				}
			}
		}

		/// <summary>
		/// Works as a toggle: a visible menu is hidden. Otherwise ButtonDropDown is raised first,
		/// the popup opens against the button's screen rectangle, and the hide handler is attached
		/// so the menu state is cleared when the popup closes.
		/// </summary>
		internal void ShowDropDownMenu(ToolBarButton button)
		{
			if ((button.Enabled && (button.ContextMenu != null)))
			{
				Rectangle screenBounds = this.RectangleToScreen(button.Rectangle);
				if (button.ContextMenu.Visible)
				{
					button.ContextMenu.HidePopupWindow();
					return;
				}
				if (this.ButtonDropDown != null)
				{
					this.ButtonDropDown(button, new EventArgs());
				}
				button.ContextMenu.ShowPopupWindow(screenBounds, this);
				this.menuButton = button;
				button.ContextMenu.WindowHide += new EventHandler(this.OnDropDownMenuHide);
				this.Invalidate(button.Rectangle);
			}
		}
		
		internal bool InDesignMode()
		{
			return this.DesignMode;
		}

		/// <summary>
		/// Detaches itself so that repeated openings do not pile up handlers. Removal works with a
		/// new delegate because delegates compare equal by target and method.
		/// </summary>
		private void OnDropDownMenuHide(object sender, EventArgs e)
		{
			if (this.pressedButton != null)
			{
				this.Invalidate(this.pressedButton.Rectangle);
				this.pressedButton = null;
			}
			if (this.menuButton != null)
			{
				this.menuButton.ContextMenu.WindowHide -= new EventHandler(this.OnDropDownMenuHide);
				this.Invalidate(this.menuButton.Rectangle);
				this.menuButton = null;
			}
		}


		/// <summary>
		/// Stores the value only; setting it neither repaints nor changes the layout.
		/// </summary>
		public string Text
		{
			get
			{
				return this.textValue;
			}
			set
			{
				this.textValue = value;
			}
		}
		

		/// <summary>
		/// A value below 22 in either dimension is silently ignored. The bar grows to fit but never
		/// shrinks, then lays out again; 30x28 on a 32x26 bar makes it 40x32.
		/// </summary>
		public Size ButtonSize
		{
			get
			{
				return this.buttonDimensions;
			}
			set
			{
				if ((value.Width < 22) || (value.Height < 22))
				{
					return;
				}
				this.buttonDimensions = value;
				if ((value.Width + 10) > this.Width)
				{
					this.Width = (int) (value.Width + 10);
				}
				if ((value.Height + 4) > this.Height)
				{
					this.Height = (int) (value.Height + 4);
				}
				this.ApplyLayout();
			}
		}

		/// <summary>
		/// The designer writes ButtonSize only when it differs from the 22x22 size set in the
		/// constructor.
		/// </summary>
		private bool ShouldSerializeButtonSize()
		{
			Size defaultSize = new Size(22, 0x16);
			return (this.buttonDimensions != defaultSize);
		}
		

		/// <summary>
		/// Content visibility makes the designer serialize the buttons inside the collection rather
		/// than assign a collection. The setter replaces the collection without a relayout.
		/// </summary>
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		public ToolBarButtonCollection Buttons
		{
			get
			{
				return this.buttonCollection;
			}
			set
			{
				this.buttonCollection = value;
			}
		}

		/// <summary>
		/// Setting the list lays the buttons out again and repaints at once through Refresh.
		/// </summary>
		public System.Windows.Forms.ImageList ImageList
		{
			get
			{
				return this.imageList;
			}
			set
			{
				this.imageList = value;
				this.ApplyLayout();
				this.Refresh();
			}
		}

		private bool ShouldSerializeImageList()
		{
			return !(this.imageList == null);
		}
		

		internal ToolBarButtonCollection buttonCollection;
		internal System.Drawing.Size buttonDimensions;
		internal System.Windows.Forms.ImageList imageList;
		

		/// <summary>
		/// hotButton is the button under the pointer, pressedButton waits for mouse-up,
		/// selectedButton is the designer's selection and menuButton owns the open popup; each is
		/// null when not in use.
		/// </summary>
		[NonSerialized]
		internal ToolBarButton hotButton;
		[NonSerialized]
		internal ToolBarButton pressedButton;
		[NonSerialized]
		internal ToolBarButton selectedButton;
		[NonSerialized]
		internal ToolBarButton menuButton;

		/// <summary>
		/// isGripDragging is set by a press on the grip and cleared on mouse-up, together with
		/// isPendingRelayout.
		/// </summary>
		[NonSerialized]
		internal bool isAutoSize;
		[NonSerialized]
		internal bool isGripDragging;
		[NonSerialized]
		internal bool isPendingRelayout;
		
		[NonSerialized]
		internal ToolTip toolTipHelper;

		/// <summary>
		/// Holds the value for Text and ToString; the constructor sets it from
		/// GlyphCatalog.yW7t7vTF3T.
		/// </summary>
		internal string textValue;
		
		[NonSerialized]
		internal bool isToolTipSuppressed;
	}
}
