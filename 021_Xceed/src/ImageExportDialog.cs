/*
 * Shows a fixed-size dialog that turns the user's choices into arguments for an ImageExport
 * object, which copies a rendered chart to the clipboard or saves it to a file. The Load handler
 * fills the controls from the chart control's render surface size and sets default selections. The
 * two action buttons then read the controls through the _Get helpers, which map combo-box indices
 * to PixelFormat, ImageFormat and a save-dialog filter. Those switches depend on the order of the
 * items added in InitializeComponent, so reordering the items must be matched in the switches.
 * Exceptions from the export calls are shown in a message box instead of propagating.
 */
using global::Xceed.Chart.Core;
using global::System.Windows.Forms;
using global::System.Drawing;
using global::System.Drawing.Imaging;
using global::Xceed.Chart.Graphics2D;

[global::System.ComponentModel.EditorBrowsable(global::System.ComponentModel.EditorBrowsableState.Never)]
class ImageExportDialog : Form
{
   /// <summary>
   /// Export target from the caller; each copy and save action is handed to it.
   /// </summary>
   private ImageExport m_ImageExport;
   /// <summary>
   /// Source of the chart size, read through its render surface both at Load and when the
   /// target-size option is ticked.
   /// </summary>
   private ChartControlBase m_ChartControl;
   private global::System.Windows.Forms.Button m_CloseButton;
   private global::System.Windows.Forms.Label m_PixelFormatLabel;
   private global::System.Windows.Forms.Label m_PixelWidthLabel;
   private global::System.Windows.Forms.Label m_PixelHeightLabel;
   private global::System.Windows.Forms.Label m_FileTypeLabel;
   private global::System.Windows.Forms.Label m_JPegQualityLabel;
   private global::System.Windows.Forms.ComboBox m_PixelFormatComboBox;
   private global::System.Windows.Forms.ComboBox m_FileTypeComboBox;
   private global::System.Windows.Forms.CheckBox m_UseChartSizeCheckBox;
   private global::System.Windows.Forms.CheckBox m_ImageOnlyOptionCheckBox;
   private global::System.Windows.Forms.GroupBox m_BitmapSettingGroupBox;
   private global::System.Windows.Forms.GroupBox m_ImageSettingsGroupBox;
   private global::System.Windows.Forms.NumericUpDown m_PixelWidthNumericUpDown;
   private global::System.Windows.Forms.NumericUpDown m_PixelHeightNumericUpDown;
   private global::System.Windows.Forms.Button m_CopyToClipboardButton;
   private global::System.Windows.Forms.Button m_SaveToFileButton;
   private global::System.Windows.Forms.NumericUpDown m_JPegQualityNumericUpDown;
   private global::System.ComponentModel.Container components;

   [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
   public ImageExportDialog(ImageExport imageExport, ChartControlBase chartControl)
   {
      // Controls must exist before the fields are stored; handlers that read m_ChartControl run
      // only from Load onward, after both fields are set.
      InitializeComponent();

      m_ChartControl = chartControl;
      m_ImageExport = imageExport;
   }

   [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
   protected override void Dispose(bool disposing)
   {
      // The base Form releases the child controls; only the components container is handled here.
      if (disposing && components != null)
         components.Dispose();
      base.Dispose(disposing);
   }

   /// <summary>
   /// Builds, places and wires every control. Each BeginInit/SuspendLayout call is paired with an
   /// EndInit/ResumeLayout call at the end. The width and height boxes get a maximum of 10000 from
   /// a decimal built from bits {10000,0,0,0}. The JPEG quality box keeps NumericUpDown's default
   /// 0–100 range.
   /// </summary>
   [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
   private void InitializeComponent()
   {
      global::System.Resources.ResourceManager resources = new global::System.Resources.ResourceManager(typeof(ImageExportDialog));
      this.m_CloseButton = new global::System.Windows.Forms.Button();
      this.m_PixelFormatLabel = new global::System.Windows.Forms.Label();
      this.m_PixelFormatComboBox = new global::System.Windows.Forms.ComboBox();
      this.m_UseChartSizeCheckBox = new global::System.Windows.Forms.CheckBox();
      this.m_PixelWidthLabel = new global::System.Windows.Forms.Label();
      this.m_PixelHeightLabel = new global::System.Windows.Forms.Label();
      this.m_PixelWidthNumericUpDown = new global::System.Windows.Forms.NumericUpDown();
      this.m_PixelHeightNumericUpDown = new global::System.Windows.Forms.NumericUpDown();
      this.m_BitmapSettingGroupBox = new global::System.Windows.Forms.GroupBox();
      this.m_ImageSettingsGroupBox = new global::System.Windows.Forms.GroupBox();
      this.m_JPegQualityNumericUpDown = new global::System.Windows.Forms.NumericUpDown();
      this.m_JPegQualityLabel = new global::System.Windows.Forms.Label();
      this.m_ImageOnlyOptionCheckBox = new global::System.Windows.Forms.CheckBox();
      this.m_FileTypeComboBox = new global::System.Windows.Forms.ComboBox();
      this.m_FileTypeLabel = new global::System.Windows.Forms.Label();
      this.m_CopyToClipboardButton = new global::System.Windows.Forms.Button();
      this.m_SaveToFileButton = new global::System.Windows.Forms.Button();
      ((global::System.ComponentModel.ISupportInitialize)(this.m_PixelWidthNumericUpDown)).BeginInit();
      ((global::System.ComponentModel.ISupportInitialize)(this.m_PixelHeightNumericUpDown)).BeginInit();
      this.m_BitmapSettingGroupBox.SuspendLayout();
      this.m_ImageSettingsGroupBox.SuspendLayout();
      ((global::System.ComponentModel.ISupportInitialize)(this.m_JPegQualityNumericUpDown)).BeginInit();
      this.SuspendLayout();
      this.m_CloseButton.Location = new global::System.Drawing.Point(221, 262);
      this.m_CloseButton.Name = "m_CloseButton";
      this.m_CloseButton.TabIndex = 0;
      this.m_CloseButton.Text = "Close";
      this.m_CloseButton.Click += new global::System.EventHandler(this.CloseButton_Click);
      this.m_PixelFormatLabel.Location = new global::System.Drawing.Point(7, 21);
      this.m_PixelFormatLabel.Name = "m_Label1";
      this.m_PixelFormatLabel.Size = new global::System.Drawing.Size(77, 17);
      this.m_PixelFormatLabel.TabIndex = 1;
      this.m_PixelFormatLabel.Text = "Pixel Format:";
      this.m_PixelFormatComboBox.DropDownStyle = global::System.Windows.Forms.ComboBoxStyle.DropDownList;
         ComboBox.ObjectCollection items =
            this.m_PixelFormatComboBox.Items;
      object[] items2 = new object[3] { "Format16bppRgb565", "Format24bppRgb", "Format32bppArgb" };
      items.AddRange(items2); this.m_PixelFormatComboBox.Location = new global::System.Drawing.Point(87, 17);
      this.m_PixelFormatComboBox.Name = "m_PixelFormatComboBox";
      this.m_PixelFormatComboBox.Size = new global::System.Drawing.Size(96, 21);
      this.m_PixelFormatComboBox.TabIndex = 2;
      this.m_UseChartSizeCheckBox.Location = new global::System.Drawing.Point(7, 17);
      this.m_UseChartSizeCheckBox.Name = "m_UseChartSizeCheckBox";
      this.m_UseChartSizeCheckBox.Size = new global::System.Drawing.Size(141, 19);
      this.m_UseChartSizeCheckBox.TabIndex = 3;
      this.m_UseChartSizeCheckBox.Text = "Use Target Control Size";
      this.m_UseChartSizeCheckBox.CheckedChanged += new global::System.EventHandler(this.UseChartSizeCheckBox_CheckedChanged);
      this.m_PixelWidthLabel.Location = new global::System.Drawing.Point(164, 19);
      this.m_PixelWidthLabel.Name = "m_PixelWidthLabel";
      this.m_PixelWidthLabel.Size = new global::System.Drawing.Size(52, 17);
      this.m_PixelWidthLabel.TabIndex = 4;
      this.m_PixelWidthLabel.Text = "Width:";
      this.m_PixelHeightLabel.Location = new global::System.Drawing.Point(164, 46);
      this.m_PixelHeightLabel.Name = "m_PixelHeightLabel";
      this.m_PixelHeightLabel.Size = new global::System.Drawing.Size(52, 17);
      this.m_PixelHeightLabel.TabIndex = 5;
      this.m_PixelHeightLabel.Text = "Height:";
      this.m_PixelWidthNumericUpDown.Location = new global::System.Drawing.Point(226, 16);
         {
            NumericUpDown numericUpDown =
               this.m_PixelWidthNumericUpDown;
            int[] bits = new int[4];
            bits[0] = 10000;
            numericUpDown.Maximum = new global::System.Decimal(bits);
         } this.m_PixelWidthNumericUpDown.Name = "m_PixelWidthNumericUpDown";
      this.m_PixelWidthNumericUpDown.Size = new global::System.Drawing.Size(59, 20);
      this.m_PixelWidthNumericUpDown.TabIndex = 6;
      this.m_PixelHeightNumericUpDown.Location = new global::System.Drawing.Point(226, 43);
         {
            NumericUpDown numericUpDown =
               this.m_PixelHeightNumericUpDown;
            int[] bits = new int[4];
            bits[0] = 10000;
            numericUpDown.Maximum = new global::System.Decimal(bits);
         } this.m_PixelHeightNumericUpDown.Name = "m_PixelHeightNumericUpDown";
      this.m_PixelHeightNumericUpDown.Size = new global::System.Drawing.Size(59, 20);
      this.m_PixelHeightNumericUpDown.TabIndex = 7;
      this.m_BitmapSettingGroupBox.Controls.Add(this.m_UseChartSizeCheckBox);
      this.m_BitmapSettingGroupBox.Controls.Add(this.m_PixelWidthNumericUpDown);
      this.m_BitmapSettingGroupBox.Controls.Add(this.m_PixelWidthLabel);
      this.m_BitmapSettingGroupBox.Controls.Add(this.m_PixelHeightLabel);
      this.m_BitmapSettingGroupBox.Controls.Add(this.m_PixelHeightNumericUpDown);
      this.m_BitmapSettingGroupBox.Location = new global::System.Drawing.Point(4, 0);
      this.m_BitmapSettingGroupBox.Name = "m_BitmapSettingGroupBox";
      this.m_BitmapSettingGroupBox.Size = new global::System.Drawing.Size(292, 71);
      this.m_BitmapSettingGroupBox.TabIndex = 8;
      this.m_BitmapSettingGroupBox.TabStop = false;
      this.m_BitmapSettingGroupBox.Text = "Bitmap Setting";
      this.m_ImageSettingsGroupBox.Controls.Add(this.m_JPegQualityNumericUpDown);
      this.m_ImageSettingsGroupBox.Controls.Add(this.m_JPegQualityLabel);
      this.m_ImageSettingsGroupBox.Controls.Add(this.m_ImageOnlyOptionCheckBox);
      this.m_ImageSettingsGroupBox.Controls.Add(this.m_FileTypeComboBox);
      this.m_ImageSettingsGroupBox.Controls.Add(this.m_FileTypeLabel);
      this.m_ImageSettingsGroupBox.Controls.Add(this.m_PixelFormatComboBox);
      this.m_ImageSettingsGroupBox.Controls.Add(this.m_PixelFormatLabel);
      this.m_ImageSettingsGroupBox.Location = new global::System.Drawing.Point(4, 75);
      this.m_ImageSettingsGroupBox.Name = "m_ImageSettingsGroupBox";
      this.m_ImageSettingsGroupBox.Size = new global::System.Drawing.Size(292, 121);
      this.m_ImageSettingsGroupBox.TabIndex = 9;
      this.m_ImageSettingsGroupBox.TabStop = false;
      this.m_ImageSettingsGroupBox.Text = "Image Settings";
      this.m_JPegQualityNumericUpDown.Location = new global::System.Drawing.Point(87, 69);
      this.m_JPegQualityNumericUpDown.Name = "m_JPegQualityNumericUpDown";
      this.m_JPegQualityNumericUpDown.Size = new global::System.Drawing.Size(61, 20);
      this.m_JPegQualityNumericUpDown.TabIndex = 7;
      this.m_JPegQualityLabel.Location = new global::System.Drawing.Point(7, 72);
      this.m_JPegQualityLabel.Name = "m_JPegQualityLabel";
      this.m_JPegQualityLabel.Size = new global::System.Drawing.Size(84, 17);
      this.m_JPegQualityLabel.TabIndex = 6;
      this.m_JPegQualityLabel.Text = "JPEG Quality:";
      this.m_ImageOnlyOptionCheckBox.Location = new global::System.Drawing.Point(87, 95);
      this.m_ImageOnlyOptionCheckBox.Name = "m_ImageOnlyOptionCheckBox";
      this.m_ImageOnlyOptionCheckBox.Size = new global::System.Drawing.Size(120, 19);
      this.m_ImageOnlyOptionCheckBox.TabIndex = 5;
      this.m_ImageOnlyOptionCheckBox.Text = "Image Only";
      this.m_FileTypeComboBox.DropDownStyle = global::System.Windows.Forms.ComboBoxStyle.DropDownList;
         ComboBox.ObjectCollection items1 =
            this.m_FileTypeComboBox.Items;
      object[] items3 = new object[9] {
         "Bmp",
         "Emf",
         "Exif",
         "Gif",
         "Icon",
         "Jpeg",
         "Png",
         "Tiff",
         "Wmf"
      }; items1.AddRange(items3); this.m_FileTypeComboBox.Location = new global::System.Drawing.Point(87, 42);
      this.m_FileTypeComboBox.Name = "m_FileTypeComboBox";
      this.m_FileTypeComboBox.Size = new global::System.Drawing.Size(197, 21);
      this.m_FileTypeComboBox.TabIndex = 4;
      this.m_FileTypeComboBox.SelectedIndexChanged += new global::System.EventHandler(this.FileTypeComboBox_SelectedIndexChanged);
      this.m_FileTypeLabel.Location = new global::System.Drawing.Point(7, 46);
      this.m_FileTypeLabel.Name = "label3";
      this.m_FileTypeLabel.Size = new global::System.Drawing.Size(77, 17);
      this.m_FileTypeLabel.TabIndex = 3;
      this.m_FileTypeLabel.Text = "File Type:";
      this.m_CopyToClipboardButton.Location = new global::System.Drawing.Point(4, 204);
      this.m_CopyToClipboardButton.Name = "m_CopyToClipboardButton";
      this.m_CopyToClipboardButton.Size = new global::System.Drawing.Size(292, 23);
      this.m_CopyToClipboardButton.TabIndex = 10;
      this.m_CopyToClipboardButton.Text = "Copy to Clipboard";
      this.m_CopyToClipboardButton.Click += new global::System.EventHandler(this.CopyToClipboardButton_Click);
      this.m_SaveToFileButton.Location = new global::System.Drawing.Point(4, 233);
      this.m_SaveToFileButton.Name = "m_SaveToFileButton";
      this.m_SaveToFileButton.Size = new global::System.Drawing.Size(292, 23);
      this.m_SaveToFileButton.TabIndex = 11;
      this.m_SaveToFileButton.Text = "Save to File...";
      this.m_SaveToFileButton.Click += new global::System.EventHandler(this.SaveToFileButton_Click);
      this.AutoScaleBaseSize = new global::System.Drawing.Size(5, 13);
      this.ClientSize = new global::System.Drawing.Size(303, 288);
      this.Controls.Add(this.m_CloseButton);
      this.Controls.Add(this.m_CopyToClipboardButton);
      this.Controls.Add(this.m_SaveToFileButton);
      this.Controls.Add(this.m_BitmapSettingGroupBox);
      this.Controls.Add(this.m_ImageSettingsGroupBox);
      this.FormBorderStyle = global::System.Windows.Forms.FormBorderStyle.FixedDialog;
      this.Icon = ((global::System.Drawing.Icon)(resources.GetObject("$this.Icon")));
      this.MaximizeBox = false;
      this.MinimizeBox = false;
      this.Name = "SaveToImageForm";
      this.Text = "Save To Image";
      this.Load += new global::System.EventHandler(this.SaveToImageForm_Load);
      ((global::System.ComponentModel.ISupportInitialize)(this.m_PixelWidthNumericUpDown)).EndInit();
      ((global::System.ComponentModel.ISupportInitialize)(this.m_PixelHeightNumericUpDown)).EndInit();
      this.m_BitmapSettingGroupBox.ResumeLayout(false);
      this.m_ImageSettingsGroupBox.ResumeLayout(false);
      ((global::System.ComponentModel.ISupportInitialize)(this.m_JPegQualityNumericUpDown)).EndInit();
      this.ResumeLayout(false);
   }

   /// <summary>
   /// When the box is ticked, the surface dimensions are read at call time and the numeric boxes
   /// are ignored. Otherwise the decimal values are cast to int, so 640 and 480 give Size(640,
   /// 480).
   /// </summary>
   [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
   private Size _GetPixelSize()
   {
      if (m_UseChartSizeCheckBox.Checked)
         return m_ChartControl.m_ChartControlScene.m_RenderSurface.SurfaceDimensions;
      else
         return new Size((int)m_PixelWidthNumericUpDown.Value, (int)m_PixelHeightNumericUpDown.Value);
   }

   [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
   private void SaveToImageForm_Load(object sender, global::System.EventArgs e)
   {
      Size chartSize =
         m_ChartControl.m_ChartControlScene.m_RenderSurface.SurfaceDimensions;
      // Seeds the manual boxes with the current chart size, so unticking the option starts from
      // that size.
      m_PixelWidthNumericUpDown.Value = chartSize.Width;
      m_PixelHeightNumericUpDown.Value = chartSize.Height;
      m_UseChartSizeCheckBox.Checked = true;
      // Called directly so the numeric boxes are disabled even if setting Checked raised no change
      // event.
      UseChartSizeCheckBox_CheckedChanged(null, null);

      // 100 is the top of the default quality range.
      m_JPegQualityNumericUpDown.Value = 100;
      // Index 2 is Format32bppArgb.
      m_PixelFormatComboBox.SelectedIndex = 2;
      // Index 0 is Bmp. Moving from no selection to 0 raises SelectedIndexChanged, which disables
      // the JPEG quality box.
      m_FileTypeComboBox.SelectedIndex = 0;
   }

   [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
   private PixelFormat _GetPixelFormat()
   {
         // Returned unchanged when no item is selected (index -1).
         PixelFormat pixelFormat =
            PixelFormat.Format24bppRgb;
      // The cases follow the item order of m_PixelFormatComboBox.
      switch (m_PixelFormatComboBox.SelectedIndex)
      {
      case 0:
         pixelFormat = global::System.Drawing.Imaging.PixelFormat.Format16bppRgb565;
         break;

      case 1:
         pixelFormat = global::System.Drawing.Imaging.PixelFormat.Format24bppRgb;
         break;

      case 2:
         pixelFormat = global::System.Drawing.Imaging.PixelFormat.Format32bppArgb;
         break;
      }
      return pixelFormat;
   }

   [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
   private string _GetFilter()
   {
         // Builds a SaveFileDialog filter of description|pattern pairs: the chosen type first,
         // then an all-files entry. For example, index 6 gives "PNG File|*.png|All files
         // (*.*)|*.*".
         string s =
            "";
      // The cases follow the item order of m_FileTypeComboBox.
      switch (m_FileTypeComboBox.SelectedIndex)
      {
      case 0:
         s = "BMP File|*.bmp";
         break;

      case 1:
         s = "EMF File|*.emf";
         break;

      case 2:
         s = "Exif File|*.exif";
         break;

      case 3:
         s = "GIF File|*.gif";
         break;

      case 4:
         s = "ICO File|*.ico";
         break;

      case 5:
         s = "JPEG File|*.jpg";
         break;

      case 6:
         s = "PNG File|*.png";
         break;

      case 7:
         s = "TIFF File|*.tif";
         break;

      case 8:
         s = "WMF File|*.wmf";
         break;
      }
      s += "|All files (*.*)|*.*";
      return s;
   }

   [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
   private ImageFormat _GetImageFormat()
   {
         // Bmp is returned when no file type is selected.
         ImageFormat imageFormat =
            ImageFormat.Bmp;
      // Index order matches _GetFilter and the combo-box items, so the saved format agrees with
      // the offered extension.
      switch (m_FileTypeComboBox.SelectedIndex)
      {
      case 0:
         imageFormat = global::System.Drawing.Imaging.ImageFormat.Bmp;
         break;

      case 1:
         imageFormat = global::System.Drawing.Imaging.ImageFormat.Emf;
         break;

      case 2:
         imageFormat = global::System.Drawing.Imaging.ImageFormat.Exif;
         break;

      case 3:
         imageFormat = global::System.Drawing.Imaging.ImageFormat.Gif;
         break;

      case 4:
         imageFormat = global::System.Drawing.Imaging.ImageFormat.Icon;
         break;

      case 5:
         imageFormat = global::System.Drawing.Imaging.ImageFormat.Jpeg;
         break;

      case 6:
         imageFormat = global::System.Drawing.Imaging.ImageFormat.Png;
         break;

      case 7:
         imageFormat = global::System.Drawing.Imaging.ImageFormat.Tiff;
         break;

      case 8:
         imageFormat = global::System.Drawing.Imaging.ImageFormat.Wmf;
         break;
      }
      return imageFormat;
   }

   [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
   private void CloseButton_Click(object sender, global::System.EventArgs e)
   {
      Close();
   }

   [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
   private void UseChartSizeCheckBox_CheckedChanged(object sender, global::System.EventArgs e)
   {
         // Manual size entry is enabled only while the target-size option is off. The null
         // arguments passed from Load are never read.
         bool sizeSpecificationEnabled =
            !m_UseChartSizeCheckBox.Checked;
      m_PixelWidthNumericUpDown.Enabled = sizeSpecificationEnabled;
      m_PixelHeightNumericUpDown.Enabled = sizeSpecificationEnabled;
   }

   [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
   private void CopyToClipboardButton_Click(object sender, global::System.EventArgs e)
   {
      try
      {
         // Reads the current control values at click time. File type and JPEG quality are not part
         // of a clipboard copy.
         m_ImageExport.CopyToClipboard(_GetPixelSize(), _GetPixelFormat(),
            m_ImageOnlyOptionCheckBox.Checked);
      }
      catch (global::System.Exception exc)
      {
         MessageBox.Show(exc.Message);
      }
   }

   [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
   private void SaveToFileButton_Click(object sender, global::System.EventArgs e)
   {
         SaveFileDialog saveFileDialog =
            new SaveFileDialog();
      saveFileDialog.Filter = _GetFilter();

      // Cancelling the file dialog returns without exporting.
      if (saveFileDialog.ShowDialog() != DialogResult.OK)
         return;

      try
      {
         // Quality is passed for every format and cast from decimal to int. It is enabled in the
         // UI only for JPEG.
         m_ImageExport.SaveToImageFile(saveFileDialog.FileName, _GetPixelSize(), _GetPixelFormat(),
            _GetImageFormat(), (int)this.m_JPegQualityNumericUpDown.Value,
            m_ImageOnlyOptionCheckBox.Checked);
      }
      catch (global::System.Exception exc)
      {
         MessageBox.Show(exc.Message);
      }
   }

   [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
   private void FileTypeComboBox_SelectedIndexChanged(object sender, global::System.EventArgs e)
   {
         // Because ImageFormat is compared with Equals, only index 5 (Jpeg) enables the quality
         // box.
         bool jpegQualityEnabled =
            _GetImageFormat().Equals(ImageFormat.Jpeg);
      m_JPegQualityNumericUpDown.Enabled = jpegQualityEnabled;
   }
};
