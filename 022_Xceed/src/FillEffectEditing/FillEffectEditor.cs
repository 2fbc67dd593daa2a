/*
 * A WinForms user control that edits one chart fill effect across five tabs: solid color,
 * gradient, image, pattern and advanced gradient. A shared transparency scroll bar and a one-item
 * preview box sit beside the tabs. The constructor stores the effect and builds the controls. The
 * Load handler then lays out the selectors, creates the image and advanced-gradient lists, copies
 * the effect's current values into every tab and takes a snapshot of its fill options. Event
 * handlers write each choice into FillEffect as it is made and redraw the preview through
 * previewUpdate. ApplyFillEffect casts the selected tab index to FillEffectType, calls the
 * matching setter, and applies transparency and the saved fill options last.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Windows.Forms;

using Xceed.Chart.GraphicsCore;
using Xceed.Chart.Utilities;

using App.Fills;
using ChartSettings;
using ColorSwatches;
using FillEffects;
using ImageZoomControls;
using Native.Patching;
using RecentFiles;

namespace FillEffectEditing
{
	/// <summary>
	/// GetFillEffect returns the same FillEffect field that every handler writes to. Callers that
	/// need the selected tab and colors folded in must call ApplyFillEffect first.
	/// </summary>
	internal class FillEffectEditor : System.Windows.Forms.UserControl
	{
		#region Fields

		/// <summary>
		/// The scroll bar's Maximum is 110, but the scroll handler clamps the shown and applied
		/// percentage to the range 0 through 100.
		/// </summary>
		private HScrollBar m_AlphaBar ;
		private Label m_AlphaLabel ;
		private Label m_AlphaText ;
		private System.Windows.Forms.ImageList m_ButtonImageList;
		private System.ComponentModel.IContainer components;
		private Label m_PreviewLabel;
		private EffectPreviewBox m_BrushPreview;
		private RecentFileList m_FileSelect;
		private Button m_DefinePatternButton;
		private AdvancedGradientSelector m_AdvGradSelector;

		private Xceed.Chart.UIControls.TabPage m_ColorTab;
		private Xceed.Chart.UIControls.TabPage m_PatternTab1;
		private Label m_EndColorLabel;
		private Label m_BeginColorLabel;
		private GroupBox m_PatternBox;
		private HatchPreviewControl m_HatchStyleCtrl;
		private Label m_HatchStyleText;
		private Xceed.Chart.UIControls.TabPage m_ImageTab;
		private System.Windows.Forms.CheckBox m_TransparencyCheckBox;
		private System.Windows.Forms.TextBox m_TransparencyText;
		private Label m_MaskLabel;
		private Button m_BrowseButton;
		private TextBox m_FileNameBox;
		private Label m_FileNameLabel;
		private GroupBox m_TextureBox;
		private ImageZoomPanel m_TextureSelect;
		private ToolBar m_ImageToolBar;
		private ToolBarButton m_ImageZoomIn;
		private ToolBarButton m_ImageZoomOut;
		private ToolBarButton m_ImageRemove;
		private Xceed.Chart.UIControls.TabPage m_AdvancedGradientTab;
		private TextBox m_StateBox;
		private Label m_StateLabel;
		private GroupBox m_VariantBox;
		private ToolBar m_AdvGradToolBar;
		private ToolBarButton m_AGEditState;
		private ToolBarButton m_AdvGradRemoveState;
		private ToolBarButton m_AdvGradZoomIn;
		private ToolBarButton m_AdvGradZoomOut;
		private ToolBarButton m_AGAddState;
		private ImageZoomPanel m_AdvGradPreview;
		private ComboBox m_GradientTypeComboBox;
		private Label m_GradientTypeLabel;
		private Xceed.Chart.UIControls.TabPage m_GradientTab;
		private GroupBox m_Gradients;
		private GradientFillGroup m_PresetGradients;
		private GroupBox m_GradStyle;
		private RadioButton rb6;
		private RadioButton rb4;
		private RadioButton rb3;
		private RadioButton rb2;
		private RadioButton rb5;
		private RadioButton rb1;
		private Label m_DescriptionLabel;
		private Label m_TextLabel;
		private Xceed.Chart.UIControls.TabControl m_TabbedArea;
		private Xceed.Chart.UIControls.ColorPicker m_SolidColorPicker;
		private Xceed.Chart.Standard.ColorButton m_BeginGradientColor;
		private Xceed.Chart.Standard.ColorButton m_EndGradientColor;
		private Xceed.Chart.Standard.ColorButton m_BeginAdvGradientColor;
		private Xceed.Chart.Standard.ColorButton m_EndAdvGradientColor;
		private Xceed.Chart.UIControls.Button m_ColorButton;
		private Button m_OkButton;
		/// <summary>
		/// Fill options edited through the Define dialog. The field stays null until the Load
		/// handler creates it, so ApplyFillEffect and ReloadFills-style callers need Load to have
		/// run.
		/// </summary>
		private FillEffectState m_FillOptions;
		/// <summary>
		/// Hatch style names, built on first use by getHatchTypeText and indexed by HatchStyle
		/// value.
		/// </summary>
		private string[] m_PatternNames;

		/// <summary>
		/// The effect being edited, shared by every handler in the control.
		/// </summary>
		protected Xceed.Chart.Standard.FillEffect FillEffect;

		/// <summary>
		/// Ids passed to NativeLoader.DecryptString to fill the advanced-gradient combo box, one
		/// entry per id in this order (25 entries). Combo index 0 selects the custom list, and any
		/// index i above 0 loads AdvancedGradientScheme i - 1.
		/// </summary>
		private static readonly int[] GradientTypeNameIds = new int[]
		{
			12324, 12340, 12368, 12392, 12420, 12446, 12456, 12470, 12482, 12498,
			12522, 12546, 12562, 12578, 12594, 12610, 12634, 12658, 12676, 12694,
			12708, 12722, 12734, 12746, 12768
		};

		// indexed by HatchStyle value
		private static readonly int[] HatchStyleNameIds = new int[]
		{
			14102, 14082, 14126, 14162, 13908, 14200, 12796, 12804, 12814, 12824,
			12834, 12844, 12854, 12864, 12874, 12884, 12894, 12904, 12914, 12964,
			13010, 13058, 13102, 13150, 13194, 13226, 13262, 13296, 13334, 13364,
			13398, 13450, 13498, 13536, 13570, 13602, 13634, 13652, 13664, 13696,
			13732, 13746, 13760, 13774, 13800, 13832, 13850, 13868, 13884, 13932,
			13974, 14016, 14052
		};

		#endregion

		#region Constructors

		/// <summary>
		/// Only stores the effect and builds the controls. Selector layout and loading the effect's
		/// values into the tabs wait for the Load event.
		/// </summary>
		public FillEffectEditor(Xceed.Chart.Standard.FillEffect fillEffect)
		{
			FillEffect = fillEffect;
			this.__InitializeComponent();
		}

		/// <summary>
		/// Starts from a FillEffect constructed with black when no effect is supplied.
		/// </summary>
		public FillEffectEditor()
		{
			FillEffect = new Xceed.Chart.Standard.FillEffect(Color.Black) ;

			this.__InitializeComponent();
		}

		#endregion

		#region Methods

		/// <summary>
		/// Writes the panel state into FillEffect. Load must have run first, because m_FillOptions is only
		/// created there.
		/// </summary>
		public void ApplyFillEffect()
		{
			// Tabs were added as Color, Gradient, Image, Pattern, Advanced Gradient, so each tab
			// position is used directly as a FillEffectType value.
			FillEffect.Type = (FillEffectType)m_TabbedArea.SelectedIndex;

			if(FillEffect.Type == FillEffectType.Gradient)
			{
				FillEffect.BeginColor = m_BeginGradientColor.Color;
				FillEffect.EndColor   = m_EndGradientColor.Color;
			}

			// The selected image path is written whatever the chosen type.
			FillEffect.ImageFileName = m_FileSelect.GetSelectedPath() ;

			// The pattern tab's From/To buttons are the m_BeginAdvGradientColor and
			// m_EndAdvGradientColor controls, so a pattern takes its colors from them.
			if(FillEffect.Type == FillEffectType.Pattern)
			{
				FillEffect.BeginColor = m_BeginAdvGradientColor.Color;
				FillEffect.EndColor   = m_EndAdvGradientColor.Color;
			}

			// The selected advanced gradient is stored whatever tab is active. With nothing
			// selected, the previous value stays.
			if(this.m_AdvGradSelector.GetSelectedItem() !=  null)
			{
				AdvancedGradientItem grad = (AdvancedGradientItem) this.m_AdvGradSelector.GetSelectedItem();
				FillEffect.AdvancedGradient = grad.GetGradient();
			}

			// Style, variant, hatch style and solid color were already written into FillEffect by
			// the tab handlers. Each setter is re-run with those stored values so the effect takes
			// the chosen type.
			switch (FillEffect.Type)
			{
				case FillEffectType.Solid:
					FillEffect.SetSolidColor(FillEffect.Color);
					break;
				case FillEffectType.Gradient:
					FillEffect.SetGradient(FillEffect.GradientStyle, FillEffect.GradientVariant, FillEffect.BeginColor, FillEffect.EndColor);
					break;
				case FillEffectType.Image:
					FillEffect.SetImage(FillEffect.ImageFileName);
					break;
				case FillEffectType.Pattern:
					FillEffect.SetPattern(FillEffect.HatchStyle, FillEffect.BeginColor, FillEffect.EndColor );
					break;
				case FillEffectType.AdvancedGradient:
					FillEffect.SetAdvancedGradient(FillEffect.AdvancedGradient);
					break;
			}

			// Transparency is set after the type-specific setter, then the fill options from
			// m_FillOptions are applied last, so they win over anything set above.
			FillEffect.SetTransparencyPercent( m_AlphaBar.Value ) ;
			m_FillOptions.ApplyTo( FillEffect);
		}

		/// <summary>
		/// Returns the live field without applying the tab state first.
		/// </summary>
		public Xceed.Chart.Standard.FillEffect GetFillEffect()
		{
			return FillEffect;
		}

		protected void ResetState()
		{
		}

		/// <summary>
		/// Both lists are created in __SetupBrushes, so this needs the Load handler to have run.
		/// </summary>
		internal void ReloadFills()
		{
			m_FileSelect.SaveEnabledEntries();
			m_AdvGradSelector.SaveEntries();
		}

		protected override void Dispose(bool disposing)
		{
			// components owns the image list created with it, so disposing it releases that list
			// too.
			if (disposing && components != null)
			{
				components.Dispose();
			}
			base.Dispose(disposing);
		}

		/// <summary>
		/// Builds and wires every designer control. m_FileSelect and m_AdvGradSelector are not
		/// created here but in __SetupBrushes. Layout stays suspended until all children are added.
		/// </summary>
		private void __InitializeComponent()
		{
			this.components = new System.ComponentModel.Container();
			System.Resources.ResourceManager resources = new System.Resources.ResourceManager(typeof(FillEffectEditor));
			this.m_ButtonImageList = new System.Windows.Forms.ImageList(this.components);
			this.m_AlphaBar = new System.Windows.Forms.HScrollBar();
			this.m_AlphaLabel = new System.Windows.Forms.Label();
			this.m_AlphaText = new System.Windows.Forms.Label();
			this.m_PreviewLabel = new System.Windows.Forms.Label();
			this.m_BrushPreview = new EffectPreviewBox();
			this.m_DefinePatternButton = new System.Windows.Forms.Button();
			this.m_ColorTab = new Xceed.Chart.UIControls.TabPage();
			this.m_SolidColorPicker = new Xceed.Chart.UIControls.ColorPicker();
			this.m_ColorButton = new Xceed.Chart.UIControls.Button();
			this.m_PatternTab1 = new Xceed.Chart.UIControls.TabPage();
			this.m_EndAdvGradientColor = new Xceed.Chart.Standard.ColorButton();
			this.m_BeginAdvGradientColor = new Xceed.Chart.Standard.ColorButton();
			this.m_EndColorLabel = new System.Windows.Forms.Label();
			this.m_BeginColorLabel = new System.Windows.Forms.Label();
			this.m_PatternBox = new System.Windows.Forms.GroupBox();
			this.m_HatchStyleCtrl = new HatchPreviewControl();
			this.m_HatchStyleText = new System.Windows.Forms.Label();
			this.m_ImageTab = new Xceed.Chart.UIControls.TabPage();
			this.m_TransparencyCheckBox = new System.Windows.Forms.CheckBox();
			this.m_TransparencyText = new System.Windows.Forms.TextBox();
			this.m_MaskLabel = new System.Windows.Forms.Label();
			this.m_BrowseButton = new System.Windows.Forms.Button();
			this.m_FileNameBox = new System.Windows.Forms.TextBox();
			this.m_FileNameLabel = new System.Windows.Forms.Label();
			this.m_TextureBox = new System.Windows.Forms.GroupBox();
			this.m_TextureSelect = new ImageZoomPanel();
			this.m_ImageToolBar = new System.Windows.Forms.ToolBar();
			this.m_ImageZoomIn = new System.Windows.Forms.ToolBarButton();
			this.m_ImageZoomOut = new System.Windows.Forms.ToolBarButton();
			this.m_ImageRemove = new System.Windows.Forms.ToolBarButton();
			this.m_AdvancedGradientTab = new Xceed.Chart.UIControls.TabPage();
			this.m_StateBox = new System.Windows.Forms.TextBox();
			this.m_StateLabel = new System.Windows.Forms.Label();
			this.m_VariantBox = new System.Windows.Forms.GroupBox();
			this.m_AdvGradToolBar = new System.Windows.Forms.ToolBar();
			this.m_AGEditState = new System.Windows.Forms.ToolBarButton();
			this.m_AdvGradRemoveState = new System.Windows.Forms.ToolBarButton();
			this.m_AdvGradZoomIn = new System.Windows.Forms.ToolBarButton();
			this.m_AdvGradZoomOut = new System.Windows.Forms.ToolBarButton();
			this.m_AGAddState = new System.Windows.Forms.ToolBarButton();
			this.m_AdvGradPreview = new ImageZoomPanel();
			this.m_GradientTypeComboBox = new System.Windows.Forms.ComboBox();
			this.m_GradientTypeLabel = new System.Windows.Forms.Label();
			this.m_GradientTab = new Xceed.Chart.UIControls.TabPage();
			this.m_EndGradientColor = new Xceed.Chart.Standard.ColorButton();
			this.m_BeginGradientColor = new Xceed.Chart.Standard.ColorButton();
			this.m_Gradients = new System.Windows.Forms.GroupBox();
			this.m_PresetGradients = new GradientFillGroup();
			this.m_GradStyle = new System.Windows.Forms.GroupBox();
			this.rb6 = new System.Windows.Forms.RadioButton();
			this.rb4 = new System.Windows.Forms.RadioButton();
			this.rb3 = new System.Windows.Forms.RadioButton();
			this.rb2 = new System.Windows.Forms.RadioButton();
			this.rb5 = new System.Windows.Forms.RadioButton();
			this.rb1 = new System.Windows.Forms.RadioButton();
			this.m_DescriptionLabel = new System.Windows.Forms.Label();
			this.m_TextLabel = new System.Windows.Forms.Label();
			this.m_TabbedArea = new Xceed.Chart.UIControls.TabControl();
			this.m_OkButton = new System.Windows.Forms.Button();
			this.m_ColorTab.SuspendLayout();
			this.m_PatternTab1.SuspendLayout();
			this.m_PatternBox.SuspendLayout();
			this.m_ImageTab.SuspendLayout();
			this.m_TextureBox.SuspendLayout();
			this.m_AdvancedGradientTab.SuspendLayout();
			this.m_VariantBox.SuspendLayout();
			this.m_GradientTab.SuspendLayout();
			this.m_Gradients.SuspendLayout();
			this.m_GradStyle.SuspendLayout();
			this.m_TabbedArea.SuspendLayout();
			this.SuspendLayout();
			// 
			// m_ButtonImageList
			// 
			this.m_ButtonImageList.ImageSize = new System.Drawing.Size(16, 16);
			this.m_ButtonImageList.ImageStream = ((System.Windows.Forms.ImageListStreamer)(resources.GetObject("m_ButtonImageList.ImageStream")));
			this.m_ButtonImageList.TransparentColor = System.Drawing.Color.Transparent;
			// 
			// m_AlphaBar
			// 
			this.m_AlphaBar.Location = new System.Drawing.Point(84, 317);
			this.m_AlphaBar.Maximum = 110;
			this.m_AlphaBar.Name = "m_AlphaBar";
			this.m_AlphaBar.Size = new System.Drawing.Size(172, 16);
			this.m_AlphaBar.TabIndex = 4;
			this.m_AlphaBar.Scroll += new System.Windows.Forms.ScrollEventHandler(this.m_AlphaBar_Scroll);
			// 
			// m_AlphaLabel
			// 
			this.m_AlphaLabel.Location = new System.Drawing.Point(267, 318);
			this.m_AlphaLabel.Name = "m_AlphaLabel";
			this.m_AlphaLabel.Size = new System.Drawing.Size(44, 15);
			this.m_AlphaLabel.TabIndex = 2;
			// 
			// m_AlphaText
			// 
			this.m_AlphaText.Location = new System.Drawing.Point(2, 318);
			this.m_AlphaText.Name = "m_AlphaText";
			this.m_AlphaText.Size = new System.Drawing.Size(78, 15);
			this.m_AlphaText.TabIndex = 3;
			this.m_AlphaText.Text = "Transparency";
			// 
			// m_PreviewLabel
			// 
			this.m_PreviewLabel.Location = new System.Drawing.Point(327, 195);
			this.m_PreviewLabel.Name = "m_PreviewLabel";
			this.m_PreviewLabel.Size = new System.Drawing.Size(58, 14);
			this.m_PreviewLabel.TabIndex = 5;
			this.m_PreviewLabel.Text = "Preview";
			// 
			// m_BrushPreview
			// 
			this.m_BrushPreview.SetAllowDragging(false);
			this.m_BrushPreview.SetAllowDropping(false);
			this.m_BrushPreview.SetAllowReordering(false);
			this.m_BrushPreview.SetBorder(ChartContext.FixedSingle);
			this.m_BrushPreview.Location = new System.Drawing.Point(327, 217);
			this.m_BrushPreview.SetLockSelection(false);
			this.m_BrushPreview.SetColumns(8);
			this.m_BrushPreview.SetRows(8);
			this.m_BrushPreview.Name = "m_BrushPreview";
			this.m_BrushPreview.SetItemSpacing(new System.Drawing.Size(1, 1));
			this.m_BrushPreview.SetItemSize(new System.Drawing.Size(10, 10));
			this.m_BrushPreview.SetMultipleSelection(true);
			this.m_BrushPreview.SetShowToolTips(true);
			this.m_BrushPreview.SetDataSource(null);
			this.m_BrushPreview.SetSelectedIndex(-1);
			this.m_BrushPreview.Size = new System.Drawing.Size(90, 92);
			this.m_BrushPreview.TabIndex = 6;
			// 
			// m_DefinePatternButton
			// 
			this.m_DefinePatternButton.Location = new System.Drawing.Point(327, 162);
			this.m_DefinePatternButton.Name = "m_DefinePatternButton";
			this.m_DefinePatternButton.Size = new System.Drawing.Size(91, 23);
			this.m_DefinePatternButton.TabIndex = 5;
			this.m_DefinePatternButton.Text = "Define...";
			this.m_DefinePatternButton.Click += new System.EventHandler(this.definePatternButton_Click);
			// 
			// m_ColorTab
			// 
			this.m_ColorTab.Caption = "Color";
			this.m_ColorTab.Controls.Add(this.m_SolidColorPicker);
			this.m_ColorTab.Controls.Add(this.m_ColorButton);
			this.m_ColorTab.Name = "m_ColorTab";
			this.m_ColorTab.TabIndex = 0;
			// 
			// m_SolidColorPicker
			// 
			this.m_SolidColorPicker.Dock = System.Windows.Forms.DockStyle.Top;
			this.m_SolidColorPicker.Location = new System.Drawing.Point(0, 0);
			this.m_SolidColorPicker.Name = "m_SolidColorPicker";
			this.m_SolidColorPicker.Size = new System.Drawing.Size(311, 252);
			this.m_SolidColorPicker.TabIndex = 3;
			this.m_SolidColorPicker.ColorChanged += new System.EventHandler(this.m_SolidColorPicker_ColorChanged);
			// 
			// m_ColorButton
			// 
			this.m_ColorButton.Dock = System.Windows.Forms.DockStyle.Bottom;
			this.m_ColorButton.Location = new System.Drawing.Point(0, 256);
			this.m_ColorButton.Name = "m_ColorButton";
			this.m_ColorButton.Size = new System.Drawing.Size(311, 25);
			this.m_ColorButton.TabIndex = 8;
			this.m_ColorButton.Text = "Choose...";
			this.m_ColorButton.Click += new System.EventHandler(this.colorButton_Click);
			// 
			// m_PatternTab1
			// 
			this.m_PatternTab1.Caption = NativeLoader.DecryptString(9966);
			this.m_PatternTab1.Controls.Add(this.m_EndAdvGradientColor);
			this.m_PatternTab1.Controls.Add(this.m_BeginAdvGradientColor);
			this.m_PatternTab1.Controls.Add(this.m_EndColorLabel);
			this.m_PatternTab1.Controls.Add(this.m_BeginColorLabel);
			this.m_PatternTab1.Controls.Add(this.m_PatternBox);
			this.m_PatternTab1.Name = "m_PatternTab1";
			this.m_PatternTab1.TabIndex = 3;
			// 
			// m_EndAdvGradientColor
			// 
			this.m_EndAdvGradientColor.ButtonImageType = Xceed.Chart.Standard.ButtonImageType.Arrow;
			this.m_EndAdvGradientColor.DrawImageBoundRect = true;
			this.m_EndAdvGradientColor.Location = new System.Drawing.Point(216, 8);
			this.m_EndAdvGradientColor.Name = "m_EndAdvGradientColor";
			this.m_EndAdvGradientColor.Size = new System.Drawing.Size(80, 23);
			this.m_EndAdvGradientColor.TabIndex = 6;
			this.m_EndAdvGradientColor.ColorChanged += new System.EventHandler(this.endAdvGradient_ColorChanged);
			// 
			// m_BeginAdvGradientColor
			// 
			this.m_BeginAdvGradientColor.ButtonImageType = Xceed.Chart.Standard.ButtonImageType.Arrow;
			this.m_BeginAdvGradientColor.DrawImageBoundRect = true;
			this.m_BeginAdvGradientColor.Location = new System.Drawing.Point(72, 8);
			this.m_BeginAdvGradientColor.Name = "m_BeginAdvGradientColor";
			this.m_BeginAdvGradientColor.Size = new System.Drawing.Size(80, 23);
			this.m_BeginAdvGradientColor.TabIndex = 5;
			this.m_BeginAdvGradientColor.ColorChanged += new System.EventHandler(this.beginAdvGradient_ColorChanged);
			// 
			// m_EndColorLabel
			// 
			this.m_EndColorLabel.Location = new System.Drawing.Point(157, 13);
			this.m_EndColorLabel.Name = "m_EndColorLabel";
			this.m_EndColorLabel.Size = new System.Drawing.Size(62, 14);
			this.m_EndColorLabel.TabIndex = 4;
			this.m_EndColorLabel.Text = " To";
			// 
			// m_BeginColorLabel
			// 
			this.m_BeginColorLabel.Location = new System.Drawing.Point(4, 13);
			this.m_BeginColorLabel.Name = "m_BeginColorLabel";
			this.m_BeginColorLabel.Size = new System.Drawing.Size(64, 14);
			this.m_BeginColorLabel.TabIndex = 3;
			this.m_BeginColorLabel.Text = "From";
			// 
			// m_PatternBox
			// 
			this.m_PatternBox.Controls.Add(this.m_HatchStyleCtrl);
			this.m_PatternBox.Controls.Add(this.m_HatchStyleText);
			this.m_PatternBox.Location = new System.Drawing.Point(2, 38);
			this.m_PatternBox.Name = NativeLoader.DecryptString(10200);
			this.m_PatternBox.Size = new System.Drawing.Size(307, 237);
			this.m_PatternBox.TabIndex = 0;
			this.m_PatternBox.TabStop = false;
			this.m_PatternBox.Text = NativeLoader.DecryptString(10222);
			// 
			// m_HatchStyleCtrl
			// 
			this.m_HatchStyleCtrl.SetAllowDragging(false);
			this.m_HatchStyleCtrl.SetAllowDropping(false);
			this.m_HatchStyleCtrl.SetAllowReordering(false);
			this.m_HatchStyleCtrl.SetBeginColor(System.Drawing.Color.White);
			this.m_HatchStyleCtrl.SetEndColor(System.Drawing.Color.Black);
			this.m_HatchStyleCtrl.SetBorder(ChartContext.FixedSingle);
			this.m_HatchStyleCtrl.Location = new System.Drawing.Point(9, 18);
			this.m_HatchStyleCtrl.SetLockSelection(false);
			this.m_HatchStyleCtrl.SetColumns(8);
			this.m_HatchStyleCtrl.SetRows(8);
			this.m_HatchStyleCtrl.Name = NativeLoader.DecryptString(10242);
			this.m_HatchStyleCtrl.SetItemSpacing(new System.Drawing.Size(2, 2));
			this.m_HatchStyleCtrl.SetItemSize(new System.Drawing.Size(40, 40));
			this.m_HatchStyleCtrl.SetMultipleSelection(true);
			this.m_HatchStyleCtrl.SetShowToolTips(true);
			this.m_HatchStyleCtrl.SetDataSource(null);
			this.m_HatchStyleCtrl.SetSelectedIndex(-1);
			this.m_HatchStyleCtrl.Size = new System.Drawing.Size(289, 181);
			this.m_HatchStyleCtrl.TabIndex = 2;
			this.m_HatchStyleCtrl.SelectionChanged += new System.EventHandler(this.OnPatternClick);
			// 
			// m_HatchStyleText
			// 
			this.m_HatchStyleText.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
			this.m_HatchStyleText.Location = new System.Drawing.Point(9, 208);
			this.m_HatchStyleText.Name = NativeLoader.DecryptString(10290);
			this.m_HatchStyleText.Size = new System.Drawing.Size(289, 23);
			this.m_HatchStyleText.TabIndex = 1;
			this.m_HatchStyleText.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// m_ImageTab
			// 
			this.m_ImageTab.Caption = NativeLoader.DecryptString(10326);
			this.m_ImageTab.Controls.Add(this.m_TransparencyCheckBox);
			this.m_ImageTab.Controls.Add(this.m_TransparencyText);
			this.m_ImageTab.Controls.Add(this.m_MaskLabel);
			this.m_ImageTab.Controls.Add(this.m_BrowseButton);
			this.m_ImageTab.Controls.Add(this.m_FileNameBox);
			this.m_ImageTab.Controls.Add(this.m_FileNameLabel);
			this.m_ImageTab.Controls.Add(this.m_TextureBox);
			this.m_ImageTab.Name = NativeLoader.DecryptString(10340);
			this.m_ImageTab.TabIndex = 2;
			// 
			// m_TransparencyCheckBox
			// 
			this.m_TransparencyCheckBox.Location = new System.Drawing.Point(67, 257);
			this.m_TransparencyCheckBox.Name = "m_TransparencyCheckBox";
			this.m_TransparencyCheckBox.Size = new System.Drawing.Size(104, 18);
			this.m_TransparencyCheckBox.TabIndex = 6;
			this.m_TransparencyCheckBox.Text = "Transparent";
			this.m_TransparencyCheckBox.CheckedChanged += new System.EventHandler(this.m_TransparencyCheckBox_CheckedChanged);
			// 
			// m_TransparencyText
			// 
			this.m_TransparencyText.Location = new System.Drawing.Point(67, 234);
			this.m_TransparencyText.Name = "m_TransparencyText";
			this.m_TransparencyText.Size = new System.Drawing.Size(203, 20);
			this.m_TransparencyText.TabIndex = 5;
			this.m_TransparencyText.Text = "";
			this.m_TransparencyText.TextChanged += new System.EventHandler(this.m_TransparencyText_TextChanged);
			// 
			// m_MaskLabel
			// 
			this.m_MaskLabel.Location = new System.Drawing.Point(10, 236);
			this.m_MaskLabel.Name = "m_MaskLabel";
			this.m_MaskLabel.Size = new System.Drawing.Size(62, 18);
			this.m_MaskLabel.TabIndex = 4;
			this.m_MaskLabel.Text = "Mask";
			// 
			// m_BrowseButton
			// 
			this.m_BrowseButton.Location = new System.Drawing.Point(274, 211);
			this.m_BrowseButton.Name = NativeLoader.DecryptString(10512);
			this.m_BrowseButton.Size = new System.Drawing.Size(24, 20);
			this.m_BrowseButton.TabIndex = 3;
			this.m_BrowseButton.Text = NativeLoader.DecryptString(10550);
			this.m_BrowseButton.Click += new System.EventHandler(this.pictureSelectTexture_Click);
			// 
			// m_FileNameBox
			// 
			this.m_FileNameBox.Enabled = false;
			this.m_FileNameBox.Location = new System.Drawing.Point(67, 211);
			this.m_FileNameBox.Name = NativeLoader.DecryptString(10562);
			this.m_FileNameBox.ReadOnly = true;
			this.m_FileNameBox.Size = new System.Drawing.Size(203, 20);
			this.m_FileNameBox.TabIndex = 2;
			this.m_FileNameBox.Text = "";
			// 
			// m_FileNameLabel
			// 
			this.m_FileNameLabel.Location = new System.Drawing.Point(10, 213);
			this.m_FileNameLabel.Name = NativeLoader.DecryptString(10606);
			this.m_FileNameLabel.Size = new System.Drawing.Size(62, 18);
			this.m_FileNameLabel.TabIndex = 1;
			this.m_FileNameLabel.Text = NativeLoader.DecryptString(10622);
			// 
			// m_TextureBox
			// 
			this.m_TextureBox.Controls.Add(this.m_TextureSelect);
			this.m_TextureBox.Controls.Add(this.m_ImageToolBar);
			this.m_TextureBox.Location = new System.Drawing.Point(4, 1);
			this.m_TextureBox.Name = "m_TextureBox";
			this.m_TextureBox.Size = new System.Drawing.Size(299, 205);
			this.m_TextureBox.TabIndex = 0;
			this.m_TextureBox.TabStop = false;
			this.m_TextureBox.Text = "Image";
			// 
			// m_TextureSelect
			// 
			this.m_TextureSelect.AutoScroll = true;
			this.m_TextureSelect.ImageSelector = null;
			this.m_TextureSelect.Location = new System.Drawing.Point(5, 15);
			this.m_TextureSelect.Name = "m_TextureSelect";
			this.m_TextureSelect.Size = new System.Drawing.Size(290, 158);
			this.m_TextureSelect.TabIndex = 2;
			// 
			// m_ImageToolBar
			// 
			this.m_ImageToolBar.Buttons.AddRange(new System.Windows.Forms.ToolBarButton[] {
																								 this.m_ImageZoomIn,
																								 this.m_ImageZoomOut,
																								 this.m_ImageRemove});
			this.m_ImageToolBar.ButtonSize = new System.Drawing.Size(23, 22);
			this.m_ImageToolBar.Dock = System.Windows.Forms.DockStyle.Bottom;
			this.m_ImageToolBar.DropDownArrows = true;
			this.m_ImageToolBar.ImageList = this.m_ButtonImageList;
			this.m_ImageToolBar.Location = new System.Drawing.Point(3, 174);
			this.m_ImageToolBar.Name = NativeLoader.DecryptString(10754);
			this.m_ImageToolBar.ShowToolTips = true;
			this.m_ImageToolBar.Size = new System.Drawing.Size(293, 28);
			this.m_ImageToolBar.TabIndex = 1;
			this.m_ImageToolBar.ButtonClick += new System.Windows.Forms.ToolBarButtonClickEventHandler(this.OnImageToolBarItemClick);
			// 
			// m_ImageZoomIn
			// 
			this.m_ImageZoomIn.ImageIndex = 0;
			this.m_ImageZoomIn.ToolTipText = NativeLoader.DecryptString(10796);
			// 
			// m_ImageZoomOut
			// 
			this.m_ImageZoomOut.Enabled = false;
			this.m_ImageZoomOut.ImageIndex = 1;
			this.m_ImageZoomOut.ToolTipText = NativeLoader.DecryptString(10814);
			// 
			// m_ImageRemove
			// 
			this.m_ImageRemove.Enabled = false;
			this.m_ImageRemove.ImageIndex = 2;
			this.m_ImageRemove.ToolTipText = "Remove Texture";
			// 
			// m_AdvancedGradientTab
			// 
			this.m_AdvancedGradientTab.Caption = "Advanced Gradient";
			this.m_AdvancedGradientTab.Controls.Add(this.m_StateBox);
			this.m_AdvancedGradientTab.Controls.Add(this.m_StateLabel);
			this.m_AdvancedGradientTab.Controls.Add(this.m_VariantBox);
			this.m_AdvancedGradientTab.Controls.Add(this.m_GradientTypeComboBox);
			this.m_AdvancedGradientTab.Controls.Add(this.m_GradientTypeLabel);
			this.m_AdvancedGradientTab.Name = "m_AdvancedGradientTab";
			this.m_AdvancedGradientTab.TabIndex = 4;
			// 
			// m_StateBox
			// 
			this.m_StateBox.Location = new System.Drawing.Point(121, 228);
			this.m_StateBox.Name = NativeLoader.DecryptString(10938);
			this.m_StateBox.Size = new System.Drawing.Size(182, 20);
			this.m_StateBox.TabIndex = 6;
			this.m_StateBox.Text = "";
			this.m_StateBox.TextChanged += new System.EventHandler(this.m_StateBox_TextChanged);
			// 
			// m_StateLabel
			// 
			this.m_StateLabel.Location = new System.Drawing.Point(4, 231);
			this.m_StateLabel.Name = NativeLoader.DecryptString(10970);
			this.m_StateLabel.Size = new System.Drawing.Size(113, 17);
			this.m_StateLabel.TabIndex = 5;
			this.m_StateLabel.Text = NativeLoader.DecryptString(10988);
			// 
			// m_VariantBox
			// 
			this.m_VariantBox.Controls.Add(this.m_AdvGradToolBar);
			this.m_VariantBox.Controls.Add(this.m_AdvGradPreview);
			this.m_VariantBox.Location = new System.Drawing.Point(4, 1);
			this.m_VariantBox.Name = "m_VariantBox";
			this.m_VariantBox.Size = new System.Drawing.Size(299, 216);
			this.m_VariantBox.TabIndex = 4;
			this.m_VariantBox.TabStop = false;
			this.m_VariantBox.Text = "Type of Gradient";
			// 
			// m_AdvGradToolBar
			// 
			this.m_AdvGradToolBar.Buttons.AddRange(new System.Windows.Forms.ToolBarButton[] {
																								 this.m_AGEditState,
																								 this.m_AdvGradRemoveState,
																								 this.m_AdvGradZoomIn,
																								 this.m_AdvGradZoomOut,
																								 this.m_AGAddState});
			this.m_AdvGradToolBar.Dock = System.Windows.Forms.DockStyle.Bottom;
			this.m_AdvGradToolBar.DropDownArrows = true;
			this.m_AdvGradToolBar.ImageList = this.m_ButtonImageList;
			this.m_AdvGradToolBar.Location = new System.Drawing.Point(3, 185);
			this.m_AdvGradToolBar.Name = "m_AdvGradToolBar";
			this.m_AdvGradToolBar.ShowToolTips = true;
			this.m_AdvGradToolBar.Size = new System.Drawing.Size(293, 28);
			this.m_AdvGradToolBar.TabIndex = 4;
			this.m_AdvGradToolBar.ButtonClick += new System.Windows.Forms.ToolBarButtonClickEventHandler(this.OnAdvGradToolBarItemClick);
			// 
			// m_AGEditState
			// 
			this.m_AGEditState.ImageIndex = 3;
			this.m_AGEditState.ToolTipText = "Edit gradient color";
			// 
			// m_AdvGradRemoveState
			// 
			this.m_AdvGradRemoveState.ImageIndex = 2;
			this.m_AdvGradRemoveState.ToolTipText = "Remove gradient color change";
			// 
			// m_AdvGradZoomIn
			// 
			this.m_AdvGradZoomIn.ImageIndex = 0;
			this.m_AdvGradZoomIn.ToolTipText = NativeLoader.DecryptString(11108);
			// 
			// m_AdvGradZoomOut
			// 
			this.m_AdvGradZoomOut.ImageIndex = 1;
			this.m_AdvGradZoomOut.ToolTipText = NativeLoader.DecryptString(11126);
			// 
			// m_AGAddState
			// 
			this.m_AGAddState.ImageIndex = 4;
			this.m_AGAddState.ToolTipText = "Add gradient color change";
			// 
			// m_AdvGradPreview
			// 
			this.m_AdvGradPreview.AutoScroll = true;
			this.m_AdvGradPreview.ImageSelector = null;
			this.m_AdvGradPreview.Location = new System.Drawing.Point(5, 15);
			this.m_AdvGradPreview.Name = "m_AdvGradPreview";
			this.m_AdvGradPreview.Size = new System.Drawing.Size(290, 171);
			this.m_AdvGradPreview.TabIndex = 3;
			// 
			// m_GradientTypeComboBox
			// 
			this.m_GradientTypeComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			this.m_GradientTypeComboBox.Location = new System.Drawing.Point(121, 252);
			this.m_GradientTypeComboBox.Name = "m_GradientTypeComboBox";
			this.m_GradientTypeComboBox.Size = new System.Drawing.Size(182, 21);
			this.m_GradientTypeComboBox.TabIndex = 1;
			this.m_GradientTypeComboBox.SelectedIndexChanged += new System.EventHandler(this.OnGradientTypeChanged);
			// 
			// m_GradientTypeLabel
			// 
			this.m_GradientTypeLabel.Location = new System.Drawing.Point(4, 256);
			this.m_GradientTypeLabel.Name = "m_GradientTypeLabel";
			this.m_GradientTypeLabel.Size = new System.Drawing.Size(113, 17);
			this.m_GradientTypeLabel.TabIndex = 0;
			this.m_GradientTypeLabel.Text = "Advanced Gradient";
			// 
			// m_GradientTab
			// 
			this.m_GradientTab.Caption = "Gradient";
			this.m_GradientTab.Controls.Add(this.m_EndGradientColor);
			this.m_GradientTab.Controls.Add(this.m_BeginGradientColor);
			this.m_GradientTab.Controls.Add(this.m_Gradients);
			this.m_GradientTab.Controls.Add(this.m_GradStyle);
			this.m_GradientTab.Controls.Add(this.m_DescriptionLabel);
			this.m_GradientTab.Controls.Add(this.m_TextLabel);
			this.m_GradientTab.Name = "m_GradientTab";
			this.m_GradientTab.TabIndex = 1;
			// 
			// m_EndGradientColor
			// 
			this.m_EndGradientColor.ButtonImageType = Xceed.Chart.Standard.ButtonImageType.Arrow;
			this.m_EndGradientColor.DrawImageBoundRect = true;
			this.m_EndGradientColor.Location = new System.Drawing.Point(136, 32);
			this.m_EndGradientColor.Name = "m_EndGradientColor";
			this.m_EndGradientColor.Size = new System.Drawing.Size(96, 23);
			this.m_EndGradientColor.TabIndex = 7;
			this.m_EndGradientColor.ColorChanged += new System.EventHandler(this.endProgressive_ColorChanged);
			// 
			// m_BeginGradientColor
			// 
			this.m_BeginGradientColor.ButtonImageType = Xceed.Chart.Standard.ButtonImageType.Arrow;
			this.m_BeginGradientColor.DrawImageBoundRect = true;
			this.m_BeginGradientColor.Location = new System.Drawing.Point(16, 32);
			this.m_BeginGradientColor.Name = "m_BeginGradientColor";
			this.m_BeginGradientColor.Size = new System.Drawing.Size(96, 23);
			this.m_BeginGradientColor.TabIndex = 6;
			this.m_BeginGradientColor.ColorChanged += new System.EventHandler(this.beginProgressive_ColorChanged);
			// 
			// m_Gradients
			// 
			this.m_Gradients.Controls.Add(this.m_PresetGradients);
			this.m_Gradients.Location = new System.Drawing.Point(132, 81);
			this.m_Gradients.Name = "m_Gradients";
			this.m_Gradients.Size = new System.Drawing.Size(166, 173);
			this.m_Gradients.TabIndex = 5;
			this.m_Gradients.TabStop = false;
			this.m_Gradients.Text = "Gradients";
			// 
			// m_PresetGradients
			// 
			this.m_PresetGradients.SetAllowDragging(false);
			this.m_PresetGradients.SetAllowDropping(false);
			this.m_PresetGradients.SetAllowReordering(false);
			this.m_PresetGradients.SetStartColor(System.Drawing.Color.White);
			this.m_PresetGradients.SetEndColor(System.Drawing.Color.Black);
			this.m_PresetGradients.SetGradientStyle(GradientStyle.Horizontal);
			this.m_PresetGradients.SetBorder(ChartContext.FixedSingle);
			this.m_PresetGradients.Location = new System.Drawing.Point(3, 15);
			this.m_PresetGradients.SetLockSelection(false);
			this.m_PresetGradients.SetColumns(8);
			this.m_PresetGradients.SetRows(8);
			this.m_PresetGradients.Name = "m_PresetGradients";
			this.m_PresetGradients.SetItemSpacing(new System.Drawing.Size(2, 2));
			this.m_PresetGradients.SetItemSize(new System.Drawing.Size(40, 40));
			this.m_PresetGradients.SetMultipleSelection(true);
			this.m_PresetGradients.SetShowToolTips(true);
			this.m_PresetGradients.SetDataSource(null);
			this.m_PresetGradients.SetSelectedIndex(-1);
			this.m_PresetGradients.Size = new System.Drawing.Size(155, 155);
			this.m_PresetGradients.TabIndex = 0;
			this.m_PresetGradients.SelectionChanged += new System.EventHandler(this.OnGradientPatternClick);
			// 
			// m_GradStyle
			// 
			this.m_GradStyle.Controls.Add(this.rb6);
			this.m_GradStyle.Controls.Add(this.rb4);
			this.m_GradStyle.Controls.Add(this.rb3);
			this.m_GradStyle.Controls.Add(this.rb2);
			this.m_GradStyle.Controls.Add(this.rb5);
			this.m_GradStyle.Controls.Add(this.rb1);
			this.m_GradStyle.Location = new System.Drawing.Point(9, 81);
			this.m_GradStyle.Name = "m_GradStyle";
			this.m_GradStyle.Size = new System.Drawing.Size(115, 173);
			this.m_GradStyle.TabIndex = 4;
			this.m_GradStyle.TabStop = false;
			this.m_GradStyle.Text = "Style";
			// 
			// rb6
			// 
			this.rb6.Location = new System.Drawing.Point(12, 147);
			this.rb6.Name = "rb6";
			this.rb6.Size = new System.Drawing.Size(99, 16);
			this.rb6.TabIndex = 5;
			this.rb6.Text = "Radial Rectangle";
			this.rb6.CheckedChanged += new System.EventHandler(this.rb6_CheckedChanged);
			// 
			// rb4
			// 
			this.rb4.Location = new System.Drawing.Point(12, 121);
			this.rb4.Name = "rb4";
			this.rb4.Size = new System.Drawing.Size(99, 16);
			this.rb4.TabIndex = 4;
			this.rb4.Text = "Center";
			this.rb4.CheckedChanged += new System.EventHandler(this.rb4_CheckedChanged);
			// 
			// rb3
			// 
			this.rb3.Location = new System.Drawing.Point(12, 95);
			this.rb3.Name = "rb3";
			this.rb3.Size = new System.Drawing.Size(99, 16);
			this.rb3.TabIndex = 3;
			this.rb3.Text = "Diagonal Right";
			this.rb3.CheckedChanged += new System.EventHandler(this.rb3_CheckedChanged);
			// 
			// rb2
			// 
			this.rb2.Location = new System.Drawing.Point(12, 69);
			this.rb2.Name = "rb2";
			this.rb2.Size = new System.Drawing.Size(99, 16);
			this.rb2.TabIndex = 2;
			this.rb2.Text = "Diagonal Left";
			this.rb2.CheckedChanged += new System.EventHandler(this.rb2_CheckedChanged);
			// 
			// rb5
			// 
			this.rb5.Location = new System.Drawing.Point(12, 43);
			this.rb5.Name = "rb5";
			this.rb5.Size = new System.Drawing.Size(99, 16);
			this.rb5.TabIndex = 1;
			this.rb5.Text = "Vertical";
			this.rb5.CheckedChanged += new System.EventHandler(this.rb5_CheckedChanged);
			// 
			// rb1
			// 
			this.rb1.Location = new System.Drawing.Point(12, 17);
			this.rb1.Name = "rb1";
			this.rb1.Size = new System.Drawing.Size(99, 16);
			this.rb1.TabIndex = 0;
			this.rb1.Text = "Horizontal";
			this.rb1.CheckedChanged += new System.EventHandler(this.rb1_CheckedChanged);
			// 
			// m_DescriptionLabel
			// 
			this.m_DescriptionLabel.Location = new System.Drawing.Point(136, 16);
			this.m_DescriptionLabel.Name = "m_DescriptionLabel";
			this.m_DescriptionLabel.Size = new System.Drawing.Size(83, 16);
			this.m_DescriptionLabel.TabIndex = 3;
			this.m_DescriptionLabel.Text = "Gradient";
			// 
			// m_TextLabel
			// 
			this.m_TextLabel.Location = new System.Drawing.Point(16, 16);
			this.m_TextLabel.Name = "m_TextLabel";
			this.m_TextLabel.Size = new System.Drawing.Size(80, 16);
			this.m_TextLabel.TabIndex = 2;
			this.m_TextLabel.Text = "Style";
			// 
			// m_TabbedArea
			// 
			this.m_TabbedArea.AllowTabReorder = false;
			this.m_TabbedArea.Controls.Add(this.m_ColorTab);
			this.m_TabbedArea.Controls.Add(this.m_GradientTab);
			this.m_TabbedArea.Controls.Add(this.m_ImageTab);
			this.m_TabbedArea.Controls.Add(this.m_PatternTab1);
			this.m_TabbedArea.Controls.Add(this.m_AdvancedGradientTab);
			this.m_TabbedArea.HasArrows = false;
			this.m_TabbedArea.Location = new System.Drawing.Point(1, 2);
			this.m_TabbedArea.Name = "m_TabbedArea";
			this.m_TabbedArea.SelectedIndex = 0;
			this.m_TabbedArea.SelectedTab = this.m_ColorTab;
			this.m_TabbedArea.Size = new System.Drawing.Size(316, 308);
			this.m_TabbedArea.TabIndex = 0;
			// 
			// m_OkButton
			// 
			this.m_OkButton.Location = new System.Drawing.Point(327, 128);
			this.m_OkButton.Name = "m_OkButton";
			this.m_OkButton.Size = new System.Drawing.Size(91, 23);
			this.m_OkButton.TabIndex = 4;
			this.m_OkButton.Text = "Filters...";
			this.m_OkButton.Click += new System.EventHandler(this.okButton_Click);
			// 
			// FillEffectForm
			// 
			this.Controls.Add(this.m_OkButton);
			this.Controls.Add(this.m_DefinePatternButton);
			this.Controls.Add(this.m_BrushPreview);
			this.Controls.Add(this.m_PreviewLabel);
			this.Controls.Add(this.m_AlphaText);
			this.Controls.Add(this.m_AlphaLabel);
			this.Controls.Add(this.m_AlphaBar);
			this.Controls.Add(this.m_TabbedArea);
			this.Name = "FillEffectForm";
			this.Size = new System.Drawing.Size(435, 347);
			this.Load += new System.EventHandler(this.FillEffectEditor_Load);
			this.m_ColorTab.ResumeLayout(false);
			this.m_PatternTab1.ResumeLayout(false);
			this.m_PatternBox.ResumeLayout(false);
			this.m_ImageTab.ResumeLayout(false);
			this.m_TextureBox.ResumeLayout(false);
			this.m_AdvancedGradientTab.ResumeLayout(false);
			this.m_VariantBox.ResumeLayout(false);
			this.m_GradientTab.ResumeLayout(false);
			this.m_Gradients.ResumeLayout(false);
			this.m_GradStyle.ResumeLayout(false);
			this.m_TabbedArea.ResumeLayout(false);
			this.ResumeLayout(false);

		}
		#endregion

		#region PrivateMethods

		private void __SetupBrushes()
		{
			// The single preview item fills the box minus a 1-pixel margin on each side. The box
			// is disabled so it only displays.
			this.m_BrushPreview.SetItemSize(new Size(this.m_BrushPreview.Size.Width - 2, this.m_BrushPreview.Size.Height - 2));
			this.m_BrushPreview.Enabled = false;

			//--------------Gradient--------------
			this.m_PresetGradients.SetBorder(ChartContext.Fixed3D);
			// The preset gradients are laid out as two square columns.
			this.m_PresetGradients.SetColumns(2);
			int spacing = 2;
			Rectangle gradientArea = this.m_PresetGradients.ClientRectangle;
			// Two columns need four spacing gaps. For example, a client width of 150 gives (150 -
			// 2*2*2) / 2 = 71 pixels per cell.
			int gradientSize = (gradientArea.Width - spacing * 2 * 2) / 2;
			this.m_PresetGradients.SetItemSize(new Size(gradientSize, gradientSize));
			this.m_PresetGradients.SetItemSpacing(new Size(spacing, spacing));
			this.m_PresetGradients.LayoutItems();

			//--------------Image--------------
			this.m_FileSelect = new RecentFileList();
			this.m_FileSelect.SelectionChanged += new EventHandler(this.m_FileSelect_FileChanged);
			this.m_TextureSelect.ImageSelector = this.m_FileSelect;

			//--------------Pattern--------------
			this.m_HatchStyleCtrl.SetBorder(ChartContext.Fixed3D);
			// A 9 by 6 grid holds 54 cells, enough for the 53 hatch styles.
			this.m_HatchStyleCtrl.SetColumns(9);
			spacing = 1;
			Rectangle hatchArea = this.m_HatchStyleCtrl.ClientRectangle;
			// Nine columns need ten gaps and six rows need seven. For example, a client width of
			// 285 gives (285 - 10) / 9 = 30 pixels per cell, using integer division.
			int hatchWidth = (hatchArea.Width - spacing * 10) / 9;
			int hatchHeight = (this.m_HatchStyleCtrl.ClientRectangle.Height - spacing * 7) / 6;
			this.m_HatchStyleCtrl.SetItemSize(new Size(hatchWidth, hatchHeight));
			this.m_HatchStyleCtrl.SetItemSpacing(new Size(spacing, spacing));
			this.m_HatchStyleCtrl.LayoutItems();

			//--------------Advanced gradient--------------
			this.m_AdvGradSelector = new AdvancedGradientSelector();
			this.m_AdvGradSelector.SelectionChanged += new EventHandler(this.OnAdvGradientSelected);
			this.m_AdvGradPreview.ImageSelector = this.m_AdvGradSelector;

			// The tab-change handler is hooked only after both selectors exist, because it reads
			// them.
			this.m_TabbedArea.SelectedTabChanged += new EventHandler(this.m_TabbedArea_SelectedTabChanged);
		}

		private void FillEffectEditor_Load(object sender, System.EventArgs e)
		{
			// Must run first, because later steps use m_FileSelect and m_AdvGradSelector, which it
			// creates.
			this.__SetupBrushes ();

			// set the transparency scroll bar initial value
			m_AlphaBar.Value = (int) CommonFunctions.AlphaToTransparency( FillEffect.Color.A ) ;
			// Runs the scroll handler once so the percentage label and the effect's transparency
			// match the initial value. The handler ignores its arguments.
			this.m_AlphaBar_Scroll(null, null);

			m_SolidColorPicker.InitColor( FillEffect.Color) ;

			// The radio buttons are not in enum order. Checking one raises CheckedChanged, which
			// calls OnGradientStyleChanged and writes the style back into FillEffect. Any unlisted
			// style falls back to Horizontal.
			switch(FillEffect.GradientStyle)
			{		
				case GradientStyle.Horizontal:
					rb1.Checked = true;
					break;
				case GradientStyle.Vertical:
					rb5.Checked = true;
					break;
				case GradientStyle.DiagonalUp:
					rb2.Checked = true;
					break;
				case GradientStyle.DiagonalDown:
					rb3.Checked = true;
					break;
				case GradientStyle.FromCorner:
					rb4.Checked = true;
					break;
				case GradientStyle.FromCenter:
					rb6.Checked = true;
					break;
				default:
					rb1.Checked = true;
					break;
			}

			m_BeginGradientColor.Color = FillEffect.BeginColor;
			m_EndGradientColor.Color = FillEffect.EndColor;

			this.m_PresetGradients.SetStartColor(FillEffect.BeginColor);
			this.m_PresetGradients.SetEndColor(FillEffect.EndColor);
			// The preset cell index equals the GradientVariant value, the same mapping
			// OnGradientPatternClick uses in reverse.
			this.m_PresetGradients.SetSelectedIndex((int)FillEffect.GradientVariant);

			this.m_FileSelect.SetSelectedPath(FillEffect.ImageFileName);
			this.m_FileSelect.LayoutItems();
			// Refreshes the file name, mask and transparency fields and the preview for the
			// restored path.
			this.m_FileSelect_FileChanged(null, null);

			this.m_BeginAdvGradientColor.Color = FillEffect.BeginColor;
			this.m_EndAdvGradientColor.Color = FillEffect.EndColor;

			this.m_HatchStyleCtrl.SetBeginColor(FillEffect.BeginColor);
			this.m_HatchStyleCtrl.SetEndColor(FillEffect.EndColor);
			// Hatch cells are ordered by HatchStyle value, so the style converts straight to a
			// cell index.
			this.m_HatchStyleCtrl.SetSelectedIndex((int) FillEffect.HatchStyle);

			this.m_HatchStyleText.Text = getHatchTypeText(FillEffect.HatchStyle);

			// Combo items are added in the same order as GradientTypeNameIds, which keeps combo
			// index 0 as the custom list.
			string[] gradientTypeTexts = new string[GradientTypeNameIds.Length];
			for(int i = 0;i < gradientTypeTexts.Length;i++)
			{
				gradientTypeTexts[i] = NativeLoader.DecryptString(GradientTypeNameIds[i]);
			}

			for(int i = 0;i < gradientTypeTexts.Length;i++)
			{
				this.m_GradientTypeComboBox.Items.Add(gradientTypeTexts[i]);
			}

			this.m_GradientTypeComboBox.SelectedIndex = 0;

			this.OnGradientTypeChanged(null, null);

			// Selects the effect's current advanced gradient in whichever list the combo box has
			// loaded.
			this.m_AdvGradSelector.SelectGradient(FillEffect.AdvancedGradient);

			this.OnAdvGradientSelected(null, null);

			// m_FillOptions holds the fill options edited by the Define dialog; it starts as a copy of
			// the effect.
			this.m_FillOptions = new FillEffectState();

			// The snapshot starts as a copy of the effect, so ApplyFillEffect's final ApplyTo does
			// not undo the values loaded above.
			this.m_FillOptions.CopyFrom(this.FillEffect);

			// In the designer the tab stays at index 0.
			if(!this.DesignMode)
			{
				this.m_TabbedArea.SelectedIndex = (int) FillEffect.Type;
				// Called explicitly because setting SelectedIndex to the value it already holds,
				// such as 0 for Solid, raises no change event, yet the preview still has to be
				// built.
				this.m_TabbedArea_SelectedTabChanged(null, null);
			}
		}

		/// <summary>
		/// Keeps the percentage label, FillEffect's transparency and the preview's alpha in step
		/// with the scroll bar.
		/// </summary>
		private void m_AlphaBar_Scroll(object sender, System.Windows.Forms.ScrollEventArgs e)
		{
			int	todisplay = m_AlphaBar.Value ;

			if ( todisplay < 0 )
				todisplay = 0 ;
			// For example, a value of 101 is shown and applied as 100 %.
			if ( todisplay > 100 )
				todisplay = 100 ;

			m_AlphaLabel.Text = System.Convert.ToString(todisplay)+" %" ;

			FillEffect.SetTransparencyPercent( todisplay ) ;

			// previewUpdate leaves exactly one item in the preview, and that item's alpha is
			// changed in place.
			if(m_BrushPreview.GetItems().Count == 1)
			{
				EffectBrush tmp = (EffectBrush) m_BrushPreview.GetItems()[0];
				tmp.SetAlpha (CommonFunctions.TransparencyToAlpha((float)todisplay));
				m_BrushPreview.RefreshItems() ;
			}
		}

		/// <summary>
		/// Opens the color dialog seeded with the current solid color. On OK it writes the color
		/// into FillEffect, syncs the picker and previews a new swatch.
		/// </summary>
		private void colorButton_Click(object sender, System.EventArgs e)
		{
			ColorDialog dialog = new ColorDialog();

			dialog.Color = FillEffect.Color;
			dialog.SolidColorOnly = false;

			if (dialog.ShowDialog() == DialogResult.OK)
			{	
				FillEffect.Color = dialog.Color;
				m_SolidColorPicker.UpdateColor(dialog.Color, true);
				this.previewUpdate( new ColorSwatch(null, dialog.Color, 0)) ;
			}
		}

		private void m_TabbedArea_SelectedTabChanged(object sender, System.EventArgs e)
		{
			// An index outside 0 through 4 leaves Type unchanged, and the preview then follows the
			// old type.
			if(m_TabbedArea.SelectedIndex <= 4 && m_TabbedArea.SelectedIndex >= 0)
				FillEffect.Type = (FillEffectType)m_TabbedArea.SelectedIndex;
			
			switch(FillEffect.Type)
			{
				case FillEffectType.Solid:
					previewUpdate( new ColorSwatch(null, FillEffect.Color, 0) );
					break;
				case FillEffectType.Gradient:
					previewUpdate( this.m_PresetGradients.GetSelectedItem() );
					break;
				case FillEffectType.Image:
					previewUpdate(this.m_FileSelect.GetSelectedItem());
					break;
				case FillEffectType.Pattern:
					previewUpdate(this.m_HatchStyleCtrl.GetSelectedItem()) ;
					break;
				case FillEffectType.AdvancedGradient:
					previewUpdate(this.m_AdvGradSelector.GetSelectedItem());
					break;
			}
		} 

		/// <summary>
		/// Each radio button change raises CheckedChanged twice, once for the button turning off
		/// and once for the button turning on. Only the button turning on is handled.
		/// </summary>
		protected void OnGradientStyleChanged(object sender, GradientStyle style)
		{
			if(!((RadioButton)sender).Checked)
				return;

			FillEffect.GradientStyle = style;

			int SelectedIndex = this.m_PresetGradients.GetSelectedIndex();
			this.m_PresetGradients.SetGradientStyle(style);
			// For FromCenter the preset index is reduced modulo 2. For example, index 3 becomes 1
			// and index 2 becomes 0, while 0 and 1 stay as they are.
			if(style == GradientStyle.FromCenter && SelectedIndex > 1)
			{
				SelectedIndex = SelectedIndex % 2;
			}

			this.m_PresetGradients.SetSelectedIndex(SelectedIndex);

			// FromCenter repaints the whole control, while the other styles only refresh their
			// items.
			if(style == GradientStyle.FromCenter)
			{
				m_PresetGradients.Invalidate();
			}
			else
			{
				m_PresetGradients.RefreshItems();
			}

			// Refreshes the preview and stores the variant for the kept selection.
			this.OnGradientPatternClick(null, null);
		}

		private void rb1_CheckedChanged(object sender, System.EventArgs e)
		{
			OnGradientStyleChanged(sender, GradientStyle.Horizontal);
		}

		private void rb5_CheckedChanged(object sender, System.EventArgs e)
		{
			OnGradientStyleChanged(sender, GradientStyle.Vertical);
		}

		private void rb2_CheckedChanged(object sender, System.EventArgs e)
		{
			OnGradientStyleChanged(sender, GradientStyle.DiagonalUp);
		}

		private void rb3_CheckedChanged(object sender, System.EventArgs e)
		{
			OnGradientStyleChanged(sender, GradientStyle.DiagonalDown);
		}

		private void rb4_CheckedChanged(object sender, System.EventArgs e)
		{
			OnGradientStyleChanged(sender, GradientStyle.FromCorner);
		}

		private void rb6_CheckedChanged(object sender, System.EventArgs e)
		{
			OnGradientStyleChanged(sender, GradientStyle.FromCenter);
		}

		/// <summary>
		/// The preview updates even with no selection, in which case a plain control-colored swatch
		/// is shown and GradientVariant keeps its old value.
		/// </summary>
		private void OnGradientPatternClick(object sender, System.EventArgs e)
		{
			previewUpdate(this.m_PresetGradients.GetSelectedItem());

			if(this.m_PresetGradients.GetSelectedItem() != null)
			{
				FillEffect.GradientVariant = (GradientVariant)this.m_PresetGradients.GetSelectedIndex();
			}
		}

		/// <summary>
		/// Only the presets and preview change here. FillEffect's begin and end colors are read
		/// from the buttons later by ApplyFillEffect.
		/// </summary>
		private void beginProgressive_ColorChanged(object sender, System.EventArgs e)
		{
			this.m_PresetGradients.SetStartColor(this.m_BeginGradientColor.Color);
			OnGradientPatternClick(null, null);
			this.m_PresetGradients.RefreshItems();
		}

		private void endProgressive_ColorChanged(object sender, System.EventArgs e)
		{
			this.m_PresetGradients.SetEndColor(this.m_EndGradientColor.Color);
			OnGradientPatternClick(null, null);
			this.m_PresetGradients.RefreshItems();
		}

		/// <summary>
		/// Recolors the hatch grid and the preview. The pattern's colors reach FillEffect only when
		/// ApplyFillEffect reads the two buttons.
		/// </summary>
		private void __OnAdvancedGradientUpdate( Color beginColor, Color endColor )
		{
			// Selection is locked while both colors change and is unlocked before the refresh, so
			// the current hatch cell stays selected.
			this.m_HatchStyleCtrl.SetLockSelection(true);
			this.m_HatchStyleCtrl.SetBeginColor(beginColor);
			this.m_HatchStyleCtrl.SetEndColor(endColor);
			this.m_HatchStyleCtrl.SetLockSelection(false);
			this.m_HatchStyleCtrl.RefreshItems();

			previewUpdate(this.m_HatchStyleCtrl.GetSelectedItem());
		}

		private void beginAdvGradient_ColorChanged(object sender, System.EventArgs e)
		{
			__OnAdvancedGradientUpdate( m_BeginAdvGradientColor.Color, m_EndAdvGradientColor.Color ) ;
		}

		private void endAdvGradient_ColorChanged(object sender, System.EventArgs e)
		{
			__OnAdvancedGradientUpdate( m_BeginAdvGradientColor.Color, m_EndAdvGradientColor.Color ) ;
		}

		private void OnPatternClick( object sender, System.EventArgs ev )
		{
			int index = this.m_HatchStyleCtrl.GetSelectedIndex();

			// An index of -1 means no cell is selected, and the label, preview and style are then
			// left unchanged.
			if (index != -1)
			{
				this.m_HatchStyleText.Text = getHatchTypeText((HatchStyle)index);
				previewUpdate(this.m_HatchStyleCtrl.GetSelectedItem());
				FillEffect.HatchStyle = (HatchStyle)index;
			}
		}

		/// <summary>
		/// Builds the name table on first call and then reuses it.
		/// </summary>
		private string getHatchTypeText(HatchStyle style)
		{
			if (m_PatternNames == null)
			{
				int maxStyle = 0;
				// The array is sized to the largest HatchStyle value plus one, that is 52 + 1 =
				// 53, so any style value can index it directly.
				Array values = Enum.GetValues(typeof(HatchStyle));
				for (int i = 0; i < values.Length; i++)
				{
					if (maxStyle < (int)values.GetValue(i))
						maxStyle = (int)values.GetValue(i);
				}

				m_PatternNames = new string[maxStyle + 1];
				for (int i = 0; i < HatchStyleNameIds.Length; i++)
				{
					m_PatternNames[i] = NativeLoader.DecryptString(HatchStyleNameIds[i]);
				}
			}

			return m_PatternNames[(int)style];
		}

		/// <summary>
		/// Folds the current tab state into the effect before taking the snapshot, so the dialog
		/// starts from what the user sees.
		/// </summary>
		private void definePatternButton_Click(object sender, System.EventArgs e)
		{
			ChartSettingsForm configForm = new ChartSettingsForm ();
			this.ApplyFillEffect();
			this.m_FillOptions.CopyFrom(this.FillEffect);
			// The dialog gets a clone, so cancelling leaves m_FillOptions unchanged.
			configForm.Options = this.m_FillOptions.Clone();
			
			configForm.StartPosition = FormStartPosition.CenterParent;
			if (configForm.ShowDialog() == DialogResult.OK)
			{
				// The options are cloned again so m_FillOptions does not share state with the dialog.
				this.m_FillOptions = configForm.Options.Clone() ;
				// The chosen options take effect on FillEffect at once, not only at the next
				// ApplyFillEffect.
				this.m_FillOptions.ApplyTo(this.FillEffect);
			}
		}

		private void m_FileSelect_FileChanged(object sender, EventArgs e)
		{
			// An empty selection clears the file name, mask and transparency fields and disables
			// them along with the image toolbar buttons. A selection enables them and shows the
			// item's stored values.
			ImageFillItem item = (ImageFillItem)this.m_FileSelect.GetSelectedItem();

			if(item == null)
			{
				m_FileNameBox.Text = "";
				m_TransparencyText.Text = "";
				m_TransparencyCheckBox.Checked = false;
				this.toolBar2Button_CheckTransparency(false);
			}
			else
			{
				this.toolBar2Button_CheckTransparency(true);
				m_FileNameBox.Text = item.GetFileName();
				m_TransparencyText.Text = item.GetTransparencyColor();
				m_TransparencyCheckBox.Checked = item.GetUseTransparency();
			}

			this.previewUpdate(item);
		}

		/// <summary>
		/// Each button is tested separately and only one can match. The advanced-gradient button
		/// states are recomputed at the end after any action.
		/// </summary>
		private void OnAdvGradToolBarItemClick(object sender, System.Windows.Forms.ToolBarButtonClickEventArgs e)
		{
			if (e.Button == this.m_AdvGradZoomIn)
			{
				this.m_AdvGradPreview.ZoomIn();
			}

			if (e.Button == this.m_AdvGradZoomOut)
			{
				this.m_AdvGradPreview.ZoomOut();
			}

			if (e.Button == this.m_AdvGradRemoveState)
			{
				// The remove button is enabled only on the custom list, where the displayed items
				// and the custom items share indexes, so the same position is removed from both.
				int removeIndex = this.m_AdvGradSelector.GetSelectedIndex();
				if(removeIndex != -1)
				{
					this.m_AdvGradSelector.RemoveItemAt(removeIndex);
					this.m_AdvGradSelector.GetCustomItems().RemoveAt(removeIndex);
				}
			}

			if (e.Button == this.m_AGAddState)
			{
				// On a scheme list, the selected gradient is copied into the custom items only. On
				// the custom list, a new empty gradient is added to both lists and selected.
				if (this.m_GradientTypeComboBox.SelectedIndex != 0)
				{
					AdvancedGradientItem selected = (AdvancedGradientItem) this.m_AdvGradSelector.GetSelectedItem();
					if (selected != null)
					{
						AdvancedGradientItem copy = new AdvancedGradientItem(this.m_AdvGradSelector, 4, selected.GetGradient());
						copy.SetEnabled(true);
						this.m_AdvGradSelector.GetCustomItems().Add(copy);
					}
				}
				else
				{
					AdvancedGradientItem newItem = new AdvancedGradientItem(this.m_AdvGradSelector, 4, new AdvancedGradientFill());
					newItem.SetEnabled(true);
					this.m_AdvGradSelector.GetCustomItems().Add(newItem);
					this.m_AdvGradSelector.GetItems().Add(newItem);
					this.m_AdvGradSelector.LayoutItems();
					this.m_AdvGradSelector.SetSelectedIndex(this.m_AdvGradSelector.GetItems().Count - 1);
					this.OnAdvGradientSelected(null, null);
					this.m_AdvGradSelector.RefreshItems();
				}
			}

			if (e.Button == this.m_AGEditState)
			{
				// The dialog edits a clone, so cancelling leaves the item's gradient untouched.
				// The edit button is enabled only when a gradient is selected.
				AdvancedGradientDialog dialog = new AdvancedGradientDialog();
				AdvancedGradientItem item = (AdvancedGradientItem) this.m_AdvGradSelector.GetSelectedItem();
				dialog.SetGradient((AdvancedGradientFill) item.GetGradient().Clone());
				dialog.StartPosition = FormStartPosition.CenterParent;
				dialog.SetDescription(item.GetDescription());
				dialog.SetItemEnabled(item.IsEnabled());

				if (dialog.ShowDialog() == DialogResult.OK)
				{
					item.SetGradient(dialog.GetGradient());
					item.SetDescription(dialog.GetDescription());
					item.SetEnabled(dialog.IsItemEnabled());
					item.Clear();
					this.m_StateBox.Text = dialog.GetDescription();
					this.OnAdvGradientSelected(null, null);
					this.m_AdvGradSelector.RefreshItems();
				}
			}

			this.UpdateAdvGradButtons();
		}

		private void OnImageToolBarItemClick( object sender, System.Windows.Forms.ToolBarButtonClickEventArgs e )
		{
			// After each zoom the in and out buttons follow the panel's own limits.
			if (e.Button == this.m_ImageZoomIn)
			{
				this.m_TextureSelect.ZoomIn();
				this.m_ImageZoomIn.Enabled = this.m_TextureSelect.CanZoomIn();
				this.m_ImageZoomOut.Enabled = this.m_TextureSelect.CanZoomOut();
			}

			if (e.Button == this.m_ImageZoomOut)
			{
				this.m_TextureSelect.ZoomOut();
				this.m_ImageZoomIn.Enabled = this.m_TextureSelect.CanZoomIn();
				this.m_ImageZoomOut.Enabled = this.m_TextureSelect.CanZoomOut();
			}

			if(e.Button == this.m_ImageRemove)
			{
				int removeIndex = this.m_FileSelect.GetSelectedIndex();
				if(removeIndex != -1)
				{
					this.m_FileSelect.RemoveItemAt(removeIndex);
				}
			}
		}

		/// <summary>
		/// Adds the chosen file to the recent list and then refreshes the fields and preview for
		/// the new selection.
		/// </summary>
		private void pictureSelectTexture_Click(object sender, System.EventArgs e)
		{
			System.Windows.Forms.OpenFileDialog dialog = new System.Windows.Forms.OpenFileDialog();

			dialog.Filter = "Image Files (*.bmp;*.jpg;*.gif;*.png)| *.bmp;*.jpg;*.gif;*.png||";

			if(dialog.ShowDialog() == System.Windows.Forms.DialogResult.OK)
			{
				m_FileSelect.AddItem( new ImageFillItem(m_FileSelect, 4, dialog.FileName, "", true ) ) ;

				this.m_FileSelect_FileChanged(null, null);
			}
		}

		/// <summary>
		/// The file fields and all three image toolbar buttons are enabled or disabled together.
		/// </summary>
		private void toolBar2Button_CheckTransparency(bool enabled)
		{
			this.m_FileNameBox.Enabled = enabled;
			this.m_TransparencyText.Enabled = enabled;
			this.m_TransparencyCheckBox.Enabled = enabled;
			this.m_ImageRemove.Enabled = enabled;
			this.m_ImageZoomIn.Enabled = enabled;
			this.m_ImageZoomOut.Enabled = enabled;
		}

		/// <summary>
		/// Edit, remove and the description box need a selection on the custom list (combo index
		/// 0). Zoom needs a selection and the panel's permission.
		/// </summary>
		private void UpdateAdvGradButtons()
		{
			bool hasGradient = this.m_AdvGradSelector.GetSelectedItem() != null;
			bool customGradients = this.m_GradientTypeComboBox.SelectedIndex == 0;

			this.m_AGEditState.Enabled = hasGradient && customGradients;
			this.m_AdvGradRemoveState.Enabled = hasGradient && customGradients;
			this.m_StateBox.Enabled = hasGradient && customGradients;

			if(!this.m_StateBox.Enabled)
				this.m_StateBox.Text = "" ;

			this.m_AdvGradZoomIn.Enabled = hasGradient && this.m_AdvGradPreview.CanZoomIn();
			this.m_AdvGradZoomOut.Enabled = hasGradient && this.m_AdvGradPreview.CanZoomOut();

			// This reduces to "custom list, or a selection". For example, a scheme list with
			// nothing selected disables adding.
			this.m_AGAddState.Enabled = ( hasGradient && !customGradients ) || customGradients ;
		}

		/// <summary>
		/// Stores the selected gradient in FillEffect and shows its description. On a scheme list,
		/// UpdateAdvGradButtons then disables and clears the description box again.
		/// </summary>
		private void OnAdvGradientSelected(object sender, System.EventArgs e)
		{
				AdvancedGradientItem grad = (AdvancedGradientItem) this.m_AdvGradSelector.GetSelectedItem();

				if (grad != null)
				{
						FillEffect.AdvancedGradient = grad.GetGradient();
						this.m_StateBox.Enabled = true; //show user that this grad has text strings that can be edited.
						this.m_StateBox.Text = grad.GetDescription();
				}
				else
				{
					this.m_StateBox.Enabled = false;
					this.m_StateBox.Text = "";
				}

				previewUpdate(this.m_AdvGradSelector.GetSelectedItem());
				this.UpdateAdvGradButtons () ;
		}

		private void OnGradientTypeChanged(object sender, System.EventArgs e)
		{
			// The old selection index is remembered so it can be carried over to the reloaded
			// list.
			int selectedIndex = this.m_AdvGradSelector.GetSelectedIndex();
			int idx = this.m_GradientTypeComboBox.SelectedIndex;

			if (idx == 0)
			{
				this.m_AdvGradSelector.LoadGradientScheme(true, default(AdvancedGradientScheme));
			}
			else
			{
				this.m_AdvGradSelector.LoadGradientScheme(false, (AdvancedGradientScheme)(idx - 1));
			}

			// Clamps to the new list's length. For example, index 7 on a 5-item list becomes 4,
			// and an empty list gives -1, which is not applied.
			if (selectedIndex >= this.m_AdvGradSelector.GetItems().Count)
			{
				selectedIndex = this.m_AdvGradSelector.GetItems().Count - 1;
			}

			if (selectedIndex >= 0)
			{
				this.m_AdvGradSelector.SetSelectedIndex(selectedIndex);
			}

			this.UpdateAdvGradButtons();
			this.m_AdvGradSelector.Invalidate();
			this.OnAdvGradientSelected (null, null) ;
		}

		private void m_StateBox_TextChanged(object sender, System.EventArgs e)
		{
			// Typing renames the selected gradient item in place.
			AdvancedGradientItem grad = (AdvancedGradientItem) this.m_AdvGradSelector.GetSelectedItem();

			if (grad != null)
			{
				grad.SetDescription(this.m_StateBox.Text);
			}
		}

		/// <summary>
		/// Replaces the preview's single item. A null input shows a control-colored swatch, and any
		/// other item is cloned so the preview can change its alpha, padding and bounds without
		/// touching the source.
		/// </summary>
		private void previewUpdate(EffectBrush item)
		{
			this.m_BrushPreview.GetItems().Clear();

			EffectBrush tmp;
			if(item == null)
			{
				tmp = new ColorSwatch(this.m_BrushPreview, Color.FromKnownColor(KnownColor.Control), 0);
			}
			else
			{
				tmp = (EffectBrush) item.Clone();
				tmp.Clear();
			}

			tmp.SetShowToolTip(true);
			// Uses the raw scroll-bar value, not the clamped one shown in the label.
			tmp.SetAlpha(CommonFunctions.TransparencyToAlpha((float)m_AlphaBar.Value));
			tmp.SetPadding(0);
			tmp.SetOrientation(EffectOrientation.Horizontal);
			tmp.SetItemBounds(new Rectangle(0,0,this.m_BrushPreview.Width, this.m_BrushPreview.Height));

			this.m_BrushPreview.AddItem(tmp);
		}

		private void m_TransparencyText_TextChanged(object sender, System.EventArgs e)
		{
			// The mask text is stored on the selected image item. With no selection the text is
			// ignored.
			ImageFillItem item = (ImageFillItem)m_FileSelect.GetSelectedItem();

			if (item == null)
			{
				return;
			}

			item.SetTransparencyColor(m_TransparencyText.Text);
		}

		private void m_SolidColorPicker_ColorChanged(object sender, System.EventArgs e)
		{
			// Writes the picked color into FillEffect and previews a new swatch of it.
			FillEffect.Color	    =	m_SolidColorPicker.Color ;
			ColorSwatch item = new ColorSwatch(m_BrushPreview, m_SolidColorPicker.Color, 0) ;

			this.previewUpdate(item ) ;
		}

		/// <summary>
		/// Opens the filters dialog on the effect's filter collection. On OK an empty collection is
		/// stored as null, and any other collection is stored as returned.
		/// </summary>
		private void okButton_Click(object sender, System.EventArgs e)
		{
			Xceed.Chart.Standard.FillEffectFiltersForm f = new Xceed.Chart.Standard.FillEffectFiltersForm();
			f.m_FiltersCollection = FillEffect.m_ImageFiltersCollection;
			f.StartPosition = FormStartPosition.CenterParent;
			if (f.ShowDialog() == DialogResult.OK)
			{
				if(f.m_FiltersCollection.Count == 0)
				{
					FillEffect.m_ImageFiltersCollection = null;
					return;
				}

				FillEffect.m_ImageFiltersCollection = f.m_FiltersCollection;
			}
		}

		private void m_TransparencyCheckBox_CheckedChanged(object sender, System.EventArgs e)
		{
			// The checkbox state is stored on the selected image item. This also runs when
			// m_FileSelect_FileChanged sets Checked.
			ImageFillItem item = (ImageFillItem)m_FileSelect.GetSelectedItem();

			if (item != null)
			{
				item.SetUseTransparency(m_TransparencyCheckBox.Checked) ;
			}
		}

		#endregion
	}
}
