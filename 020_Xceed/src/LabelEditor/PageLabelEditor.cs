/*
 * Edits a chart's header and footer labels through a panel of controls. Two ToolbarStyle objects
 * hold the settings for the header (index 0) and the footer (index 1), and LabelsComboBox picks
 * which of them the text box, the combo boxes and the dialogs edit. SetChartControl must be called
 * before any update, because UpdateChartFromPage uses the stored chart directly.
 * UpdatePageFromChart resets both styles to defaults and fills the controls. After that, each
 * handler writes one control's value into the selected style and rebuilds the chart's labels from
 * both styles, while the shared m_CallBacks flag mutes the handlers whenever the code itself is
 * setting control values.
 */
using System;
using System.Collections;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using Xceed.Chart.Core;
using Xceed.Chart.GraphicsCore;
using Xceed.Chart.Standard;
using Xceed.Chart.UIControls;
using Xceed.Chart.Utilities;
using ChartToolbarStyles;

namespace LabelEditor
{
   /// <summary>
   /// Keeps the control out of the designer toolbox and gives it a dual COM class interface.
   /// </summary>
   [System.ComponentModel.ToolboxItem(false)]
   [System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.AutoDual)]
   internal class PageLabelEditor : System.Windows.Forms.UserControl, ChartBinding.IChartPanel
   {
      private System.Windows.Forms.Label label1;
      /// <summary>
      /// Chart whose labels are rebuilt; stays null until SetChartControl runs.
      /// </summary>
      private Xceed.Chart.Core.ChartControlBase m_ChartControl = null;
      /// <summary>
      /// When false, UpdateChartFromPage changes the labels but does not repaint the chart.
      /// </summary>
      private bool m_UpdateChart = false;

      /// <summary>
      /// Holds exactly two ToolbarStyle entries, in the same order as the "Header" and "Footer"
      /// items of LabelsComboBox, so the selected index picks the entry.
      /// </summary>
      private ArrayList m_LabelList = new ArrayList();

      private System.Windows.Forms.ComboBox LabelsComboBox;
      private System.Windows.Forms.Label label3;
      private System.Windows.Forms.Label label4;
      private System.Windows.Forms.Label label5;
      private System.Windows.Forms.GroupBox LabelsGroupBox;
      private System.Windows.Forms.Button SelectFontButton;
      private System.Windows.Forms.ComboBox JustifyComboBox;
      private System.Windows.Forms.ComboBox HorzJustifyComboBox;
      private System.Windows.Forms.FontDialog LabelFontDialog;
      private System.Windows.Forms.TextBox LabelTextBox;
      private System.Windows.Forms.ColorDialog TextColorDialog;
      private System.Windows.Forms.Button SelectTextColorButton;
      private System.ComponentModel.Container components = null;

      public PageLabelEditor()
      {
         //
         // Required for Windows Form Designer support
         //
         InitializeComponent();

         // Header settings.
         m_LabelList.Add(new ToolbarStyle());
         // Footer settings.
         m_LabelList.Add(new ToolbarStyle());

      }

      /// <summary>
      /// Clean up any resources being used.
      /// </summary>
      protected override void Dispose( bool disposing )
      {
         if( disposing )
         {
            if(components != null)
               components.Dispose();
         }
         base.Dispose( disposing );
      }


      #region Component Designer generated code
      /// <summary> 
      /// Required method for Designer support - do not modify 
      /// the contents of this method with the code editor.
      /// </summary>
      private void InitializeComponent()
      {
         this.LabelsComboBox = new System.Windows.Forms.ComboBox();
         this.label1 = new System.Windows.Forms.Label();
         this.SelectFontButton = new System.Windows.Forms.Button();
         this.LabelTextBox = new System.Windows.Forms.TextBox();
         this.JustifyComboBox = new System.Windows.Forms.ComboBox();
         this.LabelsGroupBox = new System.Windows.Forms.GroupBox();
         this.SelectTextColorButton = new System.Windows.Forms.Button();
         this.HorzJustifyComboBox = new System.Windows.Forms.ComboBox();
         this.label5 = new System.Windows.Forms.Label();
         this.label4 = new System.Windows.Forms.Label();
         this.label3 = new System.Windows.Forms.Label();
         this.LabelFontDialog = new System.Windows.Forms.FontDialog();
         this.TextColorDialog = new System.Windows.Forms.ColorDialog();
         this.LabelsGroupBox.SuspendLayout();
         this.SuspendLayout();
         // 
         // LabelsComboBox
         // 
         this.LabelsComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
         this.LabelsComboBox.Items.AddRange(new object[] {
                                                            "Header",
                                                            "Footer"});
         this.LabelsComboBox.Location = new System.Drawing.Point(6, 22);
         this.LabelsComboBox.Name = "LabelsComboBox";
         this.LabelsComboBox.Size = new System.Drawing.Size(180, 21);
         this.LabelsComboBox.TabIndex = 1;
         this.LabelsComboBox.SelectedIndexChanged += new System.EventHandler(this.OnLabelChanged);
         // 
         // label1
         // 
         this.label1.Location = new System.Drawing.Point(5, 5);
         this.label1.Name = "label1";
         this.label1.Size = new System.Drawing.Size(50, 15);
         this.label1.TabIndex = 0;
         this.label1.Text = "Label :";
         // 
         // SelectFontButton
         // 
         this.SelectFontButton.Location = new System.Drawing.Point(208, 31);
         this.SelectFontButton.Name = "SelectFontButton";
         this.SelectFontButton.Size = new System.Drawing.Size(113, 22);
         this.SelectFontButton.TabIndex = 2;
         this.SelectFontButton.Text = "Font...";
         this.SelectFontButton.Click += new System.EventHandler(this.OnPopFontDialog);
         // 
         // LabelTextBox
         // 
         this.LabelTextBox.Location = new System.Drawing.Point(8, 32);
         this.LabelTextBox.Name = "LabelTextBox";
         this.LabelTextBox.Size = new System.Drawing.Size(190, 20);
         this.LabelTextBox.TabIndex = 1;
         this.LabelTextBox.Text = "";
         this.LabelTextBox.TextChanged += new System.EventHandler(this.OnLabelTextChanged);
         // 
         // JustifyComboBox
         // 
         this.JustifyComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
         this.JustifyComboBox.Items.AddRange(new object[] {
                                                             "None",
                                                             "Rectangle",
                                                             "Round",
                                                             "Ellipse",
                                                             "DropShadow"});
         this.JustifyComboBox.Location = new System.Drawing.Point(8, 87);
         this.JustifyComboBox.Name = "JustifyComboBox";
         this.JustifyComboBox.Size = new System.Drawing.Size(190, 21);
         this.JustifyComboBox.TabIndex = 4;
         this.JustifyComboBox.SelectedIndexChanged += new System.EventHandler(this.OnBackplaneTypeChanged);
         // 
         // LabelsGroupBox
         // 
         this.LabelsGroupBox.Controls.Add(this.SelectTextColorButton);
         this.LabelsGroupBox.Controls.Add(this.label5);
         this.LabelsGroupBox.Controls.Add(this.HorzJustifyComboBox);
         this.LabelsGroupBox.Controls.Add(this.label4);
         this.LabelsGroupBox.Controls.Add(this.label3);
         this.LabelsGroupBox.Controls.Add(this.JustifyComboBox);
         this.LabelsGroupBox.Controls.Add(this.LabelTextBox);
         this.LabelsGroupBox.Controls.Add(this.SelectFontButton);
         this.LabelsGroupBox.Location = new System.Drawing.Point(5, 45);
         this.LabelsGroupBox.Name = "LabelsGroupBox";
         this.LabelsGroupBox.Size = new System.Drawing.Size(330, 260);
         this.LabelsGroupBox.TabIndex = 2;
         this.LabelsGroupBox.TabStop = false;
         // 
         // SelectTextColorButton
         // 
         this.SelectTextColorButton.Location = new System.Drawing.Point(208, 87);
         this.SelectTextColorButton.Name = "SelectTextColorButton";
         this.SelectTextColorButton.Size = new System.Drawing.Size(113, 22);
         this.SelectTextColorButton.TabIndex = 5;
         this.SelectTextColorButton.Text = "Text Color...";
         this.SelectTextColorButton.Click += new System.EventHandler(this.OnPopTextColorDialog);
         // 
         // HorzJustifyComboBox
         // 
         this.HorzJustifyComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
         this.HorzJustifyComboBox.Items.AddRange(new object[] {
                                                                 "Left",
                                                                 "Center",
                                                                 "Right"});
         this.HorzJustifyComboBox.Location = new System.Drawing.Point(8, 142);
         this.HorzJustifyComboBox.Name = "HorzJustifyComboBox";
         this.HorzJustifyComboBox.Size = new System.Drawing.Size(190, 21);
         this.HorzJustifyComboBox.TabIndex = 7;
         this.HorzJustifyComboBox.SelectedIndexChanged += new System.EventHandler(this.OnHorzJustifyChanged);
         // 
         // label5
         // 
         this.label5.Location = new System.Drawing.Point(8, 123);
         this.label5.Name = "label5";
         this.label5.Size = new System.Drawing.Size(158, 15);
         this.label5.TabIndex = 6;
         this.label5.Text = "Horizontal Justification :";
         // 
         // label4
         // 
         this.label4.Location = new System.Drawing.Point(8, 69);
         this.label4.Name = "label4";
         this.label4.Size = new System.Drawing.Size(167, 15);
         this.label4.TabIndex = 3;
         this.label4.Text = "Backplane Type :";
         // 
         // label3
         // 
         this.label3.Location = new System.Drawing.Point(8, 13);
         this.label3.Name = "label3";
         this.label3.Size = new System.Drawing.Size(162, 14);
         this.label3.TabIndex = 0;
         this.label3.Text = "Text :";
         // 
         // PageLabelEditor
         // 
         this.Controls.Add(this.LabelsGroupBox);
         this.Controls.Add(this.label1);
         this.Controls.Add(this.LabelsComboBox);
         this.Name = "LabelsCMDControl";
         this.Size = new System.Drawing.Size(366, 335);
         this.LabelsGroupBox.ResumeLayout(false);
         this.ResumeLayout(false);

      }
      #endregion
      // SetChartControl
      //----------------------------------------------------------------
      public void SetChartControl(
         Xceed.Chart.Core.ChartControlBase ChartControl, bool UpdateChart)
      {
         m_ChartControl = ChartControl;
         m_UpdateChart = UpdateChart;
      }

      // UpdateChartFromPage
      //----------------------------------------------------------------
      public void UpdateChartFromPage()
      {
         // All labels are removed first, so each rebuild creates the header and footer from
         // scratch and never adds duplicates.
         m_ChartControl.Labels.Clear();

         // An empty caption means no header is added at all, so clearing the text box removes the
         // label.
         if(((ToolbarStyle)m_LabelList[0]).Caption.Length >0)
         {
            ChartLabel label = m_ChartControl.Labels.AddHeader(
               ((ToolbarStyle)m_LabelList[0]).Caption );
            SetLabelCharacteristics((ToolbarStyle)m_LabelList[0],label);
         }

         if(((ToolbarStyle)m_LabelList[1]).Caption.Length >0)
         {
            ChartLabel label = m_ChartControl.Labels.AddFooter(
               ((ToolbarStyle)m_LabelList[1]).Caption );
            SetLabelCharacteristics((ToolbarStyle)m_LabelList[1],label);
         }


         // Refresh forces a repaint only when the caller asked for immediate chart updates.
         if(m_UpdateChart == true)
         {
            m_ChartControl.Refresh();
         }
      }

      /// <summary>
      /// Copies one style onto a newly added label: font, text color and backplane fill color
      /// first, then backplane visibility or shape, then alignment.
      /// </summary>
      private void SetLabelCharacteristics(
         ToolbarStyle style,  
         Xceed.Chart.Standard.ChartLabel label)
      {
         label.TextProps.Font                   = style.TextFont;
         label.TextProps.FillEffect.SetSolidColor(style.ForeColor);
         label.TextProps.Backplane.FillEffect.Color  = style.BackColor;

         // BackplaneIndex holds the JustifyComboBox index: 0 None, 1 Rectangle, 2 Round, 3 Ellipse, 4
         // DropShadow. Index 1 leaves the backplane style at the chart's default.
         switch(style.BackplaneIndex)
         {
         case 0:// none
            label.TextProps.Backplane.Visible = false;
            break;
         case 2:
            label.TextProps.Backplane.Style = BackplaneStyle.Circle;
            break;
         case 3:
            label.TextProps.Backplane.Style = BackplaneStyle.CutEdgeRectangle;
            break;
         case 4:
            label.TextProps.Backplane.Style = BackplaneStyle.SmoothEdgeRectangle;
            break;
         }
                  
         // Horizontal Justification
         switch(style.HorzJustifyIndex)
         {
         // Index 0 ("Left") aligns left with a margin of 4; index 1 ("Center") has no case and
         // keeps the label's defaults.
         case 0:
            label.HorizontalMargin = 4;
            label.TextProps.HorzAlign = HorzAlign.Left;
            break;
         // Index 2 ("Right") aligns right with a margin of 96.
         case 2:
            label.HorizontalMargin = 96;
            label.TextProps.HorzAlign = HorzAlign.Right;
            break;
         }
      }

      // UpdatePageFromChart
      //----------------------------------------------------------------
      public void UpdatePageFromChart()
      {
         // initialize labels
         foreach( ToolbarStyle style in m_LabelList)
         {
            // An empty caption means neither label is drawn until the user types text.
            style.Caption = "";
            // BackplaneIndex 1 selects "Rectangle" and HorzJustifyIndex 0 selects "Left" in the combo boxes.
            style.BackplaneIndex = 1;
            style.HorzJustifyIndex = 0;
            style.TextFont = new Font("Arial", 12);
            style.ForeColor = Color.Black;
            style.BackColor = Color.White;
         }       

         // Setting SelectedIndex below raises OnLabelChanged, which this flag turns into an
         // immediate return.
         m_CallBacks = true;

         LabelsComboBox.SelectedIndex = 0;

         m_CallBacks = false;

         // Called explicitly because SelectedIndexChanged does not fire when the index is already
         // 0, so the controls and the chart still get refreshed.
         OnLabelChanged(null, null);
      }

      /// <summary>
      /// Re-entrancy guard: true while code is setting control values, so the change events those
      /// assignments raise do not write back into the styles.
      /// </summary>
      bool m_CallBacks = false;

      private void OnLabelChanged(object sender, System.EventArgs e)
      {
         if(m_CallBacks == true)
            return;

         int indexlabel = LabelsComboBox.SelectedIndex;
         // Needs a selected label; an index of -1 would fail here.
         ToolbarStyle style = (ToolbarStyle)m_LabelList[indexlabel];
         
         // set the controls appropriately
         m_CallBacks = true;
         // Each of these assignments raises a change handler, and the guard set just above makes
         // it return at once.
         LabelTextBox.Text = style.Caption;
         JustifyComboBox.SelectedIndex = style.BackplaneIndex;
         HorzJustifyComboBox.SelectedIndex = style.HorzJustifyIndex;

         // Loads the dialog with the selected label's font and color, so the font dialog opens on
         // the current values.
         LabelFontDialog.Font = style.TextFont;
         LabelFontDialog.Color = style.ForeColor;

         m_CallBacks = false;

         UpdateChartFromPage();  // update the chart
      }

      private void OnLabelTextChanged(object sender, System.EventArgs e)
      {
         if(m_CallBacks == true)
            return;

         int indexlabel = LabelsComboBox.SelectedIndex;
         ToolbarStyle style = (ToolbarStyle)m_LabelList[indexlabel];

         // Only the selected entry changes, but the rebuild redraws both labels.
         style.Caption = LabelTextBox.Text;
         UpdateChartFromPage();
      }

      private void OnBackplaneTypeChanged(object sender, System.EventArgs e)
      {
         if(m_CallBacks == true)
            return;

         int indexlabel = LabelsComboBox.SelectedIndex;
         ToolbarStyle style = (ToolbarStyle)m_LabelList[indexlabel];

         // The raw combo index is stored; SetLabelCharacteristics turns it into a backplane
         // setting.
         style.BackplaneIndex = JustifyComboBox.SelectedIndex;
         UpdateChartFromPage();
      }

      private void OnHorzJustifyChanged(object sender, System.EventArgs e)
      {
         if(m_CallBacks == true)
            return;

         int indexlabel = LabelsComboBox.SelectedIndex;
         ToolbarStyle style = (ToolbarStyle)m_LabelList[indexlabel];

         // Stored as an index and read by the second switch in SetLabelCharacteristics.
         style.HorzJustifyIndex = HorzJustifyComboBox.SelectedIndex;
         UpdateChartFromPage();
      }

      private void OnPopFontDialog(object sender, System.EventArgs e)
      {
         int indexlabel = LabelsComboBox.SelectedIndex;
         ToolbarStyle style = (ToolbarStyle)m_LabelList[indexlabel];

         // The color picker in the font dialog sets the label's text color (ForeColor).
         LabelFontDialog.ShowColor = true;
         LabelFontDialog.FontMustExist  = true;
         LabelFontDialog.ShowDialog();

         // Both values are read back after the dialog closes, whatever button closed it.
         style.TextFont = LabelFontDialog.Font;
         style.ForeColor = LabelFontDialog.Color;
         UpdateChartFromPage();
      }

      private void OnPopTextColorDialog(object sender, System.EventArgs e)
      {
         int indexlabel = LabelsComboBox.SelectedIndex;
         ToolbarStyle style = (ToolbarStyle)m_LabelList[indexlabel];

         // The dialog opens on the selected label's current BackColor.
         TextColorDialog.Color = style.BackColor;
         TextColorDialog.ShowDialog();

         // The chosen color goes to BackColor, which SetLabelCharacteristics uses as the backplane
         // fill, not the text color.
         style.BackColor = TextColorDialog.Color;
         UpdateChartFromPage();
      }
   }

}
