/*
 * Modal dialog that edits the mapping and material settings of a FillEffectState held in Options.
 * OnFormLoad copies Options into the controls, and OnOkButtonClick writes the controls back into
 * the same object before closing with DialogResult.OK. Cancel closes without writing anything. The
 * caller sets or fills Options before showing the form and reads it after the form closes. The
 * checkbox handlers disable their groups of controls while a box is checked, and the map layout
 * list is enabled only when the first map mode is selected.
 */
using FillEffects;
using System;
using System.ComponentModel;
using System.Drawing;
using System.Resources;
using System.Windows.Forms;
using Xceed.Chart.GraphicsCore;
using Xceed.Chart.Standard;

namespace ChartSettings
{
	internal class ChartSettingsForm : Form
	{
		private CheckBox m_overrideAxisPropertiesCB;
		private Label m_mapModeL;
		private Label m_mapLayoutL;
		private Label m_horizontalScaleL;
		private Label m_ambientL;
		private Label m_diffuseL;
		private Label m_specularL;
		private Label m_shininessL;
		private Label m_emissiveL;
		private TabControl m_materialTabControl;
		private TabPage m_mapTabPage;
		private TabPage m_materialTabPage;
		private Label m_verticalScaleL;
		private CheckBox m_overrideMapPropertiesCB;
		private ComboBox m_mapMode;
		private ComboBox m_mapLayout;
		private NumericUpDown m_horizontalScale;
		private NumericUpDown m_verticalScale;
		private NumericUpDown m_shininess;
		/// <summary>
		/// OK writes into this object rather than a copy, so any caller holding the same reference
		/// sees the edited values.
		/// </summary>
		internal FillEffectState Options;
		private Button m_okButton;
		private Button m_cancelButton;
		private ColorButton m_ambient;
		private ColorButton m_diffuse;
		private ColorButton m_specular;
		private ColorButton m_emissive;
		private Container components;
		public ChartSettingsForm()
		{
			// Created before InitializeComponent so OnFormLoad has a default state to read even if
			// the caller never assigns Options.
			this.Options = new FillEffectState();
			this.InitializeComponent();
		}

		protected override void Dispose(bool disposing)
		{
			if (disposing && this.components != null)
			{
				this.components.Dispose();
			}
			base.Dispose(disposing);
		}

		private void InitializeComponent()
		{
			ResourceManager resources = new ResourceManager(typeof(ChartSettingsForm));
			this.m_overrideAxisPropertiesCB = new CheckBox();
			this.m_overrideMapPropertiesCB = new CheckBox();
			this.m_okButton = new Button();
			this.m_cancelButton = new Button();
			this.m_mapModeL = new Label();
			this.m_mapLayoutL = new Label();
			this.m_horizontalScaleL = new Label();
			this.m_ambientL = new Label();
			this.m_diffuseL = new Label();
			this.m_specularL = new Label();
			this.m_shininessL = new Label();
			this.m_emissiveL = new Label();
			this.m_mapMode = new ComboBox();
			this.m_mapLayout = new ComboBox();
			this.m_horizontalScale = new NumericUpDown();
			this.m_verticalScale = new NumericUpDown();
			this.m_shininess = new NumericUpDown();
			this.m_materialTabControl = new TabControl();
			this.m_mapTabPage = new TabPage();
			this.m_verticalScaleL = new Label();
			this.m_materialTabPage = new TabPage();
			this.m_emissive = new ColorButton();
			this.m_diffuse = new ColorButton();
			this.m_specular = new ColorButton();
			this.m_ambient = new ColorButton();
			this.m_horizontalScale.BeginInit();
			this.m_verticalScale.BeginInit();
			this.m_shininess.BeginInit();
			this.m_materialTabControl.SuspendLayout();
			this.m_mapTabPage.SuspendLayout();
			this.m_materialTabPage.SuspendLayout();
			base.SuspendLayout();
			this.m_overrideAxisPropertiesCB.Location = new Point(7, 11);
			this.m_overrideAxisPropertiesCB.Name = "m_overrideAxisPropertiesCB";
			this.m_overrideAxisPropertiesCB.Size = new Size(208, 20);
			this.m_overrideAxisPropertiesCB.TabIndex = 1;
			this.m_overrideAxisPropertiesCB.Text = "Override Axis properties";
			this.m_overrideAxisPropertiesCB.CheckedChanged += this.OnOverrideAxisPropertiesCheckedChanged;
			this.m_overrideMapPropertiesCB.Location = new Point(15, 6);
			this.m_overrideMapPropertiesCB.Name = "m_overrideMapPropertiesCB";
			this.m_overrideMapPropertiesCB.Size = new Size(189, 25);
			this.m_overrideMapPropertiesCB.TabIndex = 1;
			this.m_overrideMapPropertiesCB.Text = "Override Map properties";
			this.m_overrideMapPropertiesCB.CheckedChanged += this.OnOverrideMapPropertiesCheckedChanged;
			this.m_okButton.Location = new Point(160, 203);
			this.m_okButton.Name = "m_okButton";
			this.m_okButton.TabIndex = 15;
			this.m_okButton.Text = "Ok";
			this.m_okButton.Click += this.OnOkButtonClick;
			this.m_cancelButton.Location = new Point(242, 203);
			this.m_cancelButton.Name = "m_cancelButton";
			this.m_cancelButton.TabIndex = 16;
			this.m_cancelButton.Text = "Cancel";
			this.m_cancelButton.Click += this.OnCancelButtonClick;
			this.m_mapModeL.Location = new Point(15, 39);
			this.m_mapModeL.Name = "m_mapModeL";
			this.m_mapModeL.Size = new Size(76, 18);
			this.m_mapModeL.TabIndex = 2;
			this.m_mapModeL.Text = "MapMode :";
			this.m_mapLayoutL.Location = new Point(15, 67);
			this.m_mapLayoutL.Name = "m_mapLayoutL";
			this.m_mapLayoutL.Size = new Size(76, 18);
			this.m_mapLayoutL.TabIndex = 4;
			this.m_mapLayoutL.Text = "MapLayout :";
			this.m_horizontalScaleL.Location = new Point(15, 94);
			this.m_horizontalScaleL.Name = "m_horizontalScaleL";
			this.m_horizontalScaleL.Size = new Size(76, 18);
			this.m_horizontalScaleL.TabIndex = 6;
			this.m_horizontalScaleL.Text = "HorizontalScale :";
			this.m_ambientL.Location = new Point(7, 42);
			this.m_ambientL.Name = "m_ambientL";
			this.m_ambientL.Size = new Size(49, 18);
			this.m_ambientL.TabIndex = 2;
			this.m_ambientL.Text = "Ambient";
			this.m_diffuseL.Location = new Point(157, 42);
			this.m_diffuseL.Name = "m_diffuseL";
			this.m_diffuseL.Size = new Size(53, 18);
			this.m_diffuseL.TabIndex = 4;
			this.m_diffuseL.Text = "Diffuse";
			this.m_specularL.Location = new Point(7, 80);
			this.m_specularL.Name = "m_specularL";
			this.m_specularL.Size = new Size(53, 18);
			this.m_specularL.TabIndex = 6;
			this.m_specularL.Text = "Specular";
			this.m_shininessL.Location = new Point(7, 115);
			this.m_shininessL.Name = "m_shininessL";
			this.m_shininessL.Size = new Size(58, 18);
			this.m_shininessL.TabIndex = 11;
			this.m_shininessL.Text = "Shininess";
			this.m_emissiveL.Location = new Point(157, 80);
			this.m_emissiveL.Name = "m_emissiveL";
			this.m_emissiveL.Size = new Size(53, 18);
			this.m_emissiveL.TabIndex = 9;
			this.m_emissiveL.Text = "Emissive";
			this.m_mapMode.DropDownStyle = ComboBoxStyle.DropDownList;
			this.m_mapMode.Items.AddRange(new object[]
			{
				"ViewPort",
				"ViewPortUnit",
				"PixelUnit"
			});
			this.m_mapMode.Location = new Point(99, 36);
			this.m_mapMode.Name = "m_mapMode";
			this.m_mapMode.Size = new Size(129, 21);
			this.m_mapMode.TabIndex = 3;
			this.m_mapMode.SelectedIndexChanged += this.OnMapModeSelectedIndexChanged;
			this.m_mapLayout.DropDownStyle = ComboBoxStyle.DropDownList;
			this.m_mapLayout.Items.AddRange(new object[]
			{
				"ViewPortUnit",
				"UnitBars",
				"UnitPoints",
				"UnitLines",
				"BarsByPoints",
				"PointsByLines",
				"PointsByBars"
			});
			this.m_mapLayout.Location = new Point(99, 64);
			this.m_mapLayout.Name = "m_mapLayout";
			this.m_mapLayout.Size = new Size(129, 21);
			this.m_mapLayout.TabIndex = 5;
			this.m_horizontalScale.DecimalPlaces = 2;
			this.m_horizontalScale.Increment = new decimal(new int[]
			{
				1,
				0,
				0,
				65536
			});
			this.m_horizontalScale.Location = new Point(99, 92);
			this.m_horizontalScale.Name = "m_horizontalScale";
			this.m_horizontalScale.Size = new Size(62, 20);
			this.m_horizontalScale.TabIndex = 7;
			this.m_verticalScale.DecimalPlaces = 2;
			this.m_verticalScale.Increment = new decimal(new int[]
			{
				1,
				0,
				0,
				65536
			});
			this.m_verticalScale.Location = new Point(99, 119);
			this.m_verticalScale.Name = "m_verticalScale";
			this.m_verticalScale.Size = new Size(62, 20);
			this.m_verticalScale.TabIndex = 9;
			this.m_shininess.Location = new Point(66, 113);
			this.m_shininess.Maximum = new decimal(new int[]
			{
				128,
				0,
				0,
				0
			});
			this.m_shininess.Name = "m_shininess";
			this.m_shininess.Size = new Size(62, 20);
			this.m_shininess.TabIndex = 12;
			this.m_materialTabControl.Controls.Add(this.m_mapTabPage);
			this.m_materialTabControl.Controls.Add(this.m_materialTabPage);
			this.m_materialTabControl.Location = new Point(3, 3);
			this.m_materialTabControl.Name = "m_materialTabControl";
			this.m_materialTabControl.SelectedIndex = 0;
			this.m_materialTabControl.Size = new Size(314, 192);
			this.m_materialTabControl.TabIndex = 0;
			this.m_mapTabPage.Controls.Add(this.m_horizontalScaleL);
			this.m_mapTabPage.Controls.Add(this.m_horizontalScale);
			this.m_mapTabPage.Controls.Add(this.m_mapMode);
			this.m_mapTabPage.Controls.Add(this.m_mapModeL);
			this.m_mapTabPage.Controls.Add(this.m_overrideMapPropertiesCB);
			this.m_mapTabPage.Controls.Add(this.m_mapLayout);
			this.m_mapTabPage.Controls.Add(this.m_verticalScale);
			this.m_mapTabPage.Controls.Add(this.m_mapLayoutL);
			this.m_mapTabPage.Controls.Add(this.m_verticalScaleL);
			this.m_mapTabPage.Location = new Point(4, 22);
			this.m_mapTabPage.Name = "m_mapTabPage";
			this.m_mapTabPage.Size = new Size(306, 166);
			this.m_mapTabPage.TabIndex = 0;
			this.m_mapTabPage.Text = "Map";
			this.m_verticalScaleL.Location = new Point(15, 121);
			this.m_verticalScaleL.Name = "m_verticalScaleL";
			this.m_verticalScaleL.Size = new Size(76, 18);
			this.m_verticalScaleL.TabIndex = 8;
			this.m_verticalScaleL.Text = "VerticalScale :";
			this.m_materialTabPage.Controls.Add(this.m_emissive);
			this.m_materialTabPage.Controls.Add(this.m_diffuse);
			this.m_materialTabPage.Controls.Add(this.m_specular);
			this.m_materialTabPage.Controls.Add(this.m_ambient);
			this.m_materialTabPage.Controls.Add(this.m_ambientL);
			this.m_materialTabPage.Controls.Add(this.m_overrideAxisPropertiesCB);
			this.m_materialTabPage.Controls.Add(this.m_specularL);
			this.m_materialTabPage.Controls.Add(this.m_emissiveL);
			this.m_materialTabPage.Controls.Add(this.m_diffuseL);
			this.m_materialTabPage.Controls.Add(this.m_shininess);
			this.m_materialTabPage.Controls.Add(this.m_shininessL);
			this.m_materialTabPage.Location = new Point(4, 22);
			this.m_materialTabPage.Name = "m_materialTabPage";
			this.m_materialTabPage.Size = new Size(306, 166);
			this.m_materialTabPage.TabIndex = 1;
			this.m_materialTabPage.Text = "Material";
			this.m_emissive.ButtonImageType = ButtonImageType.Arrow;
			this.m_emissive.DrawImageBoundRect = true;
			this.m_emissive.Location = new Point(215, 75);
			this.m_emissive.Name = "m_emissive";
			this.m_emissive.TabIndex = 10;
			this.m_diffuse.ButtonImageType = ButtonImageType.Arrow;
			this.m_diffuse.DrawImageBoundRect = true;
			this.m_diffuse.Location = new Point(215, 37);
			this.m_diffuse.Name = "m_diffuse";
			this.m_diffuse.TabIndex = 5;
			this.m_specular.ButtonImageType = ButtonImageType.Arrow;
			this.m_specular.DrawImageBoundRect = true;
			this.m_specular.Location = new Point(66, 75);
			this.m_specular.Name = "m_specular";
			this.m_specular.TabIndex = 7;
			this.m_ambient.ButtonImageType = ButtonImageType.Arrow;
			this.m_ambient.DrawImageBoundRect = true;
			this.m_ambient.Location = new Point(66, 37);
			this.m_ambient.Name = "m_ambient";
			this.m_ambient.TabIndex = 3;
			base.AutoScaleBaseSize = new Size(5, 13);
			base.ClientSize = new Size(320, 231);
			base.Controls.Add(this.m_materialTabControl);
			base.Controls.Add(this.m_cancelButton);
			base.Controls.Add(this.m_okButton);
			base.FormBorderStyle = FormBorderStyle.FixedDialog;
			base.Icon = (Icon)resources.GetObject("$this.Icon");
			base.MaximizeBox = false;
			base.MinimizeBox = false;
			base.Name = "o_2DMapMaterialEditor";
			base.ShowInTaskbar = false;
			base.StartPosition = FormStartPosition.CenterParent;
			this.Text = "2D Map properties editor";
			base.Load += this.OnFormLoad;
			this.m_horizontalScale.EndInit();
			this.m_verticalScale.EndInit();
			this.m_shininess.EndInit();
			this.m_materialTabControl.ResumeLayout(false);
			this.m_mapTabPage.ResumeLayout(false);
			this.m_materialTabPage.ResumeLayout(false);
			base.ResumeLayout(false);
		}

		private void OnOverrideMapPropertiesCheckedChanged(object sender, EventArgs e)
		{
			bool enabled = !this.m_overrideMapPropertiesCB.Checked;
			this.m_mapMode.Enabled = enabled;
			this.m_mapLayout.Enabled = enabled;
			this.m_horizontalScale.Enabled = enabled;
			this.m_verticalScale.Enabled = enabled;
			// Enabling all four map controls above also enables the layout list, so the map mode
			// rule is applied again to disable it when the mode is not index 0.
			if (!this.m_overrideMapPropertiesCB.Checked)
			{
				this.OnMapModeSelectedIndexChanged(null, null);
			}
		}

		private void OnOverrideAxisPropertiesCheckedChanged(object sender, EventArgs e)
		{
			bool enabled = !this.m_overrideAxisPropertiesCB.Checked;
			this.m_ambient.Enabled = enabled;
			this.m_diffuse.Enabled = enabled;
			this.m_specular.Enabled = enabled;
			this.m_emissive.Enabled = enabled;
			this.m_shininess.Enabled = enabled;
		}

		private void OnFormLoad(object sender, EventArgs e)
		{
			this.m_overrideMapPropertiesCB.Checked = this.Options.IncludeMapping;
			this.m_overrideAxisPropertiesCB.Checked = this.Options.IncludeMaterial;
			// Each combo index is cast from the enum's integer value, so the combo items must stay
			// in the same order as the enum members.
			this.m_mapMode.SelectedIndex = (int)this.Options.Mapping.MapMode;
			this.m_mapLayout.SelectedIndex = (int)this.Options.Mapping.MapLayout;
			// NumericUpDown.Value throws if the value is outside Minimum and Maximum. The scale
			// boxes keep the default range of 0 to 100, and shininess allows 0 to 128.
			this.m_horizontalScale.Value = (decimal)this.Options.Mapping.HorizontalScale;
			this.m_verticalScale.Value = (decimal)this.Options.Mapping.VerticalScale;
			this.m_shininess.Value = (decimal)this.Options.Material.Shininess;
			this.m_ambient.Color = this.Options.Material.Ambient.Color;
			this.m_diffuse.Color = this.Options.Material.Diffuse.Color;
			this.m_specular.Color = this.Options.Material.Specular.Color;
			this.m_emissive.Color = this.Options.Material.Emissive.Color;
			// Assigning Checked a value it already has raises no CheckedChanged, so the enable
			// rules are applied explicitly here. This runs after the map mode index is set, so the
			// layout rule sees the loaded mode.
			this.OnOverrideMapPropertiesCheckedChanged(null, null);
			this.OnOverrideAxisPropertiesCheckedChanged(null, null);
		}

		private void OnOkButtonClick(object sender, EventArgs e)
		{
			this.Options.IncludeMapping = this.m_overrideMapPropertiesCB.Checked;
			this.Options.IncludeMaterial = this.m_overrideAxisPropertiesCB.Checked;
			this.Options.Mapping.MapMode = (MapMode)this.m_mapMode.SelectedIndex;
			this.Options.Mapping.MapLayout = (MapLayout)this.m_mapLayout.SelectedIndex;
			this.Options.Mapping.HorizontalScale = (float)this.m_horizontalScale.Value;
			this.Options.Mapping.VerticalScale = (float)this.m_verticalScale.Value;
			// Shininess shows no decimal places, so the stored value is a whole number such as 64.
			this.Options.Material.Shininess = (float)this.m_shininess.Value;
			this.Options.Material.Ambient.Color = this.m_ambient.Color;
			this.Options.Material.Diffuse.Color = this.m_diffuse.Color;
			this.Options.Material.Specular.Color = this.m_specular.Color;
			this.Options.Material.Emissive.Color = this.m_emissive.Color;
			base.DialogResult = DialogResult.OK;
			base.Close();
		}

		private void OnCancelButtonClick(object sender, EventArgs e)
		{
			base.DialogResult = DialogResult.Cancel;
			base.Close();
		}

		private void OnMapModeSelectedIndexChanged(object sender, EventArgs e)
		{
			// A SelectedIndex of -1, meaning nothing is selected, also disables the layout list.
			bool enabled = this.m_mapMode.SelectedIndex == 0;
			this.m_mapLayout.Enabled = enabled;
		}
	}
}
