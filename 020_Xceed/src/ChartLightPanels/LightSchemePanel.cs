/*
 * A Windows Forms panel that applies a predefined light scheme to the first chart of a chart
 * control. The host calls SetChartControl first, then UpdatePageFromChart, which enables the panel
 * only for the OpenGL render device and preselects a list entry from the first light source's
 * position. Picking a list entry calls UpdateChartFromPage, which casts the list index to a
 * LightScheme and repaints when live update is on. The handler checks the shared ignore flag, so
 * the selection made while loading does not rewrite the scheme.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Runtime.InteropServices;
using System.Windows.Forms;

using Xceed.Chart.Core;
using Xceed.Chart.GraphicsCore;
using Xceed.Chart.UIControls;
using Xceed.Chart.Standard;

namespace ChartLightPanels
{
	[ClassInterface( ClassInterfaceType.AutoDual )]
	[ToolboxItem( false )]
	internal class LightSchemePanel : System.Windows.Forms.UserControl, ChartBinding.IChartPanel
	{
        private System.Windows.Forms.Label label1;
        private System.Windows.Forms.ListBox listBox1;

        /// <summary>
        /// Required designer variable.
        /// </summary>
        private System.ComponentModel.Container components = null;

        #region Construction

        public LightSchemePanel()
        {
            // This call is required by the Windows.Forms Designer.
            InitializeComponent();
        }

        /// <summary>
        /// Clean up any resources being used.
        /// </summary>
        protected override void Dispose( bool disposing )
        {
            if( disposing && components != null )
            {
                components.Dispose();
            }
            base.Dispose( disposing );
        }

        #endregion

        #region Component Designer generated code

        /// <summary>
        /// Items are cast straight from SelectedIndex to LightScheme, so their order must follow
        /// that enum.
        /// </summary>
        private void InitializeComponent()
        {
            this.label1 = new System.Windows.Forms.Label();
            this.listBox1 = new System.Windows.Forms.ListBox();
            this.SuspendLayout();
            // 
            // label1
            // 
            this.label1.Location = new System.Drawing.Point(6, 6);
            this.label1.Name = Resources2.StringTable.RL6o5rIiv1(19398);
            this.label1.Size = new System.Drawing.Size(207, 15);
            this.label1.TabIndex = 0;
            this.label1.Text = Resources2.StringTable.RL6o5rIiv1(19414);
            // 
            // listBox1
            // 
            this.listBox1.Items.AddRange(new object[] {
                Resources2.StringTable.RL6o5rIiv1(19466),
                Resources2.StringTable.RL6o5rIiv1(19488),
                Resources2.StringTable.RL6o5rIiv1(19518),
                Resources2.StringTable.RL6o5rIiv1(19546),
                Resources2.StringTable.RL6o5rIiv1(19578),
                Resources2.StringTable.RL6o5rIiv1(19610),
                Resources2.StringTable.RL6o5rIiv1(19640),
                Resources2.StringTable.RL6o5rIiv1(19674),
                Resources2.StringTable.RL6o5rIiv1(19708)});
            this.listBox1.Location = new System.Drawing.Point(7, 23);
            this.listBox1.Name = Resources2.StringTable.RL6o5rIiv1(19742);
            this.listBox1.Size = new System.Drawing.Size(180, 238);
            this.listBox1.TabIndex = 1;
            this.listBox1.SelectedIndexChanged += new System.EventHandler(this.listBox1_SelectedIndexChanged);
            // 
            // LightSchemePanel
            // 
            this.Controls.Add(this.listBox1);
            this.Controls.Add(this.label1);
            this.Name = Resources2.StringTable.RL6o5rIiv1(19770);
            this.Size = new System.Drawing.Size(350, 340);
            this.ResumeLayout(false);
        }

        #endregion

        #region IChartPanel Members

        private ChartControlBase m_control;
        private bool m_bLiveUpdate;

		public void SetChartControl( ChartControlBase chartControl, bool bLiveUpdate )
        {
            m_control= chartControl;
            m_bLiveUpdate = bLiveUpdate;
        }

        public void UpdateChartFromPage()
        {
            // chart.LightModel is cast to LightModelBase to reach SetPredefinedScheme.
            Chart chart = m_control.Charts[0];
            ((Xceed.Chart.GraphicsCore.LightModelBase)chart.LightModel).SetPredefinedScheme ( (Xceed.Chart.GraphicsCore.LightScheme)listBox1.SelectedIndex);

            if( m_bLiveUpdate )
                m_control.Refresh();
        }

        public void UpdatePageFromChart()
        {
            // When another render device is active, the panel stays visible but cannot be used.
            this.Enabled = m_control.Settings.RenderDevice == RenderDevice.OpenGL;

            LightModel lightModel = m_control.Charts.GetAt( 0 ).LightModel ;

            // With no light sources, entry 0 is selected. Otherwise a first light at negative x
            // selects 3, and any other position selects 1.
            int scheme = 0 ;
            if ( lightModel.LightSources.Count >  0 )
            {
                LightSource lgt =  lightModel.LightSources[0];
                if ( lgt.Position.x < 0 )
                    scheme = 3 ;
                else
                    scheme = 1 ;
            }

            // Setting SelectedIndex raises listBox1_SelectedIndexChanged, and the flag stops it
            // from writing the scheme back.
            m_bIgnoreUpdates = true;
            this.listBox1.SelectedIndex = scheme;
            m_bIgnoreUpdates = false;
        }

        #endregion

        #region Events

        /// <summary>
        /// Ignores the selection change that UpdatePageFromChart makes itself.
        /// </summary>
        private void listBox1_SelectedIndexChanged(object sender, System.EventArgs e)
        {
            if( m_bIgnoreUpdates )
                return;

            UpdateChartFromPage();
        }

        private bool m_bIgnoreUpdates = false ;

        #endregion
    }
}
