/*
 * A dialog with two linked drop-down lists. Picking an entry in categoryCombo refills itemCombo
 * with the three entries for that category and selects the first one. On load the form selects
 * category 0, which runs the same handler, so both lists start filled and selected. The OK and
 * Cancel buttons carry DialogResult values, so ShowDialog returns OK or Cancel, and the caller
 * reads the two public combos afterwards.
 */
using System;
using System.Windows.Forms;
using System.Drawing;

using Localization;

namespace ComboSelection
{
	/// <summary>
	/// Summary description for SelectionForm.
	/// </summary>
  [System.ComponentModel.EditorBrowsable( System.ComponentModel.EditorBrowsableState.Never )]
  internal class SelectionForm : Form
	{
    private System.Windows.Forms.Label columnsLabel;
    private System.Windows.Forms.Label rowsLabel;
    public System.Windows.Forms.ComboBox categoryCombo;
    public System.Windows.Forms.ComboBox itemCombo;
    private System.Windows.Forms.Button okButton;
    private System.Windows.Forms.Button cancelButton;
		/// <summary> 
		/// Required designer variable.
		/// </summary>
		private System.ComponentModel.Container components = null;

    public SelectionForm()
    {
      //
      // Required for Windows Form Designer support
      //
      InitializeComponent();
    }

		/// <summary>
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			if( disposing )
			{
				if(components != null)
				{
					components.Dispose();
				}
			}
			base.Dispose( disposing );
		}

		#region Windows Form Designer generated code
		/// <summary>
		/// Required method for Designer support - do not modify
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
      System.Resources.ResourceManager resources = new System.Resources.ResourceManager(typeof(SelectionForm));
      this.columnsLabel = new System.Windows.Forms.Label();
      this.rowsLabel = new System.Windows.Forms.Label();
      this.categoryCombo = new System.Windows.Forms.ComboBox();
      this.itemCombo = new System.Windows.Forms.ComboBox();
      this.okButton = new System.Windows.Forms.Button();
      this.cancelButton = new System.Windows.Forms.Button();
      this.SuspendLayout();
      // 
      // columnsLabel
      // 
      this.columnsLabel.Location = new System.Drawing.Point(12, 16);
      this.columnsLabel.Name = StringTable.DCN7uY4ffL(2522);
      this.columnsLabel.Size = new System.Drawing.Size(62, 14);
      this.columnsLabel.TabIndex = 0;
      this.columnsLabel.Text = StringTable.DCN7uY4ffL(2538);
      // 
      // rowsLabel
      // 
      this.rowsLabel.Location = new System.Drawing.Point(9, 48);
      this.rowsLabel.Name = StringTable.DCN7uY4ffL(2566);
      this.rowsLabel.Size = new System.Drawing.Size(108, 14);
      this.rowsLabel.TabIndex = 1;
      this.rowsLabel.Text = StringTable.DCN7uY4ffL(2582);
      // 
      // categoryCombo
      // 
      this.categoryCombo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
      this.categoryCombo.Items.AddRange(new object[] {
                                                        StringTable.DCN7uY4ffL(2626),
                                                        StringTable.DCN7uY4ffL(2646)});
      this.categoryCombo.Location = new System.Drawing.Point(122, 9);
      this.categoryCombo.Name = StringTable.DCN7uY4ffL(2670);
      this.categoryCombo.Size = new System.Drawing.Size(121, 21);
      this.categoryCombo.TabIndex = 2;
      this.categoryCombo.SelectedIndexChanged += new System.EventHandler(this.OnDimensionNameChanged);
      // 
      // itemCombo
      // 
      this.itemCombo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
      this.itemCombo.Location = new System.Drawing.Point(122, 41);
      this.itemCombo.Name = StringTable.DCN7uY4ffL(2712);
      this.itemCombo.Size = new System.Drawing.Size(121, 21);
      this.itemCombo.TabIndex = 3;
      // 
      // okButton
      // 
      this.okButton.DialogResult = System.Windows.Forms.DialogResult.OK;
      this.okButton.Location = new System.Drawing.Point(86, 79);
      this.okButton.Name = StringTable.DCN7uY4ffL(2748);
      this.okButton.TabIndex = 4;
      this.okButton.Text = StringTable.DCN7uY4ffL(2768);
      // 
      // cancelButton
      // 
      this.cancelButton.DialogResult = System.Windows.Forms.DialogResult.Cancel;
      this.cancelButton.Location = new System.Drawing.Point(166, 79);
      this.cancelButton.Name = StringTable.DCN7uY4ffL(2776);
      this.cancelButton.TabIndex = 5;
      this.cancelButton.Text = StringTable.DCN7uY4ffL(2804);
      // 
      // SelectionForm
      // 
      this.AutoScaleBaseSize = new System.Drawing.Size(5, 13);
      this.ClientSize = new System.Drawing.Size(250, 109);
      this.Controls.Add(this.cancelButton);
      this.Controls.Add(this.okButton);
      this.Controls.Add(this.itemCombo);
      this.Controls.Add(this.categoryCombo);
      this.Controls.Add(this.rowsLabel);
      this.Controls.Add(this.columnsLabel);
      this.Icon = ((System.Drawing.Icon)(resources.GetObject(StringTable.DCN7uY4ffL(2820))));
      this.Name = StringTable.DCN7uY4ffL(2844);
      this.Text = StringTable.DCN7uY4ffL(2870);
      this.Load += new System.EventHandler(this.OnLoad);
      this.ResumeLayout(false);

    }
		#endregion

    #region Private Event Handling
    private void OnDimensionNameChanged(object sender, System.EventArgs e)
    {
      // The list is cleared first so that switching category replaces the three entries rather
      // than adding to them.
      this.itemCombo.Items.Clear();
      switch(this.categoryCombo.SelectedIndex)
      {
        case 0:
          this.itemCombo.Items.Add(StringTable.DCN7uY4ffL(2904));
          this.itemCombo.Items.Add(StringTable.DCN7uY4ffL(2926));
          this.itemCombo.Items.Add(StringTable.DCN7uY4ffL(2950));
          break;

        case 1:
          this.itemCombo.Items.Add(StringTable.DCN7uY4ffL(2972));
          this.itemCombo.Items.Add(StringTable.DCN7uY4ffL(2998));
          this.itemCombo.Items.Add(StringTable.DCN7uY4ffL(3018));
          break;
      }

      // Index 0 exists only when one of the two cases above filled the list, which means
      // categoryCombo must have its first or second entry selected.
      this.itemCombo.SelectedIndex = 0;
    }

    private void OnLoad(object sender, System.EventArgs e)
    {
      // Setting the index raises SelectedIndexChanged, so OnDimensionNameChanged fills itemCombo
      // before the form is shown.
      this.categoryCombo.SelectedIndex = 0;
    }
    #endregion Private Event Handling
  }
}
