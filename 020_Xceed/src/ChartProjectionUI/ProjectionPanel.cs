/*
 * Provides a settings page that edits the first chart of a chart control through a list of
 * predefined projections, a margin mode choice and four scroll bars for the margin edges.
 * SetChartControl must be called first to supply the control and whether edits repaint it.
 * UpdatePageFromChart loads the controls from the chart while m_Updating is raised, so the change
 * events fired during loading are ignored. After that, each user change runs UpdateChartFromPage,
 * which writes the projection, margins and margin mode back in one pass. The margin handlers keep
 * left no greater than right and top no greater than bottom before writing.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Runtime.InteropServices;
using System.Windows.Forms;
using Resources2;

namespace ChartProjectionUI
{
	[ToolboxItem(false), ClassInterface(ClassInterfaceType.AutoDual)]
	internal class ProjectionPanel : UserControl, ChartBinding.IChartPanel
	{
		/// <summary>
		/// Each projection field holds one list entry that pairs display text with a predefined
		/// projection. FillProjectionList adds these same instances in groups, and SelectProjection
		/// matches them by their Projection value.
		/// </summary>
		private Charting.Projections.NamedProjection m_View2D;

		private Charting.Projections.NamedProjection m_ViewSide;

		private Charting.Projections.NamedProjection m_View25DLeft;

		private Charting.Projections.NamedProjection m_View25DUp;

		private Charting.Projections.NamedProjection m_View25DRight;

		private Charting.Projections.NamedProjection m_View25DDown;

		private Charting.Projections.NamedProjection m_View25DTurnLeft;

		private Charting.Projections.NamedProjection m_View25DTurnRight;

		private Charting.Projections.NamedProjection m_View3D;

		private Charting.Projections.NamedProjection m_ViewDistantPerspective;

		private Charting.Projections.NamedProjection m_View3DLeft;

		private Charting.Projections.NamedProjection m_View3DUp;

		private Charting.Projections.NamedProjection m_View3DRight;

		private Charting.Projections.NamedProjection m_View3DDown;

		private Charting.Projections.NamedProjection m_View3DTurnLeft;

		private Charting.Projections.NamedProjection m_View3DTurnRight;

		private Xceed.Chart.Core.ChartControlBase m_ChartControl;

		/// <summary>
		/// When true, UpdateChartFromPage repaints the chart control after each write; it is set
		/// only by SetChartControl.
		/// </summary>
		private bool m_AutoRefresh;

		/// <summary>
		/// True only while UpdatePageFromChart copies chart values into the controls. Every change
		/// handler returns early while it is set, so loading does not write half-loaded values back
		/// to the chart.
		/// </summary>
		private bool m_Updating;

		private System.Windows.Forms.Label m_GroupLabel;

		private System.Windows.Forms.Label m_LeftMarginLabel;

		private System.Windows.Forms.Label m_RightMarginLabel;

		private System.Windows.Forms.Label m_TopMarginLabel;

		private System.Windows.Forms.Label m_BottomMarginLabel;

		private System.Windows.Forms.ListBox m_ProjectionListBox;

		/// <summary>
		/// The four bars hold margin edges, not sizes; UpdateChartFromPage turns the left/right and
		/// top/bottom pairs into an origin and a size.
		/// </summary>
		private System.Windows.Forms.HScrollBar m_LeftMarginScrollBar;

		private System.Windows.Forms.HScrollBar m_RightMarginScrollBar;

		private System.Windows.Forms.HScrollBar m_TopMarginScrollBar;

		private System.Windows.Forms.HScrollBar m_BottomMarginScrollBar;

		/// <summary>
		/// Item order stands for MarginMode values, because SelectedIndex is cast to the enum and
		/// back. Reordering the items changes which mode is written.
		/// </summary>
		private System.Windows.Forms.ComboBox m_MarginModeComboBox;

		private System.Windows.Forms.Label m_MarginModeLabel;

		private System.ComponentModel.Container components;

		public ProjectionPanel()
		{
			InitializeComponent();
			// InitializeComponent runs first so the controls exist. The entries built here are not
			// added to the list until UpdatePageFromChart calls FillProjectionList.
			this.m_View2D = new Charting.Projections.NamedProjection(StringTable.RL6o5rIiv1(19794), Xceed.Chart.GraphicsCore.PredefinedProjection.View2D);
			this.m_ViewSide = new Charting.Projections.NamedProjection(StringTable.RL6o5rIiv1(19818), Xceed.Chart.GraphicsCore.PredefinedProjection.ViewSide);
			this.m_View25DLeft = new Charting.Projections.NamedProjection(StringTable.RL6o5rIiv1(19860), Xceed.Chart.GraphicsCore.PredefinedProjection.View25DLeft);
			this.m_View25DUp = new Charting.Projections.NamedProjection(StringTable.RL6o5rIiv1(19916), Xceed.Chart.GraphicsCore.PredefinedProjection.View25DUp);
			this.m_View25DRight = new Charting.Projections.NamedProjection(StringTable.RL6o5rIiv1(19974), Xceed.Chart.GraphicsCore.PredefinedProjection.View25DRight);
			this.m_View25DDown = new Charting.Projections.NamedProjection(StringTable.RL6o5rIiv1(20008), Xceed.Chart.GraphicsCore.PredefinedProjection.View25DDown);
			this.m_View25DTurnLeft = new Charting.Projections.NamedProjection(StringTable.RL6o5rIiv1(20074), Xceed.Chart.GraphicsCore.PredefinedProjection.View25DTurnLeft);
			this.m_View25DTurnRight = new Charting.Projections.NamedProjection(StringTable.RL6o5rIiv1(20142), Xceed.Chart.GraphicsCore.PredefinedProjection.View25DTurnRight);
			this.m_View3D = new Charting.Projections.NamedProjection(StringTable.RL6o5rIiv1(20192), Xceed.Chart.GraphicsCore.PredefinedProjection.View3D);
			this.m_ViewDistantPerspective = new Charting.Projections.NamedProjection(StringTable.RL6o5rIiv1(20244), Xceed.Chart.GraphicsCore.PredefinedProjection.ViewDistantPerspective);
			this.m_View3DLeft = new Charting.Projections.NamedProjection(StringTable.RL6o5rIiv1(20276), Xceed.Chart.GraphicsCore.PredefinedProjection.View3DLeft);
			this.m_View3DUp = new Charting.Projections.NamedProjection(StringTable.RL6o5rIiv1(20302), Xceed.Chart.GraphicsCore.PredefinedProjection.View3DUp);
			this.m_View3DRight = new Charting.Projections.NamedProjection(StringTable.RL6o5rIiv1(20360), Xceed.Chart.GraphicsCore.PredefinedProjection.View3DRight);
			this.m_View3DDown = new Charting.Projections.NamedProjection(StringTable.RL6o5rIiv1(20420), Xceed.Chart.GraphicsCore.PredefinedProjection.View3DDown);
			this.m_View3DTurnLeft = new Charting.Projections.NamedProjection(StringTable.RL6o5rIiv1(20462), Xceed.Chart.GraphicsCore.PredefinedProjection.View3DTurnLeft);
			this.m_View3DTurnRight = new Charting.Projections.NamedProjection(StringTable.RL6o5rIiv1(20506), Xceed.Chart.GraphicsCore.PredefinedProjection.View3DTurnRight);
		}

		protected override void Dispose(bool disposing)
		{
			if (disposing && this.components != null)
			{
				this.components.Dispose();
			}
			base.Dispose(disposing);
		}

		/// <summary>
		/// Places the list box on the left and the margin controls in a right-hand column, and
		/// wires each to its change handler. A LargeChange of 1 lets a bar reach its Maximum (100
		/// by default), since the highest value a user can reach is Maximum minus LargeChange plus
		/// one.
		/// </summary>
		private void InitializeComponent()
		{
			this.m_ProjectionListBox = new System.Windows.Forms.ListBox();
			this.m_GroupLabel = new System.Windows.Forms.Label();
			this.m_LeftMarginLabel = new System.Windows.Forms.Label();
			this.m_LeftMarginScrollBar = new System.Windows.Forms.HScrollBar();
			this.m_RightMarginScrollBar = new System.Windows.Forms.HScrollBar();
			this.m_RightMarginLabel = new System.Windows.Forms.Label();
			this.m_TopMarginScrollBar = new System.Windows.Forms.HScrollBar();
			this.m_TopMarginLabel = new System.Windows.Forms.Label();
			this.m_BottomMarginScrollBar = new System.Windows.Forms.HScrollBar();
			this.m_BottomMarginLabel = new System.Windows.Forms.Label();
			this.m_MarginModeComboBox = new System.Windows.Forms.ComboBox();
			this.m_MarginModeLabel = new System.Windows.Forms.Label();
			base.SuspendLayout();
			this.m_ProjectionListBox.Location = new System.Drawing.Point(7, 23);
			this.m_ProjectionListBox.Name = "oHHAVaaOmN";
			this.m_ProjectionListBox.Size = new System.Drawing.Size(180, 238);
			this.m_ProjectionListBox.TabIndex = 1;
			this.m_ProjectionListBox.SelectedIndexChanged += new System.EventHandler(this.OnProjectionSelectedIndexChanged);
			this.m_GroupLabel.Location = new System.Drawing.Point(6, 6);
			this.m_GroupLabel.Name = "m_GroupBox";
			this.m_GroupLabel.Size = new System.Drawing.Size(181, 17);
			this.m_GroupLabel.TabIndex = 0;
			this.m_GroupLabel.Text = "2D/3D";
			this.m_LeftMarginLabel.Location = new System.Drawing.Point(203, 70);
			this.m_LeftMarginLabel.Name = "m_frontMarginLabel";
			this.m_LeftMarginLabel.Size = new System.Drawing.Size(127, 16);
			this.m_LeftMarginLabel.TabIndex = 2;
			this.m_LeftMarginLabel.Text = "Left";
			this.m_LeftMarginScrollBar.LargeChange = 1;
			this.m_LeftMarginScrollBar.Location = new System.Drawing.Point(203, 88);
			this.m_LeftMarginScrollBar.Name = "m_frontMarginHScrollBar";
			this.m_LeftMarginScrollBar.Size = new System.Drawing.Size(127, 16);
			this.m_LeftMarginScrollBar.TabIndex = 3;
			this.m_LeftMarginScrollBar.ValueChanged += new System.EventHandler(this.OnLeftMarginValueChanged);
			this.m_RightMarginScrollBar.LargeChange = 1;
			this.m_RightMarginScrollBar.Location = new System.Drawing.Point(203, 136);
			this.m_RightMarginScrollBar.Name = "m_backMarginHScrollBar";
			this.m_RightMarginScrollBar.Size = new System.Drawing.Size(127, 16);
			this.m_RightMarginScrollBar.TabIndex = 5;
			this.m_RightMarginScrollBar.ValueChanged += new System.EventHandler(this.OnRightMarginValueChanged);
			this.m_RightMarginLabel.Location = new System.Drawing.Point(203, 118);
			this.m_RightMarginLabel.Name = "m_backMarginLabel";
			this.m_RightMarginLabel.Size = new System.Drawing.Size(127, 16);
			this.m_RightMarginLabel.TabIndex = 4;
			this.m_RightMarginLabel.Text = "Right";
			this.m_TopMarginScrollBar.LargeChange = 1;
			this.m_TopMarginScrollBar.Location = new System.Drawing.Point(203, 184);
			this.m_TopMarginScrollBar.Name = "m_topMarginHScrollBar";
			this.m_TopMarginScrollBar.Size = new System.Drawing.Size(127, 16);
			this.m_TopMarginScrollBar.TabIndex = 7;
			this.m_TopMarginScrollBar.ValueChanged += new System.EventHandler(this.OnTopMarginValueChanged);
			this.m_TopMarginLabel.Location = new System.Drawing.Point(203, 166);
			this.m_TopMarginLabel.Name = "m_topMarginLabel";
			this.m_TopMarginLabel.Size = new System.Drawing.Size(127, 16);
			this.m_TopMarginLabel.TabIndex = 6;
			this.m_TopMarginLabel.Text = "Top";
			this.m_BottomMarginScrollBar.LargeChange = 1;
			this.m_BottomMarginScrollBar.Location = new System.Drawing.Point(203, 232);
			this.m_BottomMarginScrollBar.Name = "m_bottomMarginHScrollBar";
			this.m_BottomMarginScrollBar.Size = new System.Drawing.Size(127, 16);
			this.m_BottomMarginScrollBar.TabIndex = 9;
			this.m_BottomMarginScrollBar.ValueChanged += new System.EventHandler(this.OnBottomMarginValueChanged);
			this.m_BottomMarginLabel.Location = new System.Drawing.Point(203, 214);
			this.m_BottomMarginLabel.Name = "m_bottomMarginLabel";
			this.m_BottomMarginLabel.Size = new System.Drawing.Size(127, 16);
			this.m_BottomMarginLabel.TabIndex = 8;
			this.m_BottomMarginLabel.Text = "Bottom";
			this.m_MarginModeComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			this.m_MarginModeComboBox.Items.AddRange(new object[] { "Proportional", "MarginFromBorders", "ProportionalWitXYRatio" });
			this.m_MarginModeComboBox.Location = new System.Drawing.Point(203, 40);
			this.m_MarginModeComboBox.Name = "momPFmX8LS1eMvHD8XO";
			this.m_MarginModeComboBox.Size = new System.Drawing.Size(127, 21);
			this.m_MarginModeComboBox.TabIndex = 10;
			this.m_MarginModeComboBox.SelectedIndexChanged += new System.EventHandler(this.OnMarginModeSelectedIndexChanged);
			this.m_MarginModeLabel.Location = new System.Drawing.Point(203, 23);
			this.m_MarginModeLabel.Name = "MarginModeLabel";
			this.m_MarginModeLabel.Size = new System.Drawing.Size(127, 16);
			this.m_MarginModeLabel.TabIndex = 11;
			this.m_MarginModeLabel.Text = "MarginMode:";
			base.Controls.Add(this.m_BottomMarginScrollBar);
			base.Controls.Add(this.m_TopMarginScrollBar);
			base.Controls.Add(this.m_LeftMarginScrollBar);
			base.Controls.Add(this.m_MarginModeComboBox);
			base.Controls.Add(this.m_BottomMarginLabel);
			base.Controls.Add(this.m_TopMarginLabel);
			base.Controls.Add(this.m_RightMarginScrollBar);
			base.Controls.Add(this.m_RightMarginLabel);
			base.Controls.Add(this.m_LeftMarginLabel);
			base.Controls.Add(this.m_GroupLabel);
			base.Controls.Add(this.m_ProjectionListBox);
			base.Controls.Add(this.m_MarginModeLabel);
			base.Name = "PageProjection2DAnd3D";
			base.Size = new System.Drawing.Size(350, 340);
			base.ResumeLayout(false);
		}

		/// <summary>
		/// Must be called before either Update method, because both read m_ChartControl.
		/// autoRefresh decides whether each chart write is followed by Refresh.
		/// </summary>
		public void SetChartControl(Xceed.Chart.Core.ChartControlBase chartControl, bool autoRefresh)
		{
			this.m_ChartControl = chartControl;
			this.m_AutoRefresh = autoRefresh;
		}

		/// <summary>
		/// Writes every page setting to the first chart at once, whichever control changed. Margins
		/// go in as an origin plus a size: with left 10, right 90, top 5 and bottom 80 the
		/// rectangle is (10, 5, 80, 75), and its Right and Bottom give back 90 and 80 when
		/// UpdatePageFromChart reads them.
		/// </summary>
		public void UpdateChartFromPage()
		{
			Xceed.Chart.Core.Chart chart = this.m_ChartControl.Charts[0];
			Xceed.Chart.GraphicsCore.PredefinedProjection projection = this.GetSelectedProjection();
			chart.View.SetPredefinedProjection(projection);
			float left = this.m_LeftMarginScrollBar.Value;
			float top = this.m_TopMarginScrollBar.Value;
			float width = this.m_RightMarginScrollBar.Value - this.m_LeftMarginScrollBar.Value;
			float height = this.m_BottomMarginScrollBar.Value - this.m_TopMarginScrollBar.Value;
			chart.Margins = new System.Drawing.RectangleF(left, top, width, height);
			chart.MarginMode = (Xceed.Chart.GraphicsCore.MarginMode)this.m_MarginModeComboBox.SelectedIndex;
			if (this.m_AutoRefresh)
			{
				this.m_ChartControl.Refresh();
			}
		}

		public void UpdatePageFromChart()
		{
			Xceed.Chart.Standard.View view = this.m_ChartControl.Charts[0].View;
			Xceed.Chart.GraphicsCore.PredefinedProjection projection = this.GetProjectionFromView(view);
			// Raised before the list is cleared and refilled, because clearing and reselecting can
			// fire SelectedIndexChanged. Without it, that event would call UpdateChartFromPage on
			// an empty or partial page.
			this.m_Updating = true;
			this.FillProjectionList(projection);
			// Every projection GetProjectionFromView returns is in the group FillProjectionList
			// adds for it. This call therefore finds a match, and the index-0 fallback is not used
			// on this path.
			this.SelectProjection(projection);
			// The projection list can be changed only with the Direct3D render device; otherwise
			// it shows the current projection but stays disabled.
			this.m_ProjectionListBox.Enabled = (this.m_ChartControl.Settings.RenderDevice == Xceed.Chart.GraphicsCore.RenderDevice.Direct3D);
			// The margin controls are read from the chart, turning origin and size back into edges.
			Xceed.Chart.Core.Chart chart = this.m_ChartControl.Charts[0];
			System.Drawing.RectangleF margins = chart.Margins;
			this.m_MarginModeComboBox.SelectedIndex = (int)chart.MarginMode;
			// The int cast drops fractions, so 12.7 becomes 12. The Value setter throws
			// ArgumentOutOfRangeException for edges outside the bar's Minimum to Maximum range.
			this.m_LeftMarginScrollBar.Value = (int)margins.Left;
			this.m_RightMarginScrollBar.Value = (int)margins.Right;
			this.m_TopMarginScrollBar.Value = (int)margins.Top;
			this.m_BottomMarginScrollBar.Value = (int)margins.Bottom;
			// From here on, control changes write back to the chart again.
			this.m_Updating = false;
		}

		/// <summary>
		/// Reads the projection of the selected list entry. A selection must exist, since
		/// SelectedItem is null otherwise and the cast result cannot be dereferenced.
		/// </summary>
		private Xceed.Chart.GraphicsCore.PredefinedProjection GetSelectedProjection()
		{
			Charting.Projections.NamedProjection selected = (Charting.Projections.NamedProjection)this.m_ProjectionListBox.SelectedItem;
			return selected.Projection;
		}

		/// <summary>
		/// Selects the first entry whose Projection equals the argument, comparing enum values
		/// rather than entry identity. If no entry matches, the first item is selected.
		/// </summary>
		private void SelectProjection(Xceed.Chart.GraphicsCore.PredefinedProjection projection)
		{
			for (int i = 0; i < this.m_ProjectionListBox.Items.Count; i++)
			{
				if (((Charting.Projections.NamedProjection)this.m_ProjectionListBox.Items[i]).Projection == projection)
				{
					this.m_ProjectionListBox.SelectedIndex = i;
					return;
				}
			}
			this.m_ProjectionListBox.SelectedIndex = 0;
		}

		/// <summary>
		/// Infers a predefined projection from view settings by exact float comparison, so 89.9 is
		/// not treated as 90. Orthogonal views branch on ViewerRotation, then on Elevation and
		/// XDepth: rotation 0, elevation 0 and depth 0 give View2D, and the same with depth 10
		/// gives View25DRight. Other views branch on Rotation and Elevation: rotation 0 with
		/// elevation 20 gives View3DTurnLeft, and both 0 give View3DLeft.
		/// </summary>
		private Xceed.Chart.GraphicsCore.PredefinedProjection GetProjectionFromView(Xceed.Chart.Standard.View view)
		{
			Xceed.Chart.GraphicsCore.PredefinedProjection result;
			if (view.Projection == Xceed.Chart.GraphicsCore.ProjectionType.Orthogonal)
			{
				if (view.ViewerRotation == 90f)
				{
					result = Xceed.Chart.GraphicsCore.PredefinedProjection.View25DTurnLeft;
				}
				else if (view.ViewerRotation == 270f)
				{
					result = Xceed.Chart.GraphicsCore.PredefinedProjection.View25DDown;
				}
				else if (view.Elevation == 0f)
				{
					if (view.XDepth == 0f)
					{
						result = Xceed.Chart.GraphicsCore.PredefinedProjection.View2D;
					}
					else
					{
						result = Xceed.Chart.GraphicsCore.PredefinedProjection.View25DRight;
					}
				}
				else if (view.Elevation == 90f)
				{
					result = Xceed.Chart.GraphicsCore.PredefinedProjection.ViewDistantPerspective;
				}
				else
				{
					result = Xceed.Chart.GraphicsCore.PredefinedProjection.ViewSide;
				}
			}
			else if (view.Rotation != 0f && view.Elevation != 0f)
			{
				result = Xceed.Chart.GraphicsCore.PredefinedProjection.View3DTurnRight;
			}
			else if (view.Elevation != 0f)
			{
				result = Xceed.Chart.GraphicsCore.PredefinedProjection.View3DTurnLeft;
			}
			else
			{
				result = Xceed.Chart.GraphicsCore.PredefinedProjection.View3DLeft;
			}
			return result;
		}

		/// <summary>
		/// Replaces the list with the group of entries that the given projection belongs to, so the
		/// user chooses only within that group. Each case's group includes that case's own
		/// projection, and a value outside every case leaves the list empty.
		/// </summary>
		private void FillProjectionList(Xceed.Chart.GraphicsCore.PredefinedProjection projection)
		{
			this.m_ProjectionListBox.Items.Clear();
			switch (projection)
			{
				case Xceed.Chart.GraphicsCore.PredefinedProjection.View2D:
				case Xceed.Chart.GraphicsCore.PredefinedProjection.View25DRight:
				case Xceed.Chart.GraphicsCore.PredefinedProjection.View25DTurnRight:
				case Xceed.Chart.GraphicsCore.PredefinedProjection.View3DLeft:
				case Xceed.Chart.GraphicsCore.PredefinedProjection.View3DDown:
				case Xceed.Chart.GraphicsCore.PredefinedProjection.View3DTurnRight:
					this.m_ProjectionListBox.Items.Add(this.m_View2D);
					this.m_ProjectionListBox.Items.Add(this.m_View25DRight);
					this.m_ProjectionListBox.Items.Add(this.m_View25DTurnRight);
					this.m_ProjectionListBox.Items.Add(this.m_View3DLeft);
					this.m_ProjectionListBox.Items.Add(this.m_View3DDown);
					this.m_ProjectionListBox.Items.Add(this.m_View3DTurnRight);
					return;
				case Xceed.Chart.GraphicsCore.PredefinedProjection.View25DLeft:
				case Xceed.Chart.GraphicsCore.PredefinedProjection.View25DDown:
				case Xceed.Chart.GraphicsCore.PredefinedProjection.View3DUp:
					this.m_ProjectionListBox.Items.Add(this.m_View25DLeft);
					this.m_ProjectionListBox.Items.Add(this.m_View25DDown);
					this.m_ProjectionListBox.Items.Add(this.m_View3DUp);
					return;
				case Xceed.Chart.GraphicsCore.PredefinedProjection.View25DUp:
				case Xceed.Chart.GraphicsCore.PredefinedProjection.View25DTurnLeft:
				case Xceed.Chart.GraphicsCore.PredefinedProjection.View3DRight:
					this.m_ProjectionListBox.Items.Add(this.m_View25DUp);
					this.m_ProjectionListBox.Items.Add(this.m_View25DTurnLeft);
					this.m_ProjectionListBox.Items.Add(this.m_View3DRight);
					return;
				case Xceed.Chart.GraphicsCore.PredefinedProjection.ViewSide:
				case Xceed.Chart.GraphicsCore.PredefinedProjection.View3D:
				case Xceed.Chart.GraphicsCore.PredefinedProjection.View3DTurnLeft:
					this.m_ProjectionListBox.Items.Add(this.m_View2D);
					this.m_ProjectionListBox.Items.Add(this.m_ViewSide);
					this.m_ProjectionListBox.Items.Add(this.m_View3D);
					this.m_ProjectionListBox.Items.Add(this.m_View3DTurnLeft);
					return;
				case Xceed.Chart.GraphicsCore.PredefinedProjection.ViewDistantPerspective:
					this.m_ProjectionListBox.Items.Add(this.m_ViewDistantPerspective);
					return;
				default:
					return;
			}
		}

		/// <summary>
		/// Skipped during UpdatePageFromChart. A user selection rewrites the whole chart state, not
		/// only the projection.
		/// </summary>
		private void OnProjectionSelectedIndexChanged(object sender, System.EventArgs e)
		{
			if (this.m_Updating)
			{
				return;
			}
			this.UpdateChartFromPage();
		}

		/// <summary>
		/// Keeps left no greater than right: if left is dragged to 60 while right is 40, left is
		/// set back to 40 and the written width is 0. That assignment raises ValueChanged again;
		/// the nested call finds the bars in order and goes straight to UpdateChartFromPage.
		/// </summary>
		private void OnLeftMarginValueChanged(object sender, System.EventArgs e)
		{
			if (this.m_Updating)
			{
				return;
			}
			if (this.m_LeftMarginScrollBar.Value > this.m_RightMarginScrollBar.Value)
			{
				this.m_LeftMarginScrollBar.Value = this.m_RightMarginScrollBar.Value;
			}
			this.UpdateChartFromPage();
		}

		/// <summary>
		/// Mirrors the left handler by holding right at or above left, so the width written is
		/// never negative.
		/// </summary>
		private void OnRightMarginValueChanged(object sender, System.EventArgs e)
		{
			if (this.m_Updating)
			{
				return;
			}
			if (this.m_RightMarginScrollBar.Value < this.m_LeftMarginScrollBar.Value)
			{
				this.m_RightMarginScrollBar.Value = this.m_LeftMarginScrollBar.Value;
			}
			this.UpdateChartFromPage();
		}

		/// <summary>
		/// Applies the same rule vertically: top is pulled back to bottom when it passes it,
		/// keeping the height at zero or above.
		/// </summary>
		private void OnTopMarginValueChanged(object sender, System.EventArgs e)
		{
			if (this.m_Updating)
			{
				return;
			}
			if (this.m_TopMarginScrollBar.Value > this.m_BottomMarginScrollBar.Value)
			{
				this.m_TopMarginScrollBar.Value = this.m_BottomMarginScrollBar.Value;
			}
			this.UpdateChartFromPage();
		}

		/// <summary>
		/// Holds bottom at or above top: with top 50 and bottom dragged to 30, bottom returns to 50
		/// and the height written is 0.
		/// </summary>
		private void OnBottomMarginValueChanged(object sender, System.EventArgs e)
		{
			if (this.m_Updating)
			{
				return;
			}
			if (this.m_BottomMarginScrollBar.Value < this.m_TopMarginScrollBar.Value)
			{
				this.m_BottomMarginScrollBar.Value = this.m_TopMarginScrollBar.Value;
			}
			this.UpdateChartFromPage();
		}

		/// <summary>
		/// Writes the chosen mode together with the current projection and margins.
		/// </summary>
		private void OnMarginModeSelectedIndexChanged(object sender, System.EventArgs e)
		{
			if (this.m_Updating)
			{
				return;
			}
			this.UpdateChartFromPage();
		}
	}
}
