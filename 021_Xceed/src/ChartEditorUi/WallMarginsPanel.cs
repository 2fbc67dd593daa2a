/*
 * Shows a chart in a property grid and edits its margins and margin mode through a panel of four
 * numeric boxes and a combo box docked below the grid. UpdateFromObject loads a Chart's values
 * into the controls, and UpdateObject writes them back, turning the left, top, right and bottom
 * edges into a position-plus-size rectangle. A null owner clears the grid and hides the margin
 * panel.
 */
using System;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.ComponentModel;
using System.Windows.Forms;
using Xceed.Chart.GraphicsCore;
using Xceed.Chart.Graphics2D;
using Xceed.Chart.GraphicsGL;
using Xceed.Chart.Utilities;
using Xceed.Chart.Core;

namespace ChartEditorUi
{
	[System.ComponentModel.EditorBrowsable( System.ComponentModel.EditorBrowsableState.Never )]
        internal class WallMarginsPanel : Xceed.Chart.Utilities.UserControlBase
	{
		private System.Windows.Forms.PropertyGrid propertyGrid;
		private System.Windows.Forms.Panel marginsPanel;
		private System.Windows.Forms.GroupBox marginsGroupBox;
		private System.Windows.Forms.NumericUpDown bottomUpDown;
		private System.Windows.Forms.NumericUpDown topUpDown;
		private System.Windows.Forms.NumericUpDown rightUpDown;
		private System.Windows.Forms.NumericUpDown leftUpDown;
		private System.Windows.Forms.Label bottomLabel;
		private System.Windows.Forms.Label topLabel;
		private System.Windows.Forms.Label rightLabel;
		private System.Windows.Forms.Label leftLabel;
		private System.Windows.Forms.ComboBox marginModeComboBox;
		private System.Windows.Forms.Label marginModeLabel;
		/// <summary> 
		/// Required designer variable.
		/// </summary>
		private System.ComponentModel.Container components = null;

		/// <summary>
		/// Chart last loaded by UpdateFromObject; UpdateObject writes the margin mode to this field
		/// rather than to its argument, so UpdateFromObject must have run first.
		/// </summary>
		protected Chart chart = null;

		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
                public WallMarginsPanel()
		{
			// This call is required by the Windows.Forms Designer.
			InitializeComponent();
		}

		/// <summary> 
		/// Clean up any resources being used.
		/// </summary>
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
		protected override void Dispose( bool disposing )
		{
			if( disposing && components != null )
			{
				components.Dispose();
			}
			base.Dispose( disposing );
		}

		#region Component Designer generated code
		/// <summary> 
		/// Required method for Designer support - do not modify 
		/// the contents of this method with the code editor.
		/// </summary>
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
		private void InitializeComponent()
		{
			this.propertyGrid = new System.Windows.Forms.PropertyGrid();
			this.marginsPanel = new System.Windows.Forms.Panel();
			this.marginsGroupBox = new System.Windows.Forms.GroupBox();
			this.bottomUpDown = new System.Windows.Forms.NumericUpDown();
			this.topUpDown = new System.Windows.Forms.NumericUpDown();
			this.rightUpDown = new System.Windows.Forms.NumericUpDown();
			this.leftUpDown = new System.Windows.Forms.NumericUpDown();
			this.bottomLabel = new System.Windows.Forms.Label();
			this.topLabel = new System.Windows.Forms.Label();
			this.rightLabel = new System.Windows.Forms.Label();
			this.leftLabel = new System.Windows.Forms.Label();
			this.marginModeComboBox = new System.Windows.Forms.ComboBox();
			this.marginModeLabel = new System.Windows.Forms.Label();
			this.marginsPanel.SuspendLayout();
			this.marginsGroupBox.SuspendLayout();
			( (System.ComponentModel.ISupportInitialize)( this.bottomUpDown ) ).BeginInit();
			( (System.ComponentModel.ISupportInitialize)( this.topUpDown ) ).BeginInit();
			( (System.ComponentModel.ISupportInitialize)( this.rightUpDown ) ).BeginInit();
			( (System.ComponentModel.ISupportInitialize)( this.leftUpDown ) ).BeginInit();
			base.SuspendLayout();
			// 
			// propertyGrid1
			// 
			this.propertyGrid.CommandsVisibleIfAvailable = true;
			this.propertyGrid.Dock = System.Windows.Forms.DockStyle.Fill;
			this.propertyGrid.LargeButtons = false;
			this.propertyGrid.LineColor = System.Drawing.SystemColors.ScrollBar;
			this.propertyGrid.Location = new System.Drawing.Point( 0, 0 );
			this.propertyGrid.Name = "propertyGrid1";
			this.propertyGrid.Size = new System.Drawing.Size( 377, 223 );
			this.propertyGrid.TabIndex = 6;
			this.propertyGrid.Text = "propertyGrid1";
			this.propertyGrid.ViewBackColor = System.Drawing.SystemColors.Window;
			this.propertyGrid.ViewForeColor = System.Drawing.SystemColors.WindowText;
			// 
			// panel1
			// 
			this.marginsPanel.Controls.Add( this.marginsGroupBox );
			this.marginsPanel.Dock = System.Windows.Forms.DockStyle.Bottom;
			this.marginsPanel.Location = new System.Drawing.Point( 0, 223 );
			this.marginsPanel.Name = "panel1";
			this.marginsPanel.Size = new System.Drawing.Size( 377, 121 );
			this.marginsPanel.TabIndex = 7;
			// 
			// groupBox1
			// 
			this.marginsGroupBox.Controls.Add( this.bottomUpDown );
			this.marginsGroupBox.Controls.Add( this.topUpDown );
			this.marginsGroupBox.Controls.Add( this.rightUpDown );
			this.marginsGroupBox.Controls.Add( this.leftUpDown );
			this.marginsGroupBox.Controls.Add( this.bottomLabel );
			this.marginsGroupBox.Controls.Add( this.topLabel );
			this.marginsGroupBox.Controls.Add( this.rightLabel );
			this.marginsGroupBox.Controls.Add( this.leftLabel );
			this.marginsGroupBox.Controls.Add( this.marginModeLabel );
			this.marginsGroupBox.Controls.Add( this.marginModeComboBox );
			this.marginsGroupBox.Dock = System.Windows.Forms.DockStyle.Fill;
			this.marginsGroupBox.Location = new System.Drawing.Point( 0, 0 );
			this.marginsGroupBox.Name = "groupBox1";
			this.marginsGroupBox.Size = new System.Drawing.Size( 377, 121 );
			this.marginsGroupBox.TabIndex = 1;
			this.marginsGroupBox.TabStop = false;
			this.marginsGroupBox.Text = "Margins";
			// 
			// numericUpDown4
			// 
			this.bottomUpDown.Location = new System.Drawing.Point( 200, 84 );
			this.bottomUpDown.Maximum = new System.Decimal( new int[] {
															100000,
															0,
															0,
															0} );
			this.bottomUpDown.Minimum = new System.Decimal( new int[] {
															100000,
															0,
															0,
															-2147483648} );
			this.bottomUpDown.Name = "numericUpDown4";
			this.bottomUpDown.Size = new System.Drawing.Size( 78, 20 );
			this.bottomUpDown.TabIndex = 7;
			// 
			// numericUpDown3
			// 
			this.topUpDown.Location = new System.Drawing.Point( 200, 57 );
			this.topUpDown.Maximum = new System.Decimal( new int[] {
															100000,
															0,
															0,
															0} );
			this.topUpDown.Minimum = new System.Decimal( new int[] {
															100000,
															0,
															0,
															-2147483648} );
			this.topUpDown.Name = "numericUpDown3";
			this.topUpDown.Size = new System.Drawing.Size( 78, 20 );
			this.topUpDown.TabIndex = 5;
			this.topUpDown.Value = new System.Decimal( new int[] {
															1,
															0,
															0,
															0} );
			// 
			// numericUpDown2
			// 
			this.rightUpDown.Location = new System.Drawing.Point( 54, 84 );
			this.rightUpDown.Maximum = new System.Decimal( new int[] {
															100000,
															0,
															0,
															0} );
			this.rightUpDown.Minimum = new System.Decimal( new int[] {
															100000,
															0,
															0,
															-2147483648} );
			this.rightUpDown.Name = "numericUpDown2";
			this.rightUpDown.Size = new System.Drawing.Size( 78, 20 );
			this.rightUpDown.TabIndex = 3;
			this.rightUpDown.Value = new System.Decimal( new int[] {
															1,
															0,
															0,
															0} );
			// 
			// numericUpDown1
			// 
			this.leftUpDown.Location = new System.Drawing.Point( 54, 57 );
			this.leftUpDown.Maximum = new System.Decimal( new int[] {
															100000,
															0,
															0,
															0} );
			this.leftUpDown.Minimum = new System.Decimal( new int[] {
															100000,
															0,
															0,
															-2147483648} );
			this.leftUpDown.Name = "numericUpDown1";
			this.leftUpDown.Size = new System.Drawing.Size( 78, 20 );
			this.leftUpDown.TabIndex = 1;
			// 
			// label4
			// 
			this.bottomLabel.Location = new System.Drawing.Point( 157, 92 );
			this.bottomLabel.Name = "label4";
			this.bottomLabel.Size = new System.Drawing.Size( 45, 12 );
			this.bottomLabel.TabIndex = 6;
			this.bottomLabel.Text = "Bottom :";
			// 
			// label3
			// 
			this.topLabel.Location = new System.Drawing.Point( 157, 64 );
			this.topLabel.Name = "label3";
			this.topLabel.Size = new System.Drawing.Size( 32, 13 );
			this.topLabel.TabIndex = 4;
			this.topLabel.Text = "Top :";
			// 
			// label2
			// 
			this.rightLabel.Location = new System.Drawing.Point( 17, 90 );
			this.rightLabel.Name = "label2";
			this.rightLabel.Size = new System.Drawing.Size( 39, 14 );
			this.rightLabel.TabIndex = 2;
			this.rightLabel.Text = "Right :";
			// 
			// label1
			// 
			this.leftLabel.Location = new System.Drawing.Point( 17, 63 );
			this.leftLabel.Name = "label1";
			this.leftLabel.Size = new System.Drawing.Size( 36, 14 );
			this.leftLabel.TabIndex = 0;
			this.leftLabel.Text = "Left :";
			// 
			// comboBox1
			// 
			this.marginModeComboBox.Anchor = ( ( System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom )
				| System.Windows.Forms.AnchorStyles.Left );
			this.marginModeComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			this.marginModeComboBox.Items.AddRange( new object[] {
													"Full",
													"AllowInterlaced",
													"ForceInterlaced"} );
			this.marginModeComboBox.Location = new System.Drawing.Point( 129, 21 );
			this.marginModeComboBox.Name = "comboBox1";
			this.marginModeComboBox.Size = new System.Drawing.Size( 149, 21 );
			this.marginModeComboBox.TabIndex = 9;
			// 
			// label5
			// 
			this.marginModeLabel.Anchor = ( ( System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom )
				| System.Windows.Forms.AnchorStyles.Left );
			this.marginModeLabel.Location = new System.Drawing.Point( 17, 27 );
			this.marginModeLabel.Name = "label5";
			this.marginModeLabel.Size = new System.Drawing.Size( 103, 13 );
			this.marginModeLabel.TabIndex = 8;
			this.marginModeLabel.Text = "Margin Mode:";
			// 
			// UserControl1
			// 
			this.Controls.Add( this.propertyGrid );
			this.Controls.Add( this.marginsPanel );
			this.Name = "UserControl1";
			this.Size = new System.Drawing.Size( 377, 344 );
			this.marginsPanel.ResumeLayout( false );
			this.marginsGroupBox.ResumeLayout( false );
			( (System.ComponentModel.ISupportInitialize)( this.bottomUpDown ) ).EndInit();
			( (System.ComponentModel.ISupportInitialize)( this.topUpDown ) ).EndInit();
			( (System.ComponentModel.ISupportInitialize)( this.rightUpDown ) ).EndInit();
			( (System.ComponentModel.ISupportInitialize)( this.leftUpDown ) ).EndInit();
			base.ResumeLayout( false );

		}
		#endregion

		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
		public override void UpdateObject( ref object owner )
		{
			if( owner == null )
				return;

			Chart chart = (Chart)owner;

			// The right and bottom boxes hold edge coordinates, so width and height are
			// differences: left 5 and right 20 give X 5 and width 15, and reading Right back gives
			// 5 + 15 = 20. The decimal box values are narrowed to float.
			chart.Margins = new RectangleF( new PointF( (float)leftUpDown.Value, (float)topUpDown.Value ),
				new SizeF( (float)( rightUpDown.Value - leftUpDown.Value ),
				(float)( bottomUpDown.Value - topUpDown.Value ) ) );

			// The combo index is cast straight to MarginMode, so the item order must follow the
			// enum's integer values.
			this.chart.MarginMode = (MarginMode)marginModeComboBox.SelectedIndex;
		}

		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
		public override void UpdateFromObject( object owner )
		{
			if( owner == null )
			{
				propertyGrid.SelectedObject = null;
				marginsPanel.Visible = false;
				return;
			}

			chart = (Chart)owner;
			propertyGrid.SelectedObject = chart;
			marginsPanel.Visible = true;

			// Margins are truncated to int, so a margin of 4.7 shows as 4 and is saved back as 4
			// by the next UpdateObject. A value outside the boxes' range of -100000 to 100000
			// makes the NumericUpDown setter throw.
			leftUpDown.Value = (int)chart.Margins.Left;
			rightUpDown.Value = (int)chart.Margins.Right;
			topUpDown.Value = (int)chart.Margins.Top;
			bottomUpDown.Value = (int)chart.Margins.Bottom;
			marginModeComboBox.SelectedIndex = (int)chart.MarginMode;
		}
	}
}
