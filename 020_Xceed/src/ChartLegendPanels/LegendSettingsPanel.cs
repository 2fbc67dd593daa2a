/*
 * A Windows Forms panel that edits the first legend of a chart control and the legend mode of
 * every series in its first chart. The host calls SetChartControl first, then UpdatePageFromChart
 * to load the controls from the chart. Each control event then calls UpdateChartFromPage, which
 * writes every control's value back at once and refreshes the chart if live update is on. While
 * controls are being filled, the shared m_bIgnoreUpdates flag suppresses those writes. The second
 * series-mode entry means per-series or per-item depending on whether the first series is a
 * surface series.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Runtime.InteropServices;
using System.Windows.Forms;

using Xceed.Chart.Core;
using Xceed.Chart.UIControls;
using Xceed.Chart.GraphicsCore;
using Xceed.Chart.Utilities;

namespace ChartLegendPanels
{
	/// <summary>
	/// Control to configure the main properties of the legend
	/// </summary>
	/// <remarks>
	/// This page only works with the first chart and the first legend
	/// of the ChartControl.
	/// </remarks>

	[ClassInterface( ClassInterfaceType.AutoDual )]
	[ToolboxItem( false )]
	internal class LegendSettingsPanel : System.Windows.Forms.UserControl, ChartBinding.IChartPanel
	{
		private System.Windows.Forms.CheckBox checkBox_LegendDropShadow;
		private System.Windows.Forms.CheckBox checkBox_AssignedSeries;
		private System.Windows.Forms.Label label_LegendStyle;
		private System.Windows.Forms.Label label_SeriesMode;
		private System.Windows.Forms.Label label_Title;
		private System.Windows.Forms.ComboBox comboBox_LegendStyle;
		private System.Windows.Forms.ComboBox comboBox_SeriesMode;
		private System.Windows.Forms.TextBox textBox_Title;
		private System.Windows.Forms.Button button_BackgroundColor;
		private System.Windows.Forms.ColorDialog colorDialog1;

		/// <summary>
		/// Required designer variable.
		/// </summary>
		private System.ComponentModel.Container components = null;

		#region Construction

		/// <summary>
		/// m_control stays null until SetChartControl runs, and both update methods dereference it,
		/// so the host must call that before the panel is used.
		/// </summary>
		public LegendSettingsPanel( )
		{
			// This call is required by the Windows.Forms Designer.
			InitializeComponent( );
		}

		/// <summary>
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			if( disposing && components != null )
			{
				components.Dispose( );
			}
			base.Dispose( disposing );
		}

		#endregion

		#region Component Designer generated code

		/// <summary>
		/// The legend-style items are cast straight from SelectedIndex to PredefinedLegendStyle, so
		/// their order must follow that enum. The series-mode list is left empty here and is filled
		/// by UpdatePageFromChart.
		/// </summary>
		private void InitializeComponent( )
		{
			this.label_Title = new System.Windows.Forms.Label();
			this.textBox_Title = new System.Windows.Forms.TextBox();
			this.label_LegendStyle = new System.Windows.Forms.Label();
			this.comboBox_LegendStyle = new System.Windows.Forms.ComboBox();
			this.label_SeriesMode = new System.Windows.Forms.Label();
			this.comboBox_SeriesMode = new System.Windows.Forms.ComboBox();
			this.checkBox_LegendDropShadow = new System.Windows.Forms.CheckBox();
			this.checkBox_AssignedSeries = new System.Windows.Forms.CheckBox();
			this.button_BackgroundColor = new System.Windows.Forms.Button();
			this.colorDialog1 = new System.Windows.Forms.ColorDialog();
			this.SuspendLayout();
			// 
			// label_Title
			// 
			this.label_Title.Location = new System.Drawing.Point(5, 170);
			this.label_Title.Name = Resources2.StringTable.RL6o5rIiv1(18692);
			this.label_Title.Size = new System.Drawing.Size(269, 16);
			this.label_Title.TabIndex = 6;
			this.label_Title.Text = Resources2.StringTable.RL6o5rIiv1(18712);
			// 
			// textBox_Title
			// 
			this.textBox_Title.Location = new System.Drawing.Point(5, 188);
			this.textBox_Title.Name = Resources2.StringTable.RL6o5rIiv1(18740);
			this.textBox_Title.Size = new System.Drawing.Size(180, 20);
			this.textBox_Title.TabIndex = 7;
			this.textBox_Title.Text = "";
			this.textBox_Title.TextChanged += new System.EventHandler(this.textBox_Title_TextChanged);
			// 
			// label_LegendStyle
			// 
			this.label_LegendStyle.Location = new System.Drawing.Point(5, 59);
			this.label_LegendStyle.Name = Resources2.StringTable.RL6o5rIiv1(18768);
			this.label_LegendStyle.Size = new System.Drawing.Size(269, 16);
			this.label_LegendStyle.TabIndex = 2;
			this.label_LegendStyle.Text = Resources2.StringTable.RL6o5rIiv1(18788);
			// 
			// comboBox_LegendStyle
			// 
			this.comboBox_LegendStyle.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			this.comboBox_LegendStyle.Items.AddRange(new object[] {
				Resources2.StringTable.RL6o5rIiv1(18824),
				Resources2.StringTable.RL6o5rIiv1(18834),
				Resources2.StringTable.RL6o5rIiv1(18850),
				Resources2.StringTable.RL6o5rIiv1(18862),
				Resources2.StringTable.RL6o5rIiv1(18876),
				Resources2.StringTable.RL6o5rIiv1(18898),
				Resources2.StringTable.RL6o5rIiv1(18918),
				Resources2.StringTable.RL6o5rIiv1(18946)});
			this.comboBox_LegendStyle.Location = new System.Drawing.Point(5, 78);
			this.comboBox_LegendStyle.Name = Resources2.StringTable.RL6o5rIiv1(18972);
			this.comboBox_LegendStyle.Size = new System.Drawing.Size(182, 21);
			this.comboBox_LegendStyle.TabIndex = 3;
			this.comboBox_LegendStyle.SelectedIndexChanged += new System.EventHandler(this.comboBox_LegendStyle_SelectedIndexChanged);
			// 
			// label_SeriesMode
			// 
			this.label_SeriesMode.Location = new System.Drawing.Point(5, 113);
			this.label_SeriesMode.Name = Resources2.StringTable.RL6o5rIiv1(19006);
			this.label_SeriesMode.Size = new System.Drawing.Size(269, 16);
			this.label_SeriesMode.TabIndex = 4;
			this.label_SeriesMode.Text = Resources2.StringTable.RL6o5rIiv1(19026);
			// 
			// comboBox_SeriesMode
			// 
			this.comboBox_SeriesMode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			this.comboBox_SeriesMode.Location = new System.Drawing.Point(5, 132);
			this.comboBox_SeriesMode.Name = Resources2.StringTable.RL6o5rIiv1(19064);
			this.comboBox_SeriesMode.Size = new System.Drawing.Size(182, 21);
			this.comboBox_SeriesMode.TabIndex = 5;
			this.comboBox_SeriesMode.SelectedIndexChanged += new System.EventHandler(this.comboBox_SeriesMode_SelectedIndexChanged);
			// 
			// checkBox_LegendDropShadow
			// 
			this.checkBox_LegendDropShadow.Location = new System.Drawing.Point(5, 32);
			this.checkBox_LegendDropShadow.Name = Resources2.StringTable.RL6o5rIiv1(19098);
			this.checkBox_LegendDropShadow.Size = new System.Drawing.Size(178, 16);
			this.checkBox_LegendDropShadow.TabIndex = 1;
			this.checkBox_LegendDropShadow.Text = Resources2.StringTable.RL6o5rIiv1(19140);
			this.checkBox_LegendDropShadow.CheckedChanged += new System.EventHandler(this.checkBox_LegendDropShadow_CheckedChanged);
			// 
			// checkBox_AssignedSeries
			// 
			this.checkBox_AssignedSeries.Location = new System.Drawing.Point(5, 6);
			this.checkBox_AssignedSeries.Name = Resources2.StringTable.RL6o5rIiv1(19180);
			this.checkBox_AssignedSeries.Size = new System.Drawing.Size(176, 16);
			this.checkBox_AssignedSeries.TabIndex = 0;
			this.checkBox_AssignedSeries.Text = Resources2.StringTable.RL6o5rIiv1(19218);
			this.checkBox_AssignedSeries.CheckedChanged += new System.EventHandler(this.checkBox_ChartLegendVisible_CheckedChanged);
			// 
			// button_BackgroundColor
			// 
			this.button_BackgroundColor.Location = new System.Drawing.Point(5, 220);
			this.button_BackgroundColor.Name = Resources2.StringTable.RL6o5rIiv1(19244);
			this.button_BackgroundColor.Size = new System.Drawing.Size(126, 22);
			this.button_BackgroundColor.TabIndex = 8;
			this.button_BackgroundColor.Text = Resources2.StringTable.RL6o5rIiv1(19274);
			this.button_BackgroundColor.Click += new System.EventHandler(this.button_BackgroundColor_Click);
			// 
			// LegendSettingsPanel
			// 
			this.Controls.Add(this.button_BackgroundColor);
			this.Controls.Add(this.label_Title);
			this.Controls.Add(this.textBox_Title);
			this.Controls.Add(this.label_LegendStyle);
			this.Controls.Add(this.comboBox_LegendStyle);
			this.Controls.Add(this.label_SeriesMode);
			this.Controls.Add(this.comboBox_SeriesMode);
			this.Controls.Add(this.checkBox_LegendDropShadow);
			this.Controls.Add(this.checkBox_AssignedSeries);
			this.Name = Resources2.StringTable.RL6o5rIiv1(19308);
			this.Size = new System.Drawing.Size(350, 324);
			this.ResumeLayout(false);
		}

		#endregion

		#region IChartPanel Members

        /// <summary>
        /// The chart control that is read and written. Only Charts[0] and Legends[0] are used.
        /// </summary>
        private ChartControlBase m_control;
        private bool m_bLiveUpdate = false;
        /// <summary>
        /// True while UpdatePageFromChart sets controls, so the change events it raises do not
        /// write half-loaded values back to the chart.
        /// </summary>
        private bool m_bIgnoreUpdates = false;

		/// <summary>
		/// Stores the target control and whether each write to the chart should be followed by a
		/// repaint.
		/// </summary>
		public void SetChartControl(
            ChartControlBase chartControl,
            bool bLiveUpdate )
        {
            m_control = chartControl;
            m_bLiveUpdate = bLiveUpdate;
        }

        /// <summary>
        /// Rewrites all legend settings from the current control state, not just the control that
        /// changed.
        /// </summary>
        public void UpdateChartFromPage()
        {
            if( m_bIgnoreUpdates )
                return;

            Chart chart = m_control.Charts[0];
            Legend legend = m_control.Legends[0];

            //
            // Configure the legend

            // Show or hide the legend
            legend.Mode = this.checkBox_AssignedSeries.Checked ? LegendMode.Automatic : LegendMode.Disabled ;

            // A checked box gives a solid shadow, and an unchecked one removes it.
            legend.Backplane.Shadow.Type =
                this.checkBox_LegendDropShadow.Checked
                ? ShadowType.Solid
                : ShadowType.None;

            // The index is cast directly, so index 0 maps to the enum member with value 0.
            legend.SetPredefinedLegendStyle( (PredefinedLegendStyle)this.comboBox_LegendStyle.SelectedIndex );
            legend.Header.Text = this.textBox_Title.Text;
            // colorDialog1.Color doubles as the stored background color, since UpdatePageFromChart
            // loads it from the legend.
            legend.Backplane.FillEffect.Color = this.colorDialog1.Color ;

            //
            // Configure the series legends
            SeriesLegendMode seriesMode = SeriesLegendMode.ParentDefined ; 

            // Index 1 is the second entry added in UpdatePageFromChart. Index 0 keeps
            // ParentDefined.
            if( comboBox_SeriesMode.SelectedIndex == 1 )
            {
                Ctxil9Rhmtcs14innZu.SeriesKind type = GetChartTypesOfSeries( chart );
                if( type == Ctxil9Rhmtcs14innZu.SeriesKind.TwoDimensional )
                    seriesMode = SeriesLegendMode.EnabledForSeries ;
                else
                    seriesMode = SeriesLegendMode.EnabledForAllItems ;
            }
            // Every series in the first chart receives the same mode.
            foreach( SeriesBase series in chart.Series )
            {
                series.Legend.Mode = seriesMode;
            }

            if( m_bLiveUpdate )
                m_control.Refresh() ;
        }

        /// <summary>
        /// Loads the controls from the first legend and chart, filling the series-mode list again
        /// to suit the current series kind.
        /// </summary>
        public void UpdatePageFromChart()
        {
            Legend legend = m_control.Legends[0];
            Chart chart = m_control.Charts[0];

            Ctxil9Rhmtcs14innZu.SeriesKind type = GetChartTypesOfSeries( chart );

            // Setting SelectedIndex and Checked below raises the change handlers, and this flag
            // makes UpdateChartFromPage return early.
            m_bIgnoreUpdates = true ;

            this.comboBox_SeriesMode.Items.Clear( ) ;
            this.comboBox_SeriesMode.Items.Add( "From parent legend" ) ;
            if( type == Ctxil9Rhmtcs14innZu.SeriesKind.TwoDimensional )
                this.comboBox_SeriesMode.Items.Add( "Enable all series" );
            else
                this.comboBox_SeriesMode.Items.Add( "Enable all data items" );
            // Refilling the list clears the previous choice, so the entry is chosen from the mode
            // of the first series.
            this.comboBox_SeriesMode.SelectedIndex =
                ( chart.Series.Count > 0 &&
                  ( ((SeriesBase)chart.Series[0]).Legend.Mode == SeriesLegendMode.EnabledForSeries ||
                    ((SeriesBase)chart.Series[0]).Legend.Mode == SeriesLegendMode.EnabledForAllItems ) ) ? 1 : 0 ;

            // The legend visibility follows the chart; the style is read back from the legend's
            // alignments as SetPredefinedLegendStyle sets them, and any other placement shows index 4.
            this.checkBox_AssignedSeries.Checked = legend.Mode != LegendMode.Disabled ;
            this.checkBox_LegendDropShadow.Checked = legend.Backplane.Shadow.Type != ShadowType.None ;

            // For example, VertAlign.Top with HorzAlign.Right yields
            // (int)PredefinedLegendStyle.TopRight. Center alignment on both axes keeps 4.
            int styleIndex = 4;
            if( legend.VertAlign == VertAlign.Top )
                styleIndex = (int)( legend.HorzAlign == HorzAlign.Left ? PredefinedLegendStyle.TopLeft : legend.HorzAlign == HorzAlign.Right ? PredefinedLegendStyle.TopRight : PredefinedLegendStyle.Top );
            else if( legend.VertAlign == VertAlign.Bottom )
                styleIndex = (int)( legend.HorzAlign == HorzAlign.Left ? PredefinedLegendStyle.BottomLeft : legend.HorzAlign == HorzAlign.Right ? PredefinedLegendStyle.BottomRight : PredefinedLegendStyle.Bottom );
            else if( legend.HorzAlign == HorzAlign.Left )
                styleIndex = (int)PredefinedLegendStyle.Left;
            else if( legend.HorzAlign == HorzAlign.Right )
                styleIndex = (int)PredefinedLegendStyle.Right;
            this.comboBox_LegendStyle.SelectedIndex = styleIndex;
            this.colorDialog1.Color = legend.Backplane.FillEffect.Color;

            // From here on, control changes write to the chart again.
            m_bIgnoreUpdates = false ;
        }

		#endregion

        #region GetChartTypesOfSeries

        /// <summary>
        /// Decides the series kind from the first series alone. An empty chart or any non-surface
        /// first series counts as TwoDimensional, and a SurfaceSeriesBase first series counts as
        /// ThreeDimensional.
        /// </summary>
        private Ctxil9Rhmtcs14innZu.SeriesKind GetChartTypesOfSeries(
            Chart chart )
        {
            if( chart.Series.Count == 0 )
                return Ctxil9Rhmtcs14innZu.SeriesKind.TwoDimensional;

            if( chart.Series[0] is SurfaceSeriesBase )
                return Ctxil9Rhmtcs14innZu.SeriesKind.ThreeDimensional;

            return Ctxil9Rhmtcs14innZu.SeriesKind.TwoDimensional;
        }

        #endregion

        #region Events

        /// <summary>
        /// Each handler applies the whole page through UpdateChartFromPage, which checks the ignore
        /// flag itself.
        /// </summary>
        private void checkBox_ChartLegendVisible_CheckedChanged(object sender, System.EventArgs e)
        {
            UpdateChartFromPage();
        }

        private void checkBox_LegendDropShadow_CheckedChanged(object sender, System.EventArgs e)
        {
            UpdateChartFromPage();
        }

        private void comboBox_LegendStyle_SelectedIndexChanged(object sender, System.EventArgs e)
        {
            UpdateChartFromPage();
        }

        private void comboBox_SeriesMode_SelectedIndexChanged(object sender, System.EventArgs e)
        {
            UpdateChartFromPage();
        }

        private void textBox_Title_TextChanged(object sender, System.EventArgs e)
        {
            UpdateChartFromPage();
        }

        /// <summary>
        /// The dialog result is not checked, and the dialog's Color at close is written to the
        /// legend.
        /// </summary>
        private void button_BackgroundColor_Click(object sender, System.EventArgs e)
        {
            this.colorDialog1.ShowDialog();
            UpdateChartFromPage();
        }

        #endregion
    }
}
