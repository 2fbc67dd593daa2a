/*
 * Edits an OleDbDataAdapter through a designer host. The user picks a file, and GetExcelContent
 * opens an OLE DB connection to list its tables in the sheet combo. The user can also give a start
 * and end range. On OK, PrepareExcelFile reuses or creates the adapter, command and connection,
 * then writes the command text, one parameter and the connection string. On load, an adapter whose
 * connection already has a DataSource reopens that file, and ExtractInfo parses its CommandText to
 * restore the sheet and range.
 */
using System;
using System.Windows.Forms;
using System.Drawing;

using System.ComponentModel;
using System.ComponentModel.Design;

using System.Data;
using System.Data.OleDb;

using Localization;

namespace DataImport
{
	/// <summary>
	/// Summary description for OleDbImportForm.
	/// </summary>
	[EditorBrowsable( EditorBrowsableState.Never )]
  internal class OleDbImportForm : Form
	{
	  /// <summary>
	  /// Comes from the site's services and creates any adapter, command or connection that
	  /// PrepareExcelFile has to add.
	  /// </summary>
	  IDesignerHost m_designerHost = null;
    ISite m_site = null;

		private System.Data.OleDb.OleDbDataAdapter m_dataAdapter;
		private System.Windows.Forms.TextBox excelFileTextBox;
    private System.Windows.Forms.Button selectFileButton;
    private System.Windows.Forms.OpenFileDialog openFileDialog;
		private System.Windows.Forms.Button cancelButton;
		private System.Windows.Forms.Label fileNameLabel;
		private System.Windows.Forms.CheckBox wholeSheetCheckBox;
		private System.Windows.Forms.Label RangeFromLabel;
		private System.Windows.Forms.Label RangetoLabel;
		private System.Windows.Forms.TextBox Range1TextBox;
		private System.Windows.Forms.TextBox Range2TextBox;
		private System.Windows.Forms.GroupBox groupBox;
		private System.Windows.Forms.Label  sheetLabel;
    private System.Windows.Forms.ComboBox sheetComboBox;
    private System.Windows.Forms.Button okButton;
		/// <summary> 
		/// Required designer variable.
		/// </summary>
		private System.ComponentModel.Container components = null;

    /// <summary>
    /// Leaves the adapter, site and host null, so PrepareExcelFile has no host to create components
    /// with.
    /// </summary>
    public OleDbImportForm()
    {
      //
      // Required for Windows Form Designer support
      //
      InitializeComponent();
    }

    /// <summary>
    /// s must be non-null, because the host is looked up on it right away; adapter may be null, in
    /// which case OK creates a new one.
    /// </summary>
    public OleDbImportForm( ISite s, OleDbDataAdapter adapter )
    {
      //
      // Required for Windows Form Designer support
      //
      InitializeComponent();
      this.m_dataAdapter = adapter;
      this.m_site = s;
      this.m_designerHost = (IDesignerHost)m_site.GetService( typeof( IDesignerHost ) );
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
			base.Dispose(disposing);
		}

		#region Windows Form Designer generated code
		/// <summary>
		/// Required method for Designer support - do not modify
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
      System.Resources.ResourceManager resources = new System.Resources.ResourceManager(typeof(OleDbImportForm));
      this.excelFileTextBox = new System.Windows.Forms.TextBox();
      this.selectFileButton = new System.Windows.Forms.Button();
      this.openFileDialog = new System.Windows.Forms.OpenFileDialog();
      this.okButton = new System.Windows.Forms.Button();
      this.cancelButton = new System.Windows.Forms.Button();
      this.fileNameLabel = new System.Windows.Forms.Label();
      this.wholeSheetCheckBox = new System.Windows.Forms.CheckBox();
      this.RangeFromLabel = new System.Windows.Forms.Label();
      this.RangetoLabel = new System.Windows.Forms.Label();
      this.Range1TextBox = new System.Windows.Forms.TextBox();
      this.Range2TextBox = new System.Windows.Forms.TextBox();
      this.groupBox = new System.Windows.Forms.GroupBox();
      this.sheetLabel = new System.Windows.Forms.Label();
      this.sheetComboBox = new System.Windows.Forms.ComboBox();
      this.groupBox.SuspendLayout();
      this.SuspendLayout();
      // 
      // excelFileTextBox
      // 
      this.excelFileTextBox.Location = new System.Drawing.Point(8, 32);
      this.excelFileTextBox.Name = StringTable.DCN7uY4ffL(1266);
      this.excelFileTextBox.ReadOnly = true;
      this.excelFileTextBox.Size = new System.Drawing.Size(304, 20);
      this.excelFileTextBox.TabIndex = 1;
      this.excelFileTextBox.Text = "";
      // 
      // selectFileButton
      // 
      this.selectFileButton.Location = new System.Drawing.Point(312, 32);
      this.selectFileButton.Name = StringTable.DCN7uY4ffL(1292);
      this.selectFileButton.Size = new System.Drawing.Size(24, 20);
      this.selectFileButton.TabIndex = 2;
      this.selectFileButton.Text= StringTable.DCN7uY4ffL(1324);
      this.selectFileButton.Click += new System.EventHandler(this.OnBrowse);
      // 
      // openFileDialog
      // 
      this.openFileDialog.Filter = StringTable.DCN7uY4ffL(1334);
      // 
      // okButton
      // 
      this.okButton.Location = new System.Drawing.Point(224, 112);
      this.okButton.Name = StringTable.DCN7uY4ffL(1408);
      this.okButton.Size = new System.Drawing.Size(112, 24);
      this.okButton.TabIndex = 6;
      this.okButton.Text = StringTable.DCN7uY4ffL(1436);
      this.okButton.Click += new System.EventHandler(this.OnOK);
      // 
      // cancelButton
      // 
      this.cancelButton.DialogResult = System.Windows.Forms.DialogResult.No;
      this.cancelButton.Location = new System.Drawing.Point(224, 144);
      this.cancelButton.Name = StringTable.DCN7uY4ffL(1772);
      this.cancelButton.Size = new System.Drawing.Size(112, 24);
      this.cancelButton.TabIndex = 7;
      this.cancelButton.Text = StringTable.DCN7uY4ffL(1800);
      this.cancelButton.Click += new System.EventHandler(this.OnCancel);
      // 
      // fileNameLabel
      // 
      this.fileNameLabel.Location = new System.Drawing.Point(8, 8);
      this.fileNameLabel.Name = StringTable.DCN7uY4ffL(1710);
      this.fileNameLabel.Size = new System.Drawing.Size(112, 23);
      this.fileNameLabel.TabIndex = 0;
      this.fileNameLabel.Text = StringTable.DCN7uY4ffL(1726);
      this.fileNameLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
      // 
      // wholeSheetCheckBox
      // 
      this.wholeSheetCheckBox.Checked = true;
      this.wholeSheetCheckBox.CheckState = System.Windows.Forms.CheckState.Checked;
      this.wholeSheetCheckBox.Location = new System.Drawing.Point(16, 16);
      this.wholeSheetCheckBox.Name = StringTable.DCN7uY4ffL(1498);
      this.wholeSheetCheckBox.Size = new System.Drawing.Size(64, 20);
      this.wholeSheetCheckBox.TabIndex = 0;
      this.wholeSheetCheckBox.Text = StringTable.DCN7uY4ffL(1536);
      this.wholeSheetCheckBox.CheckedChanged += new System.EventHandler(this.OnWholeSheetCheck);
      // 
      // RangeFromLabel
      // 
      this.RangeFromLabel.Location = new System.Drawing.Point(80, 16);
      this.RangeFromLabel.Name = StringTable.DCN7uY4ffL(1552);
      this.RangeFromLabel.Size = new System.Drawing.Size(40, 20);
      this.RangeFromLabel.TabIndex = 1;
      this.RangeFromLabel.Text = StringTable.DCN7uY4ffL(1568);
      this.RangeFromLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
      // 
      // RangetoLabel
      // 
      this.RangetoLabel.Location = new System.Drawing.Point(80, 40);
      this.RangetoLabel.Name = StringTable.DCN7uY4ffL(1582);
      this.RangetoLabel.Size = new System.Drawing.Size(40, 20);
      this.RangetoLabel.TabIndex = 3;
      this.RangetoLabel.Text = StringTable.DCN7uY4ffL(1598);
      this.RangetoLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
      // 
      // Range1TextBox
      // 
      this.Range1TextBox.Enabled = false;
      this.Range1TextBox.Location = new System.Drawing.Point(128, 16);
      this.Range1TextBox.Name = StringTable.DCN7uY4ffL(1608);
      this.Range1TextBox.Size = new System.Drawing.Size(56, 20);
      this.Range1TextBox.TabIndex = 2;
      this.Range1TextBox.Text = StringTable.DCN7uY4ffL(1634);
      // 
      // Range2TextBox
      // 
      this.Range2TextBox.Enabled = false;
      this.Range2TextBox.Location = new System.Drawing.Point(128, 40);
      this.Range2TextBox.Name = StringTable.DCN7uY4ffL(1642);
      this.Range2TextBox.Size = new System.Drawing.Size(56, 20);
      this.Range2TextBox.TabIndex = 4;
      this.Range2TextBox.Text = StringTable.DCN7uY4ffL(1664);
      // 
      // groupBox
      // 
      this.groupBox.Controls.Add(this.RangeFromLabel);
      this.groupBox.Controls.Add(this.RangetoLabel);
      this.groupBox.Controls.Add(this.Range2TextBox);
      this.groupBox.Controls.Add(this.Range1TextBox);
      this.groupBox.Controls.Add(this.wholeSheetCheckBox);
      this.groupBox.Location = new System.Drawing.Point(8, 96);
      this.groupBox.Name = StringTable.DCN7uY4ffL(1672);
      this.groupBox.Size = new System.Drawing.Size(200, 72);
      this.groupBox.TabIndex = 5;
      this.groupBox.TabStop = false;
      this.groupBox.Text = StringTable.DCN7uY4ffL(1694);
      // 
      // sheetLabel
      // 
      this.sheetLabel.Location = new System.Drawing.Point(8, 64);
      this.sheetLabel.Name = StringTable.DCN7uY4ffL(1458);
      this.sheetLabel.Size = new System.Drawing.Size(64, 23);
      this.sheetLabel.TabIndex = 3;
      this.sheetLabel.Text = StringTable.DCN7uY4ffL(1474);
      this.sheetLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
      // 
      // sheetComboBox
      // 
      this.sheetComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
      this.sheetComboBox.Location = new System.Drawing.Point(72, 64);
      this.sheetComboBox.Name = StringTable.DCN7uY4ffL(1816);
      this.sheetComboBox.Size = new System.Drawing.Size(136, 21);
      this.sheetComboBox.TabIndex = 4;
      // 
      // OleDbImportForm
      // 
      this.AutoScaleBaseSize = new System.Drawing.Size(5, 13);
      this.ClientSize = new System.Drawing.Size(346, 175);
      this.Controls.Add(this.sheetComboBox);
      this.Controls.Add(this.cancelButton);
      this.Controls.Add(this.fileNameLabel);
      this.Controls.Add(this.groupBox);
      this.Controls.Add(this.sheetLabel);
      this.Controls.Add(this.okButton);
      this.Controls.Add(this.selectFileButton);
      this.Controls.Add(this.excelFileTextBox);
      this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
      this.Icon = ((System.Drawing.Icon)(resources.GetObject(StringTable.DCN7uY4ffL(1856))));
      this.MaximizeBox = false;
      this.MinimizeBox = false;
      this.Name = StringTable.DCN7uY4ffL(1880);
      this.Text = StringTable.DCN7uY4ffL(1914);
      this.Load += new System.EventHandler(this.OnLoad);
      this.groupBox.ResumeLayout(false);
      this.ResumeLayout(false);

    }
		#endregion

    #region Private Methods

    /// <summary>
    /// Returns the TABLE_NAME-style column of the OLE DB Tables schema, one string per row in row
    /// order. Returns null when the schema is null or when opening or reading throws.
    /// </summary>
    string[] GetExcelContent(string excelFile)
    {
      OleDbConnection excelConnection = null ;
      DataTable excelSchema = null;

      try
      {
        string connectionString = StringTable.DCN7uY4ffL(2230) +
          excelFile + StringTable.DCN7uY4ffL(2324);

        excelConnection = new OleDbConnection(connectionString);
        excelConnection.Open();
        excelSchema = excelConnection.GetOleDbSchemaTable(OleDbSchemaGuid.Tables, null);
        if(excelSchema == null)
          return null;
        string[] excelSheets = new string[excelSchema.Rows.Count];
        int i = 0;
        foreach(DataRow row in excelSchema.Rows)
        {
          excelSheets[i] = row[StringTable.DCN7uY4ffL(2390)].ToString();
          i++;
        }
        return excelSheets;
      }
      catch(System.Exception)
      {
        return null;
      }
      finally
      {
        // Runs on every path, including the early null return and exceptions, so the connection
        // never stays open.
        if( excelConnection != null )
        {
          excelConnection.Close();
          excelConnection.Dispose();
          excelConnection = null;
        }
        if( excelSchema != null )
        {
          excelSchema.Dispose();
          excelSchema = null;
        }
      }
    }

    /// <summary>
    /// Takes the first '[', '$', ']' and ':' in the text. For "x[S$A1:B2]", sheet is Substring(2,
    /// 2) = "S$", which keeps the '$'. range1 is Substring(4, 2) = "A1" and range2 is Substring(7,
    /// 2) = "B2". When ']' directly follows '$', the refs are left untouched. If a character is
    /// missing, IndexOf gives -1 and Substring can throw, so OnLoad catches this.
    /// </summary>
    string ExtractInfo( string excelContent, ref string range1, ref string range2 )
    {
      int bracket1Index = excelContent.IndexOf('[');
      int bracket2Index = excelContent.IndexOf(']');
      int dollarIndex = excelContent.IndexOf('$');
      string sheet = excelContent.Substring(bracket1Index+1, dollarIndex-bracket1Index);

      // Check if whole sheet
      if(dollarIndex+1 == bracket2Index)
        return sheet;

      // Find values
      int doubleDotsIndex = excelContent.IndexOf(':');

      range1  = excelContent.Substring(dollarIndex+1, doubleDotsIndex-dollarIndex-1);
      range2  = excelContent.Substring(doubleDotsIndex+1, bracket2Index-doubleDotsIndex-1);

      return sheet;
    }

    /// <summary>
    /// The range fields and checkbox are reset before the null check, so they reset even when the
    /// file can't be read. On null, the sheet list keeps its old items.
    /// </summary>
    void LoadExcelFile()
    {
      excelFileTextBox.Text = openFileDialog.FileName;
      string[] sheets = GetExcelContent( openFileDialog.FileName );

      // Setting Checked raises CheckedChanged, and OnWholeSheetCheck then disables the range
      // boxes.
      wholeSheetCheckBox.Checked = true;
      Range1TextBox.Text = StringTable.DCN7uY4ffL(1974);
      Range2TextBox.Text = StringTable.DCN7uY4ffL(1982);

      if(sheets == null)
        return;

      sheetComboBox.Items.Clear();
      sheetComboBox.Items.AddRange(sheets);

      if(sheetComboBox.Items.Count>0)
        sheetComboBox.SelectedIndex = 0;
    }

    #endregion Private Methods

    #region Private Event Handling

    private void OnBrowse(object sender, System.EventArgs e)
    {
      DialogResult ret = openFileDialog.ShowDialog();

      if( ret != DialogResult.OK )
        return;

      LoadExcelFile();
    }

    private void OnOK(object sender, System.EventArgs e)
    {
      // On a missing file or sheet, a warning is shown and the form stays open.
      if(openFileDialog.FileName == "" || sheetComboBox.SelectedItem == null)
      {
        MessageBox.Show(StringTable.DCN7uY4ffL(2414),
          StringTable.DCN7uY4ffL(2486), MessageBoxButtons.OK, MessageBoxIcon.Warning);
        return;
      }

      PrepareExcelFile();
      Close();
    }

    /// <summary>
    /// Each level is reused when it is present and created through the designer host when it is
    /// absent, and every level below a created one is created too. A new adapter gets a new command
    /// and a new connection. An adapter without a SelectCommand gets a new command and a new
    /// connection. A command without a Connection gets a new connection.
    /// </summary>
    private void PrepareExcelFile()
    {
      OleDbDataAdapter excelAdapter = null;
      OleDbConnection excelConnection = null;
      OleDbCommand excelCommand = null;

      if( m_dataAdapter == null )
      {
        excelAdapter = (OleDbDataAdapter)m_designerHost.CreateComponent( typeof(OleDbDataAdapter) );
        excelConnection = (OleDbConnection)m_designerHost.CreateComponent( typeof(OleDbConnection) );
        excelCommand = (OleDbCommand)m_designerHost.CreateComponent( typeof(OleDbCommand) );
      }
      else
      {
        excelAdapter = m_dataAdapter;
        if( excelAdapter.SelectCommand == null )
        {
          excelCommand = (OleDbCommand)m_designerHost.CreateComponent( typeof(OleDbCommand) );
          excelConnection = (OleDbConnection)m_designerHost.CreateComponent( typeof(OleDbConnection) );
        }
        else
        {
          excelCommand = excelAdapter.SelectCommand;
          if(excelCommand.Connection == null)
          {
            excelConnection = (OleDbConnection)m_designerHost.CreateComponent( typeof(OleDbConnection) );
          }
          else
          {
            excelConnection = excelCommand.Connection;
          }
        }
      }

      
      // The links are set again even for reused objects, so newly created parts end up attached to
      // the chain.
      excelAdapter.SelectCommand = excelCommand;
      excelCommand.Connection = excelConnection;

      // OnOK only gets here when a sheet is selected.
      string selectedSheet = sheetComboBox.SelectedItem.ToString();
      // With the checkbox cleared, the two range texts are joined to the sheet name with a
      // separator string.
      if(!wholeSheetCheckBox.Checked)
        selectedSheet += Range1TextBox.Text+StringTable.DCN7uY4ffL(1990)+Range2TextBox.Text;

      // Parameters left on an existing command are replaced by the current one.
      excelCommand.Parameters.Clear();
      excelCommand.Parameters.AddWithValue( StringTable.DCN7uY4ffL(1996),
        StringTable.DCN7uY4ffL(2014)+selectedSheet+StringTable.DCN7uY4ffL(2020) );
      excelCommand.CommandText = StringTable.DCN7uY4ffL(2026);

      // The connection string is rebuilt from the chosen file name each time, replacing what the
      // connection held before.
      string connectionString = StringTable.DCN7uY4ffL(2072)+
        openFileDialog.FileName + StringTable.DCN7uY4ffL(2166);

      excelConnection.ConnectionString = connectionString;
    }
    
    private void OnCancel(object sender, System.EventArgs e)
    {
      Close();
    }

    /// <summary>
    /// The range boxes are editable only while a whole sheet is not selected.
    /// </summary>
    private void OnWholeSheetCheck(object sender, System.EventArgs e)
    {
      if(wholeSheetCheckBox.Checked)
      {
        Range1TextBox.Enabled = false;
        Range2TextBox.Enabled = false;
      }
      else
      {
        Range1TextBox.Enabled = true;
        Range2TextBox.Enabled = true;
      }
    }

    /// <summary>
    /// Each step of the chain from adapter to DataSource must be set, otherwise the form opens
    /// empty.
    /// </summary>
    private void OnLoad(object sender, System.EventArgs e)
    {
      if(m_dataAdapter == null)
        return;
      if(m_dataAdapter.SelectCommand == null)
        return;
      if(m_dataAdapter.SelectCommand.Connection == null)
        return;
      if(m_dataAdapter.SelectCommand.Connection.DataSource == null)
        return;

      // The stored DataSource is used as the file path, so the sheet list is reloaded from that
      // file.
      openFileDialog.FileName = m_dataAdapter.SelectCommand.Connection.DataSource;
      LoadExcelFile();

      try
      {
        string range1 = null, range2 = null;
        string sheet = ExtractInfo( m_dataAdapter.SelectCommand.CommandText, ref range1, ref range2 );
        // Selection is by value, so a sheet name that is not in the reloaded list leaves the
        // selection unchanged.
        sheetComboBox.SelectedItem = sheet;

        // Check if whole sheet
        if(range1 == null)
          return;

        // range1 is set only when the command text held a range, so the checkbox is cleared and
        // the range boxes are enabled and filled.
        wholeSheetCheckBox.Checked = false;
        Range1TextBox.Text = range1;
        Range2TextBox.Text = range2;
      }
      catch(System.Exception)
      {

      }
    }
		#endregion
	}
}
