/*
 * Builds a fixed-size Windows Forms panel of chart backplane settings and keeps which controls are
 * enabled in step with two check boxes. InitializeComponent creates and lays out every control and
 * wires three handlers: Use Shadow, Visible and the panel's Load event. On Load the guard runs
 * first, then the shadow controls and the tab control are enabled from the current check box
 * states. After that, each check box change re-applies only its own rule.
 */
namespace ChartSettings
{
	using System;
	using System.Drawing;
	using System.ComponentModel;
	using System.Windows.Forms;

	/// <summary>
	/// Settings panel for a backplane: a Visible switch over two tabs, one for the bar frame's
	/// fill, width and angles, one for shadow fill and angles.
	/// </summary>
	internal class ChartSettingsPanel : UserControl
	{
		private Label colorLabel;
		private Label outerBorderLabel;
		private Label fillStyleLabel;
		private CheckBox useShadowCheckBox;
		private Label shadowHorzAngleLabel;
		private Label shadowVertAngleLabel;
		private TabControl tabControl;
		private TabPage barFrameTabPage;
		private TabPage shadowsTabPage;
		private CheckBox visibleCheckBox;
		private Label frameHorzAngleLabel;
		private Label frameVertAngleLabel;
		private Label frameWidthLabel;
		public Xceed.Chart.Standard.Backplane Backplane;
		private ComboBox fillStyleComboBox;
		private NumericUpDown frameWidthUpDown;
		private NumericUpDown frameVertAngleUpDown;
		private NumericUpDown frameHorzAngleUpDown;
		private NumericUpDown shadowHorzAngleUpDown;
		private NumericUpDown shadowVertAngleUpDown;
		private Pickers.FillEffectPicker shadowFillPicker;
		/// <summary>
		/// Nonzero only while GuardUpdate's body runs; GuardUpdate raises it on entry and lowers it
		/// before returning, so it is back to zero after each call.
		/// </summary>
		private int updateLockCount;
		private Pickers.FillEffectPicker frameColorPicker;
		private System.ComponentModel.Container components;
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
		public ChartSettingsPanel()
		{
			this.InitializeComponent();
			this.Backplane = new Xceed.Chart.Standard.Backplane();
		}

		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
		protected override void Dispose(bool disposing)
		{
			// Owned components are released only on explicit disposal; on the finalizer path
			// disposing is false and they are left alone.
			if (disposing && this.components != null)
			{
				this.components.Dispose();
			}
			base.Dispose(disposing);
		}

		/// <summary>
		/// Layout is suspended and BeginInit is called on the up-downs so Minimum, Maximum and the
		/// other properties are applied as one batch before EndInit. Each angle up-down gets the
		/// decimal range -10000 to 10000, because the fourth int of the bits array carries the sign
		/// in its top bit. frameWidthUpDown keeps the NumericUpDown default range of 0 to 100.
		/// </summary>
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
		private void InitializeComponent()
		{
			this.colorLabel = new System.Windows.Forms.Label();
			this.outerBorderLabel = new System.Windows.Forms.Label();
			this.fillStyleLabel = new System.Windows.Forms.Label();
			this.fillStyleComboBox = new System.Windows.Forms.ComboBox();
			this.useShadowCheckBox = new System.Windows.Forms.CheckBox();
			this.shadowHorzAngleLabel = new System.Windows.Forms.Label();
			this.shadowVertAngleLabel = new System.Windows.Forms.Label();
			this.shadowHorzAngleUpDown = new System.Windows.Forms.NumericUpDown();
			this.shadowVertAngleUpDown = new System.Windows.Forms.NumericUpDown();
			this.tabControl = new System.Windows.Forms.TabControl();
			this.barFrameTabPage = new System.Windows.Forms.TabPage();
			this.frameColorPicker = new Pickers.FillEffectPicker();
			this.frameWidthUpDown = new System.Windows.Forms.NumericUpDown();
			this.frameWidthLabel = new System.Windows.Forms.Label();
			this.frameVertAngleUpDown = new System.Windows.Forms.NumericUpDown();
			this.frameHorzAngleUpDown = new System.Windows.Forms.NumericUpDown();
			this.frameVertAngleLabel = new System.Windows.Forms.Label();
			this.frameHorzAngleLabel = new System.Windows.Forms.Label();
			this.shadowsTabPage = new System.Windows.Forms.TabPage();
			this.shadowFillPicker = new Pickers.FillEffectPicker();
			this.visibleCheckBox = new System.Windows.Forms.CheckBox();
			((System.ComponentModel.ISupportInitialize)this.shadowHorzAngleUpDown).BeginInit();
			((System.ComponentModel.ISupportInitialize)this.shadowVertAngleUpDown).BeginInit();
			this.tabControl.SuspendLayout();
			this.barFrameTabPage.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)this.frameWidthUpDown).BeginInit();
			((System.ComponentModel.ISupportInitialize)this.frameVertAngleUpDown).BeginInit();
			((System.ComponentModel.ISupportInitialize)this.frameHorzAngleUpDown).BeginInit();
			this.shadowsTabPage.SuspendLayout();
			base.SuspendLayout();
			this.colorLabel.Location = new System.Drawing.Point(5, 38);
			this.colorLabel.Name = "EKE5IamcN3";
			this.colorLabel.Size = new System.Drawing.Size(76, 16);
			this.colorLabel.TabIndex = 2;
			this.colorLabel.Text = "Color:";
			this.outerBorderLabel.Location = new System.Drawing.Point(5, 29);
			this.outerBorderLabel.Name = "Ukt5cMAha6";
			this.outerBorderLabel.Size = new System.Drawing.Size(93, 14);
			this.outerBorderLabel.TabIndex = 3;
			this.outerBorderLabel.Text = "Outer Border:";
			this.fillStyleLabel.Location = new System.Drawing.Point(5, 9);
			this.fillStyleLabel.Name = "atT5rTyXG9";
			this.fillStyleLabel.Size = new System.Drawing.Size(76, 16);
			this.fillStyleLabel.TabIndex = 0;
			this.fillStyleLabel.Text = "Fill Style:";
			this.fillStyleComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			this.fillStyleComboBox.Items.AddRange(new object[]
			{
				"Default",
				"Gradient",
				"Solid",
				"Tiled",
				"Gradient Glass"
			});
			this.fillStyleComboBox.Location = new System.Drawing.Point(100, 4);
			this.fillStyleComboBox.Name = "QtFbOL1F2j";
			this.fillStyleComboBox.Size = new System.Drawing.Size(98, 21);
			this.fillStyleComboBox.TabIndex = 1;
			this.useShadowCheckBox.Location = new System.Drawing.Point(5, 5);
			this.useShadowCheckBox.Name = "VGC57261H4";
			this.useShadowCheckBox.Size = new System.Drawing.Size(91, 14);
			this.useShadowCheckBox.TabIndex = 6;
			this.useShadowCheckBox.Text = "Use Shadow";
			this.useShadowCheckBox.CheckedChanged += new System.EventHandler(this.OnUseShadowCheckedChanged);
			this.shadowHorzAngleLabel.Location = new System.Drawing.Point(5, 56);
			this.shadowHorzAngleLabel.Name = "i7s51C3NGI";
			this.shadowHorzAngleLabel.Size = new System.Drawing.Size(93, 14);
			this.shadowHorzAngleLabel.TabIndex = 7;
			this.shadowHorzAngleLabel.Text = "Horizontal Angle:";
			this.shadowVertAngleLabel.Location = new System.Drawing.Point(5, 83);
			this.shadowVertAngleLabel.Name = "U9K5w2h4E1";
			this.shadowVertAngleLabel.Size = new System.Drawing.Size(93, 14);
			this.shadowVertAngleLabel.TabIndex = 8;
			this.shadowVertAngleLabel.Text = "Vertical Angle:";
			this.shadowHorzAngleUpDown.Location = new System.Drawing.Point(101, 50);
			this.shadowHorzAngleUpDown.Maximum = new decimal(new int[]
			{
				10000,
				0,
				0,
				0
			});
			this.shadowHorzAngleUpDown.Minimum = new decimal(new int[]
			{
				10000,
				0,
				0,
				-2147483648
			});
			this.shadowHorzAngleUpDown.Name = "S5Yb5GYahK";
			this.shadowHorzAngleUpDown.Size = new System.Drawing.Size(52, 20);
			this.shadowHorzAngleUpDown.TabIndex = 9;
			this.shadowVertAngleUpDown.Location = new System.Drawing.Point(101, 77);
			this.shadowVertAngleUpDown.Maximum = new decimal(new int[]
			{
				10000,
				0,
				0,
				0
			});
			this.shadowVertAngleUpDown.Minimum = new decimal(new int[]
			{
				10000,
				0,
				0,
				-2147483648
			});
			this.shadowVertAngleUpDown.Name = "FvnbbRXx2v";
			this.shadowVertAngleUpDown.Size = new System.Drawing.Size(52, 20);
			this.shadowVertAngleUpDown.TabIndex = 10;
			this.tabControl.Controls.AddRange(new System.Windows.Forms.Control[]
			{
				this.barFrameTabPage,
				this.shadowsTabPage
			});
			this.tabControl.Location = new System.Drawing.Point(2, 21);
			this.tabControl.Name = "ms55jSP0Kl";
			this.tabControl.SelectedIndex = 0;
			this.tabControl.Size = new System.Drawing.Size(206, 162);
			this.tabControl.TabIndex = 13;
			this.barFrameTabPage.Controls.AddRange(new System.Windows.Forms.Control[]
			{
				this.frameColorPicker,
				this.frameWidthUpDown,
				this.frameWidthLabel,
				this.frameVertAngleUpDown,
				this.frameHorzAngleUpDown,
				this.frameVertAngleLabel,
				this.frameHorzAngleLabel,
				this.fillStyleComboBox,
				this.colorLabel,
				this.fillStyleLabel
			});
			this.barFrameTabPage.Location = new System.Drawing.Point(4, 22);
			this.barFrameTabPage.Name = "AVn5k2A2Xq";
			this.barFrameTabPage.Size = new System.Drawing.Size(198, 136);
			this.barFrameTabPage.TabIndex = 0;
			this.barFrameTabPage.Text = "Bar Frame";
			this.frameColorPicker.ButtonImageType = Xceed.Chart.Standard.ButtonImageType.Dots;
			this.frameColorPicker.DrawImageBoundRect = true;
			this.frameColorPicker.Location = new System.Drawing.Point(101, 31);
			this.frameColorPicker.Name = "IEUbYJECwu";
			this.frameColorPicker.TabIndex = 10;
			this.frameWidthUpDown.Location = new System.Drawing.Point(100, 60);
			this.frameWidthUpDown.Name = "BVXbH5Muoi";
			this.frameWidthUpDown.Size = new System.Drawing.Size(52, 20);
			this.frameWidthUpDown.TabIndex = 5;
			this.frameWidthLabel.Location = new System.Drawing.Point(5, 64);
			this.frameWidthLabel.Name = "XlL5tihgHd";
			this.frameWidthLabel.Size = new System.Drawing.Size(76, 16);
			this.frameWidthLabel.TabIndex = 4;
			this.frameWidthLabel.Text = "FrameWidth:";
			this.frameVertAngleUpDown.Location = new System.Drawing.Point(100, 112);
			this.frameVertAngleUpDown.Maximum = new decimal(new int[]
			{
				10000,
				0,
				0,
				0
			});
			this.frameVertAngleUpDown.Minimum = new decimal(new int[]
			{
				10000,
				0,
				0,
				-2147483648
			});
			this.frameVertAngleUpDown.Name = "taMb29JNyZ";
			this.frameVertAngleUpDown.Size = new System.Drawing.Size(52, 20);
			this.frameVertAngleUpDown.TabIndex = 9;
			this.frameHorzAngleUpDown.Location = new System.Drawing.Point(100, 86);
			this.frameHorzAngleUpDown.Maximum = new decimal(new int[]
			{
				10000,
				0,
				0,
				0
			});
			this.frameHorzAngleUpDown.Minimum = new decimal(new int[]
			{
				10000,
				0,
				0,
				-2147483648
			});
			this.frameHorzAngleUpDown.Name = "offbxLhffX";
			this.frameHorzAngleUpDown.Size = new System.Drawing.Size(52, 20);
			this.frameHorzAngleUpDown.TabIndex = 7;
			this.frameVertAngleLabel.Location = new System.Drawing.Point(5, 116);
			this.frameVertAngleLabel.Name = "RXK58m9P0N";
			this.frameVertAngleLabel.Size = new System.Drawing.Size(76, 16);
			this.frameVertAngleLabel.TabIndex = 8;
			this.frameVertAngleLabel.Text = "VerticalAngle:";
			this.frameHorzAngleLabel.Location = new System.Drawing.Point(5, 90);
			this.frameHorzAngleLabel.Name = "HPb5loLb2y";
			this.frameHorzAngleLabel.Size = new System.Drawing.Size(76, 16);
			this.frameHorzAngleLabel.TabIndex = 6;
			this.frameHorzAngleLabel.Text = "HorzAngle:";
			this.shadowsTabPage.Controls.AddRange(new System.Windows.Forms.Control[]
			{
				this.shadowFillPicker,
				this.useShadowCheckBox,
				this.shadowHorzAngleLabel,
				this.outerBorderLabel,
				this.shadowHorzAngleUpDown,
				this.shadowVertAngleLabel,
				this.shadowVertAngleUpDown
			});
			this.shadowsTabPage.Location = new System.Drawing.Point(4, 22);
			this.shadowsTabPage.Name = "yrV5AbOZ5r";
			this.shadowsTabPage.Size = new System.Drawing.Size(198, 136);
			this.shadowsTabPage.TabIndex = 1;
			this.shadowsTabPage.Text = "Shadows";
			this.shadowFillPicker.ButtonImageType = Xceed.Chart.Standard.ButtonImageType.Dots;
			this.shadowFillPicker.DrawImageBoundRect = true;
			this.shadowFillPicker.Location = new System.Drawing.Point(101, 20);
			this.shadowFillPicker.Name = "E7mbDAaiWw";
			this.shadowFillPicker.TabIndex = 11;
			this.visibleCheckBox.Location = new System.Drawing.Point(5, 3);
			this.visibleCheckBox.Name = "cG15QLWXBB";
			this.visibleCheckBox.Size = new System.Drawing.Size(104, 15);
			this.visibleCheckBox.TabIndex = 14;
			this.visibleCheckBox.Text = "Visible";
			this.visibleCheckBox.CheckedChanged += new System.EventHandler(this.OnVisibleCheckedChanged);
			this.Controls.AddRange(new System.Windows.Forms.Control[]
			{
				this.visibleCheckBox,
				this.tabControl
			});
			this.Name = "Qx9f2hsqHjmgtMTYOo";
			this.Size = new System.Drawing.Size(213, 186);
			base.Load += new System.EventHandler(this.OnPanelLoad);
			((System.ComponentModel.ISupportInitialize)this.shadowHorzAngleUpDown).EndInit();
			((System.ComponentModel.ISupportInitialize)this.shadowVertAngleUpDown).EndInit();
			this.tabControl.ResumeLayout(false);
			this.barFrameTabPage.ResumeLayout(false);
			((System.ComponentModel.ISupportInitialize)this.frameWidthUpDown).EndInit();
			((System.ComponentModel.ISupportInitialize)this.frameVertAngleUpDown).EndInit();
			((System.ComponentModel.ISupportInitialize)this.frameHorzAngleUpDown).EndInit();
			this.shadowsTabPage.ResumeLayout(false);
			base.ResumeLayout(false);
		}

		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
		internal void GuardUpdate(bool updateControls)
		{
			// Reentrancy guard: a call made while another is in progress returns at once.
			if (this.updateLockCount != 0)
			{
				return;
			}
			this.updateLockCount++;
			this.updateLockCount--;
		}

		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
		private void OnPanelLoad(object sender, System.EventArgs e)
		{
			// Load order: the guard runs first, then controls are enabled from the current check
			// box states so the initial view matches them.
			this.GuardUpdate(false);
			this.EnableShadowControls(this.useShadowCheckBox.Checked);
			// Passing nulls is allowed because the handler reads only the check box, not its
			// arguments.
			this.OnVisibleCheckedChanged(null, null);
		}

		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
		private void EnableShadowControls(bool enabled)
		{
			// The Use Shadow check box stays enabled so shadows can be switched back on.
			this.shadowFillPicker.Enabled = enabled;
			this.shadowHorzAngleUpDown.Enabled = enabled;
			this.shadowVertAngleUpDown.Enabled = enabled;
		}

		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
		private void OnUseShadowCheckedChanged(object sender, System.EventArgs e)
		{
			// Follows the new check state, so unchecking Use Shadow disables the fill picker and
			// both angle boxes, and checking it enables all three again.
			this.EnableShadowControls(this.useShadowCheckBox.Checked);
		}

		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
		private void OnVisibleCheckedChanged(object sender, System.EventArgs e)
		{
			// Disabling the tab control disables every setting on both tabs at once; the Visible
			// check box sits outside it so it stays usable.
			this.tabControl.Enabled = this.visibleCheckBox.Checked;
		}
	}
}
