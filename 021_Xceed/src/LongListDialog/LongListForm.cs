/*
 * A fixed-size modal dialog that shows fourteen icon-and-text entries in a single-column list and
 * reports the user's pick through the public SelectedIndex field. InitializeComponent builds the
 * controls and wires the Load and selection-change handlers. OnFormLoad then fills the list and
 * selects the first entry, which fires the selection handler. SelectedIndex follows every
 * selection change, so the caller can read it after the dialog closes with either button and use
 * DialogResult to tell OK from Cancel.
 */
namespace LongListDialog
{
    using ChartRuntime;
    using System;
    using System.ComponentModel;
    using System.Drawing;
    using System.Resources;
    using System.Runtime.CompilerServices;
    using System.Windows.Forms;

    /// <summary>
    /// Hidden from editor completion lists. Entries and images are matched by position, so image n
    /// belongs to the nth entry.
    /// </summary>
    [EditorBrowsable(EditorBrowsableState.Never)]
    internal class LongListForm : Form
    {
        // Fields
        public int SelectedIndex;
        private Button okButton;
        private Button cancelButton;
        private Label captionLabel;
        /// <summary>
        /// Owns the image list because it was created with this container, so disposing the
        /// container in Dispose releases it too.
        /// </summary>
        private IContainer components;
        private ImageList imageList;
        private ListView listView;

        // Methods
        [MethodImpl(MethodImplOptions.NoInlining)]
        public LongListForm()
        {
            // ChartInitializer.Initialize runs before any control is created.
            ChartInitializer.Initialize();
            this.InitializeComponent();
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        protected override void Dispose(bool disposing)
        {
            if (disposing && (this.components != null))
            {
                this.components.Dispose();
            }
            base.Dispose(disposing);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void OnFormLoad(object sender, EventArgs e)
        {
            try
            {
                ColumnHeader item = new ColumnHeader();
                // The list has no header, so this one column is the whole display. It is sized to
                // the list's width less 4 pixels, which is 281 - 4 = 277 at the designer size.
                item.Width = this.listView.Width - 4;
                this.listView.Columns.Add(item);
                this.SelectedIndex = 0;
                this.listView.SmallImageList = this.imageList;
                // Each entry's image index equals its position, 0 through 13, so the image strip
                // needs fourteen images to give every entry an icon.
                this.listView.Items.Add(new ListViewItem(Localization.StringTable.DCN7uY4ffL(0xf3c), 0));
                this.listView.Items.Add(new ListViewItem(Localization.StringTable.DCN7uY4ffL(0xf46), 1));
                this.listView.Items.Add(new ListViewItem(Localization.StringTable.DCN7uY4ffL(0xf52), 2));
                this.listView.Items.Add(new ListViewItem(Localization.StringTable.DCN7uY4ffL(0xf5e), 3));
                this.listView.Items.Add(new ListViewItem(Localization.StringTable.DCN7uY4ffL(0xf68), 4));
                this.listView.Items.Add(new ListViewItem(Localization.StringTable.DCN7uY4ffL(0xf76), 5));
                this.listView.Items.Add(new ListViewItem(Localization.StringTable.DCN7uY4ffL(0xf86), 6));
                this.listView.Items.Add(new ListViewItem(Localization.StringTable.DCN7uY4ffL(0xf94), 7));
                this.listView.Items.Add(new ListViewItem(Localization.StringTable.DCN7uY4ffL(0xfaa), 8));
                this.listView.Items.Add(new ListViewItem(Localization.StringTable.DCN7uY4ffL(0xfc6), 9));
                this.listView.Items.Add(new ListViewItem(Localization.StringTable.DCN7uY4ffL(0xfe2), 10));
                this.listView.Items.Add(new ListViewItem(Localization.StringTable.DCN7uY4ffL(0xff0), 11));
                this.listView.Items.Add(new ListViewItem(Localization.StringTable.DCN7uY4ffL(0xffe), 12));
                this.listView.Items.Add(new ListViewItem(Localization.StringTable.DCN7uY4ffL(0x100c), 13));
                // Selecting the first entry raises SelectedIndexChanged, and
                // OnListSelectionChanged then sets SelectedIndex to 0 again.
                this.listView.Items[0].Selected = true;
            }
            catch (Exception exception)
            {
                // A failure while filling the list is only shown to the user. The form stays open,
                // possibly with just some of the entries.
                MessageBox.Show(exception.Message);
            }
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void OnListSelectionChanged(object sender, EventArgs e)
        {
            // MultiSelect is off, so at most one index is selected. When the selection is cleared,
            // SelectedIndex becomes -1.
            if (this.listView.SelectedIndices.Count != 0)
            {
                this.SelectedIndex = this.listView.SelectedIndices[0];
            }
            else
            {
                this.SelectedIndex = -1;
            }
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void InitializeComponent()
        {
            this.components = new Container();
            ResourceManager manager = new ResourceManager(typeof(LongListForm));
            this.cancelButton = new Button();
            this.okButton = new Button();
            this.captionLabel = new Label();
            this.imageList = new ImageList(this.components);
            this.listView = new ListView();
            base.SuspendLayout();
            this.cancelButton.DialogResult = DialogResult.Cancel;
            this.cancelButton.Location = new Point(0xd7, 0x133);
            this.cancelButton.Name = Localization.StringTable.DCN7uY4ffL(0xe04);
            this.cancelButton.TabIndex = 1;
            this.cancelButton.Text = Localization.StringTable.DCN7uY4ffL(0xe20);
            this.okButton.DialogResult = DialogResult.OK;
            this.okButton.Location = new Point(0x85, 0x133);
            this.okButton.Name = Localization.StringTable.DCN7uY4ffL(0xe30);
            this.okButton.TabIndex = 2;
            this.okButton.Text = Localization.StringTable.DCN7uY4ffL(0xe44);
            this.captionLabel.Location = new Point(9, 8);
            this.captionLabel.Name = Localization.StringTable.DCN7uY4ffL(0xe4c);
            this.captionLabel.Size = new Size(0x8d, 0x10);
            this.captionLabel.TabIndex = 3;
            this.captionLabel.Text = Localization.StringTable.DCN7uY4ffL(0xe5c);
            this.imageList.ImageSize = new Size(0x10, 0x10);
            this.imageList.ImageStream = (ImageListStreamer) manager.GetObject(Localization.StringTable.DCN7uY4ffL(0xe8e));
            this.imageList.TransparentColor = Color.Transparent;
            this.listView.FullRowSelect = true;
            this.listView.HeaderStyle = ColumnHeaderStyle.None;
            this.listView.HideSelection = false;
            this.listView.Location = new Point(9, 0x1a);
            this.listView.MultiSelect = false;
            this.listView.Name = Localization.StringTable.DCN7uY4ffL(0xec8);
            this.listView.Size = new Size(0x119, 0x111);
            this.listView.SmallImageList = this.imageList;
            this.listView.TabIndex = 4;
            this.listView.View = View.Details;
            this.listView.SelectedIndexChanged += new EventHandler(this.OnListSelectionChanged);
            base.AutoScaleBaseSize = new Size(5, 13);
            base.ClientSize = new Size(0x12a, 0x14f);
            base.Controls.Add(this.listView);
            base.Controls.Add(this.captionLabel);
            base.Controls.Add(this.okButton);
            base.Controls.Add(this.cancelButton);
            base.FormBorderStyle = FormBorderStyle.FixedDialog;
            base.Icon = (Icon) manager.GetObject(Localization.StringTable.DCN7uY4ffL(0xeee));
            base.ImeMode = ImeMode.On;
            base.Name = Localization.StringTable.DCN7uY4ffL(0xf06);
            this.Text = Localization.StringTable.DCN7uY4ffL(0xf24);
            base.Load += new EventHandler(this.OnFormLoad);
            base.ResumeLayout(false);
        }
    }
}
