/*
 * Provides a panel that edits the visibility, title text, title font and color, label orientation
 * and value format of the axes of the first chart in a chart control. Call SetChartControl first,
 * then UpdatePageFromChart, which copies each axis into an AxisSettings buffer and fills the
 * controls. Each edit handler writes into the buffer of the axis selected in the axis combo and
 * calls UpdateChartFromPage, which pushes the buffers back onto the axes. The series type of the
 * first series decides which axes are edited: pie charts disable the panel, polar and radar charts
 * expose one axis, and all other charts expose five. The updating flag stops the handlers from
 * running while the code itself sets control values.
 */
using System;
using System.Collections;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using System.Runtime.InteropServices;

using Xceed.Chart.Core;
using Xceed.Chart.Utilities;

namespace ChartSettings
{
	/// <summary>
	/// A user control that implements ChartBinding.IChartPanel, so a host can bind it to a chart
	/// and tell it when to read from the chart and when to write to it.
	/// </summary>
	[
		ToolboxItem( false ),
		ClassInterface( ClassInterfaceType.AutoDual )
	]
	internal class AxisSettingsControl : System.Windows.Forms.UserControl, ChartBinding.IChartPanel
	{
		/// <summary>
		/// Set by SetChartControl; every update reads its Charts[0], so it must be set before
		/// either update method runs.
		/// </summary>
		private Xceed.Chart.Core.ChartControlBase		chartControl;
		/// <summary>
		/// When true, UpdateChartFromPage repaints the chart after every change.
		/// </summary>
		private bool									autoRefresh;
		/// <summary>
		/// Re-entrancy guard: while true, the change handlers return at once instead of writing
		/// control values back into the buffers.
		/// </summary>
		private bool									updating;
		/// <summary>
		/// One AxisSettings buffer per axis entry; the entry at index i is edited when axis combo
		/// item i is selected.
		/// </summary>
		private ArrayList								axisSettings;
		private Label axisLabel;
		private Label titleLabel;
		private Label orientationLabel;
		private Label valueFormatLabel;
		private ComboBox axisComboBox;
		private ComboBox orientationComboBox;
		private ComboBox valueFormatComboBox;
		private CheckBox visibleCheckBox;
		private TextBox titleTextBox;
		private GroupBox titleGroupBox;
		private FontDialog fontDialog;
		private Button fontButton;
		private System.ComponentModel.Container components;

		[
			System.Runtime.CompilerServices.MethodImplAttribute( 
				System.Runtime.CompilerServices.MethodImplOptions.NoInlining )
		]
		public AxisSettingsControl()
		{
			this.InitializeComponent();

			// Five buffers match the five axis items listed for ordinary charts; polar and radar
			// charts use only the first.
			this.axisSettings = new ArrayList( );
			this.axisSettings.Add( new AxisSettings() );
			this.axisSettings.Add( new AxisSettings() );
			this.axisSettings.Add( new AxisSettings() );
			this.axisSettings.Add( new AxisSettings() );
			this.axisSettings.Add( new AxisSettings() );
		}


		[
			System.Runtime.CompilerServices.MethodImplAttribute( 
				System.Runtime.CompilerServices.MethodImplOptions.NoInlining )
		]
		protected override void Dispose( bool disposing )
		{
			if ( disposing && this.components != null )
			{
				components.Dispose();
			}
			base.Dispose( disposing );
		}


		[
			System.Runtime.CompilerServices.MethodImplAttribute( 
				System.Runtime.CompilerServices.MethodImplOptions.NoInlining )
		]
		private void InitializeComponent()
		{
			this.axisComboBox = new ComboBox();
			this.axisLabel = new Label();
			this.visibleCheckBox = new CheckBox();
			this.titleTextBox = new TextBox();
			this.titleLabel = new Label();
			this.titleGroupBox = new GroupBox();
			this.fontButton = new Button();
			this.valueFormatLabel = new Label();
			this.valueFormatComboBox = new ComboBox();
			this.orientationLabel = new Label();
			this.orientationComboBox = new ComboBox();
			this.fontDialog = new FontDialog();
			this.titleGroupBox.SuspendLayout();
			this.SuspendLayout();
			// 
			// axisComboBox
			// 
			this.axisComboBox.DropDownStyle = ComboBoxStyle.DropDownList;
			this.axisComboBox.Location = new Point( 6, 22 );
			this.axisComboBox.Name = "axisComboBox";
			this.axisComboBox.Size = new Size( 180, 21 );
			this.axisComboBox.TabIndex = 1;
			this.axisComboBox.SelectedIndexChanged += new EventHandler( this.AxisComboBox_SelectedIndexChanged );
			// 
			// axisLabel
			// 
			this.axisLabel.Location = new Point( 6, 6 );
			this.axisLabel.Name = "axisLabel";
			this.axisLabel.Size = new Size( 156, 16 );
			this.axisLabel.TabIndex = 0;
			this.axisLabel.Text = "Select an Axis:";
			// 
			// visibleCheckBox
			// 
			this.visibleCheckBox.Location = new Point( 8, 15 );
			this.visibleCheckBox.Name = "visibleCheckBox";
			this.visibleCheckBox.Size = new Size( 165, 18 );
			this.visibleCheckBox.TabIndex = 0;
			this.visibleCheckBox.Text = "Visible";
			this.visibleCheckBox.CheckedChanged += new EventHandler( this.VisibleCheckBox_CheckedChanged );
			// 
			// titleTextBox
			// 
			this.titleTextBox.Location = new Point( 8, 65 );
			this.titleTextBox.Name = "titleTextBox";
			this.titleTextBox.Size = new Size( 190, 20 );
			this.titleTextBox.TabIndex = 2;
			this.titleTextBox.Text = "";
			this.titleTextBox.TextChanged += new EventHandler( this.TitleTextBox_TextChanged );
			// 
			// titleLabel
			// 
			this.titleLabel.Location = new Point( 9, 46 );
			this.titleLabel.Name = "titleLabel";
			this.titleLabel.Size = new Size( 175, 15 );
			this.titleLabel.TabIndex = 1;
			this.titleLabel.Text = "Title:";
			// 
			// titleGroupBox
			// 
			this.titleGroupBox.Controls.Add( this.fontButton );
			this.titleGroupBox.Controls.Add( this.valueFormatLabel );
			this.titleGroupBox.Controls.Add( this.valueFormatComboBox );
			this.titleGroupBox.Controls.Add( this.orientationLabel );
			this.titleGroupBox.Controls.Add( this.orientationComboBox );
			this.titleGroupBox.Controls.Add( this.titleLabel );
			this.titleGroupBox.Controls.Add( this.visibleCheckBox );
			this.titleGroupBox.Controls.Add( this.titleTextBox );
			this.titleGroupBox.Location = new Point( 5, 45 );
			this.titleGroupBox.Name = "titleGroupBox";
			this.titleGroupBox.Size = new Size( 330, 260 );
			this.titleGroupBox.TabIndex = 2;
			this.titleGroupBox.TabStop = false;
			// 
			// fontButton
			// 
			this.fontButton.Location = new Point( 207, 65 );
			this.fontButton.Name = "fontButton";
			this.fontButton.Size = new Size( 93, 21 );
			this.fontButton.TabIndex = 3;
			this.fontButton.Text = "Font and Color...";
			this.fontButton.Click += new EventHandler( this.FontButton_Click );
			// 
			// valueFormatLabel
			// 
			this.valueFormatLabel.Location = new Point( 9, 155 );
			this.valueFormatLabel.Name = "valueFormatLabel";
			this.valueFormatLabel.Size = new Size( 184, 14 );
			this.valueFormatLabel.TabIndex = 6;
			this.valueFormatLabel.Text = "Value Format:";
			// 
			// valueFormatComboBox
			// 
			this.valueFormatComboBox.DropDownStyle = ComboBoxStyle.DropDownList;
			this.valueFormatComboBox.Items.AddRange( new string[]
				{
					"0",
					"0.00",
					"#,##0.00",
					"0.00%",
					"$#,##0.00"
				} );
			this.valueFormatComboBox.Location = new Point( 8, 174 );
			this.valueFormatComboBox.Name = "valueFormatComboBox";
			this.valueFormatComboBox.Size = new Size( 190, 21 );
			this.valueFormatComboBox.TabIndex = 7;
			this.valueFormatComboBox.SelectedIndexChanged += new EventHandler( this.ValueFormatComboBox_SelectedIndexChanged );
			// 
			// orientationLabel
			// 
			this.orientationLabel.Location = new Point( 9, 99 );
			this.orientationLabel.Name = "orientationLabel";
			this.orientationLabel.Size = new Size( 180, 15 );
			this.orientationLabel.TabIndex = 4;
			this.orientationLabel.Text = "Orientation:";
			// 
			// orientationComboBox
			// 
			this.orientationComboBox.DropDownStyle = ComboBoxStyle.DropDownList;
			this.orientationComboBox.Items.AddRange( new string[]
				{
					"0 degrees",
					"90 degrees",
					"180 degrees",
					"270 degrees",
					"Gridline Dependant",
					"Gridline Dependant Homogeneous"
				} );
			this.orientationComboBox.Location = new Point( 8, 118 );
			this.orientationComboBox.Name = "orientationComboBox";
			this.orientationComboBox.Size = new Size( 190, 21 );
			this.orientationComboBox.TabIndex = 5;
			this.orientationComboBox.SelectedIndexChanged += new EventHandler( this.OrientationComboBox_SelectedIndexChanged );
			// 
			// OptionsPage_Axis
			// 
			this.Controls.Add( this.axisComboBox );
			this.Controls.Add( this.titleGroupBox );
			this.Controls.Add( this.axisLabel );
			this.Name = "OptionsPage_Axis";
			this.Size = new System.Drawing.Size( 343, 338 );
			this.titleGroupBox.ResumeLayout( false );
			this.ResumeLayout( false );
		}




		[
			System.Runtime.CompilerServices.MethodImplAttribute( 
				System.Runtime.CompilerServices.MethodImplOptions.NoInlining )
		]
		public void SetChartControl( Xceed.Chart.Core.ChartControlBase chartControl, bool autoRefresh )
		{ 
			this.chartControl = chartControl;
			this.autoRefresh = autoRefresh;		 
		}


		[
			System.Runtime.CompilerServices.MethodImplAttribute( 
				System.Runtime.CompilerServices.MethodImplOptions.NoInlining )
		]
		public void UpdateChartFromPage()
		{
			Axis target;
			AxisSettings values;
			// Only the first chart is edited; any other charts in the control are left untouched.
			Chart c = this.chartControl.Charts[ 0 ];
			ChartKind chartKind = this.GetChartKind( c );

			if ( chartKind == ChartKind.Pie ) 
			{
				return;
			}

			// If a Polar chart is defined, only its angular axis is edited
			if ( chartKind == ChartKind.Polar ) 
			{
				values = (AxisSettings) this.axisSettings[ 0 ];
				target = c.Axis( (StandardAxis) 6 );
				this.ApplySettingsToAxis( target, values );
			}
				// If a Radar chart is defined, only its radar axis is edited
			else if ( chartKind == ChartKind.Radar ) 
			{
				values = (AxisSettings) this.axisSettings[ 0 ];
				target = c.Axis( (StandardAxis) 5 );
				this.ApplySettingsToAxis( target, values );
			}
			else 
			{
				// Buffer i is written to c.Axes[i], and combo item i edits buffer i, so the labels
				// X, Y, Z, X2, Y2 pair with the Axes collection in that order.
				for (int i=0;i<this.axisSettings.Count;i++ )
				{
					values = (AxisSettings) this.axisSettings[ i ];
					target = (Axis) c.Axes[i];
					this.ApplySettingsToAxis( target, values );
				}
			}

			// Without autoRefresh the axes change but nothing is repainted until the host
			// refreshes the control.
			if ( this.autoRefresh == true ) 
			{
				this.chartControl.Refresh();
			}
		}


		[
			System.Runtime.CompilerServices.MethodImplAttribute( 
				System.Runtime.CompilerServices.MethodImplOptions.NoInlining )
		]
		public void UpdatePageFromChart()
		{
			Axis target;
			AxisSettings values;
			Chart c = this.chartControl.Charts[ 0 ];
			ChartKind chartKind = this.GetChartKind( c );
			
			// If the pie chart is defined, disable everything and exit
			if ( chartKind == ChartKind.Pie ) 
			{
				// Clearing the items can change the selection and raise
				// AxisComboBox_SelectedIndexChanged, so the guard is raised first.
				this.updating = true;
				this.axisComboBox.Items.Clear();
				this.axisComboBox.Enabled = false;
				this.titleGroupBox.Enabled = false;
				this.updating = false;
				return;
			}

			// The guard stays up while the buffers are read, the items are rebuilt and the
			// selection is set.
			this.updating = true;
			this.axisComboBox.Items.Clear();
			this.axisComboBox.Enabled = true;
			this.titleGroupBox.Enabled = true;
			
			// If a Polar chart is defined, only its angular axis is edited
			if ( chartKind == ChartKind.Polar ) 
			{
				target = c.Axis( (StandardAxis) 6 );
				values = (AxisSettings) this.axisSettings[ 0 ];
				this.ReadSettingsFromAxis( values, target );
				this.axisComboBox.Items.Add( "X Axis Properties" );
			}
				// If a Radar chart is defined, only its radar axis is edited
			else if ( chartKind == ChartKind.Radar ) 
			{
				target = c.Axis( (StandardAxis) 5 );
				values = (AxisSettings) this.axisSettings[ 0 ];
				this.ReadSettingsFromAxis( values, target );
				this.axisComboBox.Items.Add( "Y Axis Properties" );
			}
			else 
			{	
				for (int i=0;i<this.axisSettings.Count;i++ )
				{
					values = (AxisSettings) this.axisSettings[ i ];
					target = (Axis) c.Axes[i];
					this.ReadSettingsFromAxis( values, target );
				}
			
				this.axisComboBox.Items.Add( "X Axis Properties" );
				this.axisComboBox.Items.Add( "Y Axis Properties" );
				this.axisComboBox.Items.Add( "Z Axis Properties" );
				this.axisComboBox.Items.Add( "X2 Axis Properties" );
				this.axisComboBox.Items.Add( "Y2 Axis Properties" );
			}

			// Selecting the first item while updating is true keeps the axis handler from pushing
			// half-loaded buffers back to the chart; the controls are filled explicitly
			// afterwards.
			this.axisComboBox.SelectedIndex		= 0;

			this.updating = false;
			this.UpdateControlsFromSettings();
		}

	
		[
			System.Runtime.CompilerServices.MethodImplAttribute( 
				System.Runtime.CompilerServices.MethodImplOptions.NoInlining )
		]
		private ChartKind GetChartKind( Chart chart )
		{
			// Only the first series decides the kind; a chart with no series, or one whose first
			// series is none of these three types, is handled as an ordinary chart.
			if ( chart.Series.Count == 0 ) 
			{
				return ChartKind.None;
			}

			if ( chart.Series[ 0 ] is PieSeries ) 
			{
				return ChartKind.Pie;
			}

			if ( chart.Series[ 0 ] is PolarSeries ) 
			{
				return ChartKind.Polar;
			}

			if ( chart.Series[ 0 ] is RadarSeries ) 
			{
				return ChartKind.Radar;
			}

			return ChartKind.None;
		}


		[
			System.Runtime.CompilerServices.MethodImplAttribute( 
				System.Runtime.CompilerServices.MethodImplOptions.NoInlining )
		]
		private void ApplySettingsToAxis( Axis axis, AxisSettings settings)
		{
			// Every field of the buffer is written, even when only one of them was edited.
			axis.Visible			= settings.Visible;
			axis.Title				= settings.Title ;
			axis.TitleText.Font	= settings.TitleFont ;
			axis.TitleText.FillEffect.SetSolidColor(settings.TitleColor);
			// TextLayout holds the orientation combo index, so an item's position in that combo is
			// the value passed on to the chart.
			axis.SetPredefinedTextLayout( (PredefinedTextLayout) settings.TextLayout);

			// Combo index to format mapping; ReadSettingsFromAxis applies the inverse. An index
			// outside 0–4 leaves the current format in place.
			switch ( settings.ValueFormatIndex ) 
			{
				case 0:
				{
					axis.ValueFormatting.Format	= (ValueFormat) 3;
				}
					break;

				case 1:
				{
					axis.ValueFormatting.Format	= (ValueFormat) 2;
				}
					break;

				case 2:
				{
					axis.ValueFormatting.Format	= (ValueFormat) 5;
				}
					break;

				case 3:
				{
					axis.ValueFormatting.Format	= (ValueFormat) 4;
				}
					break;

				case 4:
				{
					axis.ValueFormatting.Format	= (ValueFormat) 6;
				}
					break;
			}
		}

		[
			System.Runtime.CompilerServices.MethodImplAttribute( 
				System.Runtime.CompilerServices.MethodImplOptions.NoInlining )
		]
		private void ReadSettingsFromAxis( AxisSettings settings, Axis axis )
		{
			settings.Visible		= axis.Visible;
			settings.Title		= axis.Title ;
			settings.TitleFont		= axis.TitleText.Font ;
			settings.TitleColor		= axis.TitleText.FillEffect.Color;
			// An axis whose ScaleMode is zero gets a disabled value format combo when
			// UpdateControlsFromSettings runs.
			settings.ValueFormatEnabled		= ( axis.ScaleMode != 0 );
			
			// Only two layouts are read back: any non-zero text angle gives index 2 and zero gives
			// index 0, so the other orientation items are never restored from the chart.
			if ( axis.Text.Orientation != 0.0 ) 
			{
				settings.TextLayout	= 2;
			}
			else 
			{
				settings.TextLayout	= 0;
			}

			// For example, an axis with (ValueFormat)5 gets index 2, which shows "#,##0.00";
			// applying it writes (ValueFormat)5 back.
			switch ( axis.ValueFormatting.Format ) 
			{
				case (ValueFormat) 3:
				{
					settings.ValueFormatIndex	= 0;
				}
					break;

				case (ValueFormat) 2:
				{
					settings.ValueFormatIndex	= 1;
				}
					break;

				case (ValueFormat) 5:
				{
					settings.ValueFormatIndex	= 2;
				}
					break;

				case (ValueFormat) 4:
				{
					settings.ValueFormatIndex	= 3;
				}
					break;

				case (ValueFormat) 6:
				{
					settings.ValueFormatIndex	= 4;
				}
					break;

				// Formats not in the table show as index 1, and the next apply then writes
				// (ValueFormat)2 to that axis.
				default:
				{
					settings.ValueFormatIndex	= 1;
				}
					break;
			}
		}


		[
			System.Runtime.CompilerServices.MethodImplAttribute( 
				System.Runtime.CompilerServices.MethodImplOptions.NoInlining )
		]
		private void UpdateControlsFromSettings()
		{
			// For polar and radar charts the combo has only one item, so this index is 0.
			int                                    i = axisComboBox.SelectedIndex;
			AxisSettings settings = ( AxisSettings ) axisSettings[i];

			// Assigning control values would otherwise raise the handlers, which would write the
			// values back into the buffer and update the chart.
			updating = true;

			visibleCheckBox.Checked = settings.Visible;
			titleTextBox.Text = settings.Title ;
			orientationComboBox.SelectedIndex = settings.TextLayout;
			valueFormatComboBox.Enabled = settings.ValueFormatEnabled;
			valueFormatComboBox.SelectedIndex = settings.ValueFormatIndex;
			fontDialog.Font = settings.TitleFont ;
			fontDialog.Color = settings.TitleColor;

			updating = false;
		}


		[
			System.Runtime.CompilerServices.MethodImplAttribute( 
				System.Runtime.CompilerServices.MethodImplOptions.NoInlining )
		]
		private void AxisComboBox_SelectedIndexChanged( object sender, System.EventArgs e )
		{
			// Programmatic selections made in UpdatePageFromChart are ignored. When the user picks
			// another axis, the controls are loaded for it and all buffers are reapplied.
			if ( updating ) 
			{
				return;
			}

			this.UpdateControlsFromSettings();
			this.UpdateChartFromPage();
		}
		
		
		[
			System.Runtime.CompilerServices.MethodImplAttribute( 
				System.Runtime.CompilerServices.MethodImplOptions.NoInlining )
		]
		private void VisibleCheckBox_CheckedChanged( object sender, System.EventArgs e )
		{
			if ( updating ) 
			{
				return;
			}

			// Each edit changes one field of the selected axis's buffer and then reapplies all
			// buffers.
			int			   i = axisComboBox.SelectedIndex;
			AxisSettings settings = ( AxisSettings ) axisSettings[i];
			
			settings.Visible			= visibleCheckBox.Checked ;
			this.UpdateChartFromPage();
		}

		
		[
			System.Runtime.CompilerServices.MethodImplAttribute( 
				System.Runtime.CompilerServices.MethodImplOptions.NoInlining )
		]
		private void TitleTextBox_TextChanged( object sender, System.EventArgs e )
		{
			if ( updating ) 
			{
				return;
			}

			int			   i = axisComboBox.SelectedIndex;
			AxisSettings settings = ( AxisSettings ) axisSettings[i];
			
			settings.Title			= titleTextBox.Text ;
			this.UpdateChartFromPage();
		}

		
		[
			System.Runtime.CompilerServices.MethodImplAttribute( 
				System.Runtime.CompilerServices.MethodImplOptions.NoInlining )
		]
		private void OrientationComboBox_SelectedIndexChanged( object sender, System.EventArgs e )
		{	
			if ( updating ) 
			{
				return;
			}
			
			int			   i = axisComboBox.SelectedIndex;
			AxisSettings settings = ( AxisSettings ) axisSettings[i];
			
			// The item position is stored as is; ApplySettingsToAxis casts it to
			// PredefinedTextLayout.
			settings.TextLayout	= orientationComboBox.SelectedIndex ;
			this.UpdateChartFromPage();
		}

		
		[
			System.Runtime.CompilerServices.MethodImplAttribute( 
				System.Runtime.CompilerServices.MethodImplOptions.NoInlining )
		]
		private void ValueFormatComboBox_SelectedIndexChanged( object sender, System.EventArgs e )
		{
			if ( updating ) 
			{
				return;
			}

			int			   i = axisComboBox.SelectedIndex;
			AxisSettings settings = ( AxisSettings ) axisSettings[i];
			
			settings.ValueFormatIndex = valueFormatComboBox.SelectedIndex ;
			this.UpdateChartFromPage();
		}

		
		[
			System.Runtime.CompilerServices.MethodImplAttribute( 
				System.Runtime.CompilerServices.MethodImplOptions.NoInlining )
		]
		private void FontButton_Click( object sender, System.EventArgs e )
		{
			// There is no updating check here because only a user click raises this event; the
			// dialog already holds this axis's font and color from UpdateControlsFromSettings.
			int										i = axisComboBox.SelectedIndex;
			AxisSettings settings = ( AxisSettings ) axisSettings[i];
			fontDialog.ShowColor	= true;
			fontDialog.FontMustExist= true;
			// ShowColor lets the dialog offer a color along with the font, and that color is
			// stored as TitleColor below.
			fontDialog.ShowDialog();
			settings.TitleFont				= fontDialog.Font;
			settings.TitleColor				= fontDialog.Color;
			this.UpdateChartFromPage();
		}
	}
}
