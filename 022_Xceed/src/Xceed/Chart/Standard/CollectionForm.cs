/*
 * Edits a private working copy of a list of objects and hands back a fresh copy when OK is
 * pressed. On Load, UpdateFromInCollection clones each item of m_CollectionIn into m_Collection,
 * lists the items in ObjView and shows the selected one either in a user control (items
 * implementing IUserControlSupport) or in the property grid. The Add and Delete toolbar buttons
 * change only the working copy, and subclasses supply new items, row text, images and extra
 * buttons through the virtual hooks. okButton_Click first reads back any user-control edit, then
 * clones the working copy into m_CollectionOut. The caller must set m_CollectionIn, and optionally
 * m_ExplicitParent, before the form loads.
 */
using System;
using System.Windows.Forms;
using System.Drawing;
using System.ComponentModel;
using System.Collections;

using Xceed.Chart.Graphics2D;
using Xceed.Chart.Utilities;

namespace Xceed.Chart.Standard
{
    [ToolboxItem(false)]
    [EditorBrowsable(EditorBrowsableState.Never)]
    public class CollectionForm : Form
    {
        /// <summary>
        /// bTopLevel false makes UpdateFromInCollection hide the OK/Cancel panel. The defaults show
        /// a toolbar holding both Add and Delete.
        /// </summary>
        public CollectionForm(string sTitle, bool bTopLevel)
        {
            m_bDisableObjectUpdate = false;

            m_CollectionIn = null;
            m_CollectionOut = null;
            m_Collection = null;

            m_ExplicitParent = null;

            this.SetTopLevel(bTopLevel);
            m_AsTopLevel = bTopLevel;

            //
            // Required for Windows Form Designer support
            //
            InitializeComponent();

            m_sTitle = sTitle;
            m_bHasToolbar = true;
            m_bHasAddButton = true;
            m_bHasDeleteButton = true;
            // These tooltips are copied onto the buttons in UpdateFromInCollection, replacing the
            // designer's "Add" and "Delete".
            m_sAddButtonTooltip = ".Add";
            m_sDeleteButtonTooltip = ".Delete";

            m_bSelCollCreated = false;
            m_bUInterfSupport = false;

            m_oUserControl = null;

        }

        /// <summary>
        /// Clean up any resources being used.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing)
            {
                if (components != null)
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
            this.components = new System.ComponentModel.Container();
            System.Resources.ResourceManager resources = new System.Resources.ResourceManager(typeof(CollectionForm));
            this.imagelist = new System.Windows.Forms.ImageList(this.components);
            this.okButton = new System.Windows.Forms.Button();
            this.AddButton = new System.Windows.Forms.ToolBarButton();
            this.DeleteButton = new System.Windows.Forms.ToolBarButton();
            this.separator = new System.Windows.Forms.ToolBarButton();
            this.toolBarImages = new System.Windows.Forms.ImageList(this.components);
            this.cancelButton = new System.Windows.Forms.Button();
            this.pnlMain = new System.Windows.Forms.Panel();
            this.panelProp = new System.Windows.Forms.Panel();
            this.splitter = new System.Windows.Forms.Splitter();
            this.panelLeft = new System.Windows.Forms.Panel();
            this.ObjView = new System.Windows.Forms.ListView();
            this.ToolBar = new System.Windows.Forms.ToolBar();
            this.propertyGrid = new System.Windows.Forms.PropertyGrid();
            this.groupBox4 = new System.Windows.Forms.GroupBox();
            this.nullLabel = new System.Windows.Forms.Label();
            this.panelButtons = new System.Windows.Forms.Panel();
            this.groupBox1 = new System.Windows.Forms.GroupBox();
            this.splQ4 = new System.Windows.Forms.Splitter();
            this.pnlMain.SuspendLayout();
            this.panelLeft.SuspendLayout();
            this.panelButtons.SuspendLayout();
            this.SuspendLayout();
            // 
            // imagelist
            // 
            this.imagelist.ImageSize = new System.Drawing.Size(16, 16);
            this.imagelist.ImageStream = ((System.Windows.Forms.ImageListStreamer)(resources.GetObject("imagelist.ImageStream")));
            this.imagelist.TransparentColor = System.Drawing.Color.Transparent;
            // 
            // okButton
            // 
            this.okButton.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.okButton.DialogResult = System.Windows.Forms.DialogResult.OK;
            this.okButton.Location = new System.Drawing.Point(418, 17);
            this.okButton.Name = "okButton";
            this.okButton.TabIndex = 23;
            this.okButton.Text = "OK";
            this.okButton.Click += new System.EventHandler(this.okButton_Click);
            // 
            // AddButton
            // 
            this.AddButton.ImageIndex = 0;
            this.AddButton.ToolTipText = "Add";
            // 
            // DeleteButton
            // 
            this.DeleteButton.ImageIndex = 1;
            this.DeleteButton.ToolTipText = "Delete";
            // 
            // separator
            // 
            this.separator.Style = System.Windows.Forms.ToolBarButtonStyle.Separator;
            // 
            // toolBarImages
            // 
            this.toolBarImages.ImageSize = new System.Drawing.Size(16, 16);
            this.toolBarImages.ImageStream = ((System.Windows.Forms.ImageListStreamer)(resources.GetObject("toolBarImages.ImageStream")));
            this.toolBarImages.TransparentColor = System.Drawing.Color.Transparent;
            // 
            // cancelButton
            // 
            this.cancelButton.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.cancelButton.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.cancelButton.Location = new System.Drawing.Point(499, 17);
            this.cancelButton.Name = "cancelButton";
            this.cancelButton.TabIndex = 24;
            this.cancelButton.Text = "Cancel";
            // 
            // pnlMain
            // 
            this.pnlMain.Controls.Add(this.panelProp);
            this.pnlMain.Controls.Add(this.splitter);
            this.pnlMain.Controls.Add(this.panelLeft);
            this.pnlMain.Dock = System.Windows.Forms.DockStyle.Fill;
            this.pnlMain.Location = new System.Drawing.Point(0, 0);
            this.pnlMain.Name = "pnlMain";
            this.pnlMain.Size = new System.Drawing.Size(582, 352);
            this.pnlMain.TabIndex = 22;
            // 
            // panelProp
            // 
            this.panelProp.Dock = System.Windows.Forms.DockStyle.Fill;
            this.panelProp.Location = new System.Drawing.Point(203, 0);
            this.panelProp.Name = "panelProp";
            this.panelProp.Size = new System.Drawing.Size(379, 352);
            this.panelProp.TabIndex = 0;
            // 
            // splitter
            // 
            this.splitter.Location = new System.Drawing.Point(200, 0);
            this.splitter.Name = "splitter";
            this.splitter.Size = new System.Drawing.Size(3, 352);
            this.splitter.TabIndex = 2;
            this.splitter.TabStop = false;
            // 
            // panelLeft
            // 
            this.panelLeft.Controls.Add(this.ObjView);
            this.panelLeft.Controls.Add(this.ToolBar);
            this.panelLeft.Dock = System.Windows.Forms.DockStyle.Left;
            this.panelLeft.Location = new System.Drawing.Point(0, 0);
            this.panelLeft.Name = "panelLeft";
            this.panelLeft.Size = new System.Drawing.Size(200, 352);
            this.panelLeft.TabIndex = 1;
            // 
            // ObjView
            // 
            this.ObjView.Dock = System.Windows.Forms.DockStyle.Fill;
            this.ObjView.FullRowSelect = true;
            this.ObjView.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None;
            this.ObjView.HideSelection = false;
            this.ObjView.Location = new System.Drawing.Point(0, 0);
            this.ObjView.MultiSelect = false;
            this.ObjView.Name = "listView";
            this.ObjView.Size = new System.Drawing.Size(200, 310);
            this.ObjView.SmallImageList = this.imagelist;
            this.ObjView.TabIndex = 2;
            this.ObjView.View = System.Windows.Forms.View.Details;
            this.ObjView.SelectedIndexChanged += new System.EventHandler(this.listView_SelectedIndexChanged);
            // 
            // ToolBar
            // 
            this.ToolBar.Appearance = System.Windows.Forms.ToolBarAppearance.Flat;
            this.ToolBar.Dock = System.Windows.Forms.DockStyle.Bottom;
            this.ToolBar.DropDownArrows = true;
            this.ToolBar.ImageList = this.toolBarImages;
            this.ToolBar.Location = new System.Drawing.Point(0, 310);
            this.ToolBar.Name = "toolBar";
            this.ToolBar.ShowToolTips = true;
            this.ToolBar.Size = new System.Drawing.Size(200, 42);
            this.ToolBar.TabIndex = 1;
            this.ToolBar.ButtonClick += new System.Windows.Forms.ToolBarButtonClickEventHandler(this.toolBar1_ButtonClick);
            // 
            // propertyGrid
            // 
            this.propertyGrid.CommandsVisibleIfAvailable = true;
            this.propertyGrid.Dock = System.Windows.Forms.DockStyle.Fill;
            this.propertyGrid.LargeButtons = false;
            this.propertyGrid.LineColor = System.Drawing.SystemColors.ScrollBar;
            this.propertyGrid.Location = new System.Drawing.Point(203, 0);
            this.propertyGrid.Name = "propertyGrid";
            this.propertyGrid.Size = new System.Drawing.Size(377, 344);
            this.propertyGrid.TabIndex = 0;
            this.propertyGrid.Text = "propertyGrid1";
            this.propertyGrid.ViewBackColor = System.Drawing.SystemColors.Window;
            this.propertyGrid.ViewForeColor = System.Drawing.SystemColors.WindowText;
            // 
            // groupBox4
            // 
            this.groupBox4.Location = new System.Drawing.Point(-21, -21);
            this.groupBox4.Name = "groupBox4";
            this.groupBox4.Size = new System.Drawing.Size(574, 11);
            this.groupBox4.TabIndex = 25;
            this.groupBox4.TabStop = false;
            this.groupBox4.Text = "groupBox4";
            // 
            // nullLabel
            // 
            this.nullLabel.Location = new System.Drawing.Point(0, 0);
            this.nullLabel.Name = "nullLabel";
            this.nullLabel.TabIndex = 0;
            this.nullLabel.Text = ".(null)";
            this.nullLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // panelButtons
            // 
            this.panelButtons.Controls.Add(this.groupBox1);
            this.panelButtons.Controls.Add(this.cancelButton);
            this.panelButtons.Controls.Add(this.okButton);
            this.panelButtons.Controls.Add(this.groupBox4);
            this.panelButtons.Dock = System.Windows.Forms.DockStyle.Bottom;
            this.panelButtons.Location = new System.Drawing.Point(0, 355);
            this.panelButtons.Name = "panelButtons";
            this.panelButtons.Size = new System.Drawing.Size(582, 48);
            this.panelButtons.TabIndex = 26;
            // 
            // groupBox1
            // 
            this.groupBox1.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) | System.Windows.Forms.AnchorStyles.Right)));
            this.groupBox1.Location = new System.Drawing.Point(8, 6);
            this.groupBox1.Name = "groupBox1";
            this.groupBox1.Size = new System.Drawing.Size(567, 3);
            this.groupBox1.TabIndex = 26;
            this.groupBox1.TabStop = false;
            // 
            // splQ4
            // 
            this.splQ4.Dock = System.Windows.Forms.DockStyle.Bottom;
            this.splQ4.Location = new System.Drawing.Point(0, 352);
            this.splQ4.Name = "splQ4";
            this.splQ4.Size = new System.Drawing.Size(582, 3);
            this.splQ4.TabIndex = 27;
            this.splQ4.TabStop = false;
            // 
            // CollectionForm
            // 
            this.AutoScaleBaseSize = new System.Drawing.Size(5, 13);
            this.ClientSize = new System.Drawing.Size(582, 403);
            this.Controls.Add(this.pnlMain);
            this.Controls.Add(this.splQ4);
            this.Controls.Add(this.panelButtons);
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.Name = "CollectionForm";
            this.Text = "Edit ...";
            this.Load += new System.EventHandler(this.CollectionForm_Load);
            this.pnlMain.ResumeLayout(false);
            this.panelLeft.ResumeLayout(false);
            this.panelButtons.ResumeLayout(false);
            this.ResumeLayout(false);

        }
        #endregion

        /// <summary>
        /// Returns the new item to append, or null to add nothing. An exception thrown here is
        /// shown in a message box by toolBar1_ButtonClick, and nothing is added.
        /// </summary>
        protected virtual object OnAddButtonClicked()
        {
            MessageBox.Show(".The base class version of this function will do nothing. Override in child Form!");
            return null;
        }
        protected virtual void OnCustomButtonClicked(ToolBarButtonClickEventArgs e)
        {
        }
        /// <summary>
        /// A non-zero count makes UpdateFromInCollection add a separator and then call
        /// AddCustomButtonsToToolbar. Clicks on any button other than Add and Delete go to
        /// OnCustomButtonClicked.
        /// </summary>
        protected virtual int GetCustomButtonCount()
        {
            return 0;
        }
        protected virtual void AddCustomButtonsToToolbar()
        {
        }
		/// <summary>
		/// Decides whether Delete is enabled for the row at nIndex, each time a row becomes
		/// selected.
		/// </summary>
		protected virtual  bool CanDeleteAtIndex(int nIndex)
		{
			return true;
		}
        /// <summary>
        /// Must return an ArrayList, because callers cast the result. It is called once for the
        /// working copy and once for the output, and is cleared right after.
        /// </summary>
        protected virtual object CreateCollection()
        {
            MessageBox.Show(".The base class version of this function will do nothing. Override in child Form!");
            return null;
        }
        /// <summary>
        /// Supplies the text of each list row. index is the item's position in m_Collection.
        /// </summary>
        protected virtual string GetObjectName(object obj, int index)
        {
            return ".This Should Never Show Up";
        }
        protected virtual int GetImageIndex(object obj, int index)
        {
            return 0;
        }
        /// <summary>
        /// Runs on every list selection change, after the previous item is read back and before the
        /// new one is shown. It also runs when the list becomes empty.
        /// </summary>
        protected virtual void OnSelChanged()
        {
        }
        /// <summary>
        /// Runs after every item has been cloned, in both directions, with the filled target and
        /// its source.
        /// </summary>
        protected virtual void OnCollectionCopy(System.Collections.ArrayList colTarget, System.Collections.ArrayList colSource)
        {
        }

        /// <summary>
        /// Rows are added in collection order, so a list index is also an index into m_Collection.
        /// Clearing the items drops the current selection.
        /// </summary>
        protected void RebuildView()
        {
            ObjView.Items.Clear();
            int t = 0;
            foreach (object oOb in m_Collection)
            {
                ObjView.Items.Add(GetObjectName(oOb, t), GetImageIndex(oOb, t));
                ++t;
            }
        }
        /// <summary>
        /// A negative index is raised to 0; for example, deleting row 0 asks for -1 and selects row
        /// 0. Selecting a row raises SelectedIndexChanged, which sets m_nSelObj and shows the
        /// editor.
        /// </summary>
        public void SelectObject(int nIndex)
        {
            if (nIndex < 0)
                nIndex = 0;

            if (ObjView.Items.Count > 0)
            {
                ObjView.Items[nIndex].Selected = true;
                DeleteButton.Enabled = CanDeleteAtIndex(nIndex);
            }
            else
            {
                DeleteButton.Enabled = false;
                m_nSelObj = -1;
                panelProp.Controls.Clear();
                nullLabel.Dock = DockStyle.Fill;
                panelProp.Controls.Add(nullLabel);
                // Resetting this lets the next selected object choose its kind of editor afresh.
                m_bSelCollCreated = false;
                OnSelChanged();
            }
        }
        public void UpdateFromInCollection()
        {
            // An embedded (non-top-level) form has no OK/Cancel, so the panel is collapsed to zero
            // size.
            if (m_AsTopLevel == false)
            {
                this.panelButtons.Enabled = false;
                this.panelButtons.Visible = false;
                this.panelButtons.Size = new Size(0, 0);
            }
            // With no input, the form shows an empty list and no editor and keeps no working copy,
            // so UpdateOutCollection does nothing.
            if (m_CollectionIn == null)
            {
                ToolBar.Visible = false;
                ObjView.Items.Clear();
                UpdateSelection(null);

                return;
            }
            // Blocks ReadBackObject while the list is rebuilt. Otherwise selection events could
            // write a user control's state into the new copy. It is cleared at the end.
            m_bDisableObjectUpdate = true;
            m_Collection = (System.Collections.ArrayList)CreateCollection();
            m_Collection.Clear();
            // An explicit parent takes precedence. Otherwise the input's parent is used, which
            // means m_CollectionIn must then also be a RebindableArrayList.
            if (m_Collection is Xceed.Chart.Utilities.RebindableArrayList)
            {
                if (m_ExplicitParent != null)
                    ((RebindableArrayList)m_Collection).Parent = m_ExplicitParent;
                else
                    ((RebindableArrayList)m_Collection).Parent = ((RebindableArrayList)m_CollectionIn).Parent;
            }

            foreach (object oOb in m_CollectionIn)
            {
                // Every item must implement ICloneable. Edits then touch only the clones, and
                // m_CollectionIn stays unchanged until the caller takes m_CollectionOut.
                object oCopied = ((ICloneable)oOb).Clone();
                if (m_Collection is Xceed.Chart.Utilities.RebindableArrayList)
                {
                    ((RebindableArrayList)m_Collection).AddNoRebind(oCopied);
                }
                else
                {
                    m_Collection.Add(oCopied);
                }
            }
            OnCollectionCopy(m_Collection, m_CollectionIn);
            this.Text = m_sTitle;
            if (m_bHasToolbar == true)
                ToolBar.Visible = true;
            else
                ToolBar.Visible = false;
            // The buttons are rebuilt on each call in this order: Add, Delete, separator, custom.
            ToolBar.Buttons.Clear();
            if (m_bHasAddButton == true)
                ToolBar.Buttons.AddRange(new ToolBarButton[] { AddButton });
            if (m_bHasDeleteButton == true)
                ToolBar.Buttons.AddRange(new ToolBarButton[] { DeleteButton });
            if (this.GetCustomButtonCount() != 0)
            {
                ToolBar.Buttons.AddRange(new ToolBarButton[] { separator });
                AddCustomButtonsToToolbar();
            }
            AddButton.ToolTipText = m_sAddButtonTooltip;
            DeleteButton.ToolTipText = m_sDeleteButtonTooltip;
            {
                // The list view's header is hidden, so its single column
                // is sized to cover the whole view.
                ColumnHeader newcol = new ColumnHeader();
                newcol.Width = ObjView.Width - 4;
                ObjView.Columns.Clear();
                ObjView.Columns.Add(newcol);
                RebuildView();
                SelectObject(0);

                m_bDisableObjectUpdate = false;

            }
        }

        /// <summary>
        /// Pending user-control edits are read back first. Each item is then cloned again, so
        /// m_CollectionOut shares no objects with the working copy. An item whose Add throws is
        /// reported and left out of the output.
        /// </summary>
        public void UpdateOutCollection()
        {
            if (m_Collection == null)
                return;
            ReadBackObject();
            m_CollectionOut = ((System.Collections.ArrayList)CreateCollection());
            m_CollectionOut.Clear();
            if (m_CollectionOut is Xceed.Chart.Utilities.RebindableArrayList)
            {
                ((RebindableArrayList)m_CollectionOut).Parent = ((RebindableArrayList)m_Collection).Parent;
            }

            for (int iIndex = 0; iIndex < m_Collection.Count; iIndex++)
            {
                object oObj = m_Collection[iIndex];
                object oCloned = ((ICloneable)oObj).Clone();
                try
                {
                    if (m_CollectionOut is Xceed.Chart.Utilities.RebindableArrayList)
                    {
                        ((RebindableArrayList)m_CollectionOut).AddNoRebind(oCloned);
                    }
                    else
                    {
                        m_CollectionOut.Add(oCloned);
                    }
                }
                catch (Exception exc)
                {
                    MessageBox.Show(exc.Message);
                }
            }
            OnCollectionCopy(m_CollectionOut, m_Collection);
        }

        /// <summary>
        /// The first non-null object decides the editor, and later selections reuse that kind of
        /// editor. It is chosen again only after SelectObject resets m_bSelCollCreated on an empty
        /// list. With no editor yet, a null object just empties the panel.
        /// </summary>
        private void UpdateSelection(object oOb)
        {
            if (m_bSelCollCreated == true)
            {
                if (m_bUInterfSupport == true)
                {
                    m_oUserControl.UpdateFromObject(oOb);
                }
                else
                    propertyGrid.SelectedObject = oOb;

            }
            else
            {
                if (oOb == null)
                {
                    panelProp.Controls.Clear();
                    return;
                }
                // The user control receives the whole working collection and this form as its
                // container, along with the object.
                IUserControlSupport iIsUStep = oOb as IUserControlSupport;
                if (iIsUStep != null)
                {
                    m_oUserControl = iIsUStep.GetUserControl();
                    m_oUserControl.SetCollection(m_Collection);
                    m_oUserControl.SetContainer(this);
                    m_oUserControl.UpdateFromObject(oOb);
                    m_oUserControl.Dock = DockStyle.Fill;
                    panelProp.Controls.Clear();
                    panelProp.Controls.Add(m_oUserControl);
                    m_bUInterfSupport = true;
                }
                else
                {
                    propertyGrid.SelectedObject = oOb;
                    propertyGrid.Dock = DockStyle.Fill;

                    panelProp.Controls.Clear();
                    panelProp.Controls.Add(propertyGrid);
                    m_bUInterfSupport = false;
                }
                m_bSelCollCreated = true;
            }
        }
        /// <summary>
        /// Only user-control editors need this step, because the property grid edits the object in
        /// place. UpdateObject may hand back a different instance, which then replaces the stored
        /// one.
        /// </summary>
        private void ReadBackObject()
        {
            if (m_bDisableObjectUpdate)
                return;
            if (m_nSelObj == -1)
                return;
            if (m_bUInterfSupport == false)
                return;
            object oObj = m_Collection[m_nSelObj];
            m_oUserControl.UpdateObject(ref oObj);
            if (!object.ReferenceEquals(oObj, m_Collection[m_nSelObj]))
                m_Collection[m_nSelObj] = oObj;
        }

        private void CollectionForm_Load(object sender, EventArgs e)
        {
            UpdateFromInCollection();
        }

        /// <summary>
        /// The button's DialogResult closes the form after this handler has filled m_CollectionOut.
        /// </summary>
        private void okButton_Click(object sender, EventArgs e)
        {
            UpdateOutCollection();
        }

        /// <summary>
        /// Add appends the item and selects the new last row. Delete selects the row above the
        /// removed one; removing row 3 selects row 2.
        /// </summary>
        private void toolBar1_ButtonClick(object sender, ToolBarButtonClickEventArgs e)
        {
            if (e.Button == AddButton)
            {
                object oOb = null;
                try
                {
                    oOb = OnAddButtonClicked();
                    if (oOb == null)
                        return;
                }
                catch (Exception exc)
                {
                    MessageBox.Show(exc.Message);
                    return;
                }
                m_Collection.Add(oOb);
                int nIndex = m_Collection.Count - 1;
                RebuildView();
                SelectObject(nIndex);
            }
            else if (e.Button == DeleteButton)
            {
                int nIndex = ObjView.SelectedIndices[0] - 1;
                m_Collection.RemoveAt(ObjView.SelectedIndices[0]);
                // Cleared before rebuilding so that ReadBackObject, run by the selection events,
                // cannot write into an index that now belongs to another item.
                m_nSelObj = -1;
                RebuildView();
                SelectObject(nIndex);
            }
            else
            {
                OnCustomButtonClicked(e);
            }
        }

        /// <summary>
        /// The read-back happens before m_nSelObj changes, so edits go to the item that is losing
        /// the selection.
        /// </summary>
        private void listView_SelectedIndexChanged(object sender, EventArgs e)
        {
            ReadBackObject();
            OnSelChanged();
            if (ObjView.SelectedIndices.Count == 0)
            {

                m_nSelObj = -1;
                UpdateSelection(null);
                DeleteButton.Enabled = false;
            }
            else
            {
                m_nSelObj = ObjView.SelectedIndices[0];
                object oOb = m_Collection[m_nSelObj];
                UpdateSelection(oOb);
                DeleteButton.Enabled = CanDeleteAtIndex(m_nSelObj);
            }
        }

        /// <summary>
        /// m_CollectionIn is the caller's input, m_CollectionOut is filled only by OK, and
        /// m_Collection is the working copy being edited.
        /// </summary>
        public System.Collections.ArrayList m_CollectionIn;
        public System.Collections.ArrayList m_CollectionOut;
        public System.Collections.ArrayList m_Collection;
        public Xceed.Chart.Utilities.IRebindableParent m_ExplicitParent;
        /// <summary>
        /// Index in m_Collection of the item being edited, or -1 for none.
        /// </summary>
        public int				m_nSelObj;
        public string			m_sTitle;
        public bool				m_bHasToolbar;
        public bool				m_bHasAddButton;
        public bool				m_bHasDeleteButton;
        public string			m_sAddButtonTooltip;
        public string			m_sDeleteButtonTooltip;
        public System.Windows.Forms.ToolBarButton DeleteButton;
        public System.Windows.Forms.ToolBarButton AddButton;

        /// <summary>
        /// m_bSelCollCreated tells whether an editor is already in panelProp. m_bUInterfSupport
        /// tells whether that editor is m_oUserControl rather than the property grid.
        /// </summary>
        private bool m_bSelCollCreated;
        private bool m_bUInterfSupport;
        private UserControlBase m_oUserControl;

        /// <summary>
        /// While true, ReadBackObject does nothing.
        /// </summary>
        public bool m_bDisableObjectUpdate;
        private Label nullLabel;
        private Button okButton;
        private Button cancelButton;
        private Splitter splitter;
        private GroupBox groupBox4;
        private ImageList imagelist;
        private ImageList toolBarImages;
        private PropertyGrid propertyGrid;
        protected System.Windows.Forms.ToolBar ToolBar;
        private ToolBarButton separator;
        protected ListView ObjView;
        private Panel pnlMain;
        private Panel panelLeft;
        private Panel panelProp;
        private Panel panelButtons;
        private GroupBox groupBox1;
        private IContainer components;
        private bool m_AsTopLevel;
        private Splitter splQ4;
    }
}
