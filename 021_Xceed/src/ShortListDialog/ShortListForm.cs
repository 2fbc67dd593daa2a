/*
 * A fixed-size modal dialog that lists eight icon-and-text entries in one column and reports the
 * pick through the public SelectedIndex field. InitializeComponent builds the controls and hooks
 * Load and the OK button's Click. OnFormLoad fills the list and selects the first entry.
 * SelectedIndex is written only when OK is clicked, so after Cancel or closing the window it keeps
 * its earlier value, 0 for a new form.
 */
namespace ShortListDialog
{
    using System;
    using System.ComponentModel;
    using System.Drawing;
    using System.Resources;
    using System.Runtime.CompilerServices;
    using System.Windows.Forms;
    using ChartRuntime;

    internal class ShortListForm : Form
    {
        // Fields
        public int SelectedIndex;
        private Button cancelButton;
        private Button okButton;
        private Label captionLabel;
        private IContainer components;
        private ImageList imageList;
        private ListView listView;

        // Methods
        [MethodImpl(MethodImplOptions.NoInlining)]
        public ShortListForm()
        {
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
            ColumnHeader item = new ColumnHeader();
            // With the list 245 pixels wide this gives 241, so the single header-less column spans
            // nearly the whole list.
            item.Width = this.listView.Width - 4;
            this.listView.Columns.Add(item);
            // Each entry's image index equals its position, 0 through 7. No handler catches
            // failures here, so an exception propagates out of Load.
            this.listView.Items.Add(Localization.StringTable.DCN7uY4ffL(0xd48), 0);
            this.listView.Items.Add(Localization.StringTable.DCN7uY4ffL(0xd5e), 1);
            this.listView.Items.Add(Localization.StringTable.DCN7uY4ffL(0xd6a), 2);
            this.listView.Items.Add(Localization.StringTable.DCN7uY4ffL(0xd8e), 3);
            this.listView.Items.Add(Localization.StringTable.DCN7uY4ffL(0xda2), 4);
            this.listView.Items.Add(Localization.StringTable.DCN7uY4ffL(0xdc0), 5);
            this.listView.Items.Add(Localization.StringTable.DCN7uY4ffL(0xdd6), 6);
            this.listView.Items.Add(Localization.StringTable.DCN7uY4ffL(0xdf0), 7);
            this.listView.Items[0].Selected = true;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void OnOkButtonClick(object sender, EventArgs e)
        {
            // Runs as OK closes the dialog. A value of -1 means OK was clicked with nothing
            // selected.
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
            ResourceManager manager = new ResourceManager(typeof(ShortListForm));
            this.listView = new ListView();
            this.imageList = new ImageList(this.components);
            this.okButton = new Button();
            this.cancelButton = new Button();
            this.captionLabel = new Label();
            base.SuspendLayout();
            this.listView.FullRowSelect = true;
            this.listView.HeaderStyle = ColumnHeaderStyle.None;
            this.listView.HideSelection = false;
            this.listView.Location = new Point(10, 0x1a);
            this.listView.MultiSelect = false;
            this.listView.Name = Localization.StringTable.DCN7uY4ffL(0xbdc);
            this.listView.Size = new Size(0xf5, 0xd9);
            this.listView.SmallImageList = this.imageList;
            this.listView.TabIndex = 5;
            this.listView.View = View.Details;
            this.imageList.ImageSize = new Size(0x10, 0x10);
            this.imageList.ImageStream = (ImageListStreamer) manager.GetObject(Localization.StringTable.DCN7uY4ffL(0xbfa));
            this.imageList.TransparentColor = Color.Transparent;
            this.okButton.DialogResult = DialogResult.OK;
            this.okButton.Location = new Point(0x62, 0xfb);
            this.okButton.Name = Localization.StringTable.DCN7uY4ffL(0xc2c);
            this.okButton.TabIndex = 7;
            this.okButton.Text = Localization.StringTable.DCN7uY4ffL(0xc40);
            this.okButton.Click += new EventHandler(this.OnOkButtonClick);
            this.cancelButton.DialogResult = DialogResult.Cancel;
            this.cancelButton.Location = new Point(180, 0xfb);
            this.cancelButton.Name = Localization.StringTable.DCN7uY4ffL(0xc48);
            this.cancelButton.TabIndex = 6;
            this.cancelButton.Text = Localization.StringTable.DCN7uY4ffL(0xc64);
            this.captionLabel.Location = new Point(8, 8);
            this.captionLabel.Name = Localization.StringTable.DCN7uY4ffL(0xc74);
            this.captionLabel.Size = new Size(0x77, 13);
            this.captionLabel.TabIndex = 8;
            this.captionLabel.Text = Localization.StringTable.DCN7uY4ffL(0xc84);
            base.AutoScaleBaseSize = new Size(5, 13);
            base.ClientSize = new Size(0x10a, 0x11b);
            base.Controls.Add(this.captionLabel);
            base.Controls.Add(this.okButton);
            base.Controls.Add(this.cancelButton);
            base.Controls.Add(this.listView);
            base.FormBorderStyle = FormBorderStyle.FixedDialog;
            base.Icon = (Icon) manager.GetObject(Localization.StringTable.DCN7uY4ffL(0xcb8));
            base.Name = Localization.StringTable.DCN7uY4ffL(0xcd0);
            this.Text = Localization.StringTable.DCN7uY4ffL(0xd0e);
            base.Load += new EventHandler(this.OnFormLoad);
            base.ResumeLayout(false);
        }
    }
}
