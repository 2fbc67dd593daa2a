/*
 * A user control for editing a chart Background, with a property grid docked to fill and a
 * right-docked panel holding a preview. UpdateFromObject clones the incoming object into the
 * preview and binds the grid to that copy, and each grid edit refreshes the preview. UpdateObject
 * hands back a new clone, so the caller's object only changes when it takes that result. The
 * constructor sets the device, and the Load handler then initializes it.
 */
using System;
using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;
using Xceed.Chart.GraphicsCore;

namespace Xceed.Chart.Standard
{
	#region BackgroundEditorUC Class

	/// <exclude />
	[EditorBrowsable( EditorBrowsableState.Never )]
	public class BackgroundEditorUC : Xceed.Chart.Utilities.UserControlBase
	{
		private Panel m_Editors;

		private System.Windows.Forms.GroupBox previewGroup;
		private System.Windows.Forms.PropertyGrid m_PropertyGrid;

		public Preview m_Preview;
		private System.ComponentModel.Container components = null;

		public BackgroundEditorUC( GraphicsDeviceBase device )
		{
			InitializeComponent();
			m_Preview.SetDevice( device );
		}
	
		public void UpdatePreviewDevice( GraphicsDeviceBase device )
		{
			m_Preview.SetDevice( device );
			m_Preview.InitDevice();
		}
			
		protected override void Dispose( bool disposing )
		{
			if( disposing )
			{
				if( components != null )
				{
					components.Dispose();
				}

				m_Preview.Dispose();
			}
			base.Dispose( disposing );
		}

		#region InitializeComponent
		private void InitializeComponent()
		{
			this.m_Editors = new System.Windows.Forms.Panel();
			this.previewGroup = new System.Windows.Forms.GroupBox();
			this.m_Preview = new Xceed.Chart.GraphicsCore.Preview();
			this.m_PropertyGrid = new PropertyGrid();
			this.m_Editors.SuspendLayout();
			this.previewGroup.SuspendLayout();
			this.SuspendLayout();
			// 
			// m_Editors
			// 
			this.m_Editors.Controls.Add( this.previewGroup );
			
			this.m_Editors.Dock = System.Windows.Forms.DockStyle.Right;
			this.m_Editors.Location = new System.Drawing.Point( 271, 0 );
			this.m_Editors.Name = "m_Editors";
			this.m_Editors.Size = new System.Drawing.Size( 202, 376 );
			this.m_Editors.TabIndex = 14;
			// 
			// previewGroup
			// 
			this.previewGroup.Controls.Add( this.m_Preview );
			this.previewGroup.Location = new System.Drawing.Point( 8, 8 );
			this.previewGroup.Name = "previewGroup";
			this.previewGroup.Size = new System.Drawing.Size( 184, 183 );
			this.previewGroup.TabIndex = 9;
			this.previewGroup.TabStop = false;
			this.previewGroup.Text = "Preview";
			// 
			// m_Preview
			// 
			this.m_Preview.Location = new System.Drawing.Point( 9, 17 );
			this.m_Preview.Name = "m_Preview";
			this.m_Preview.Size = new System.Drawing.Size( 165, 153 );
			this.m_Preview.TabIndex = 9;
			this.m_Preview.TabStop = false;

			// 
			// m_PropertyGrid
			// 
			this.m_PropertyGrid.CommandsVisibleIfAvailable = true;
			this.m_PropertyGrid.Dock = System.Windows.Forms.DockStyle.Fill;
			this.m_PropertyGrid.LargeButtons = false;
			this.m_PropertyGrid.LineColor = System.Drawing.SystemColors.ScrollBar;
			this.m_PropertyGrid.Location = new System.Drawing.Point( 0, 0 );
			this.m_PropertyGrid.Name = "m_PropertyGrid";
			this.m_PropertyGrid.Size = new System.Drawing.Size( 271, 376 );
			this.m_PropertyGrid.TabIndex = 15;
			this.m_PropertyGrid.Text = "m_PropertyGrid";
			this.m_PropertyGrid.ViewBackColor = System.Drawing.SystemColors.Window;
			this.m_PropertyGrid.ViewForeColor = System.Drawing.SystemColors.WindowText;
			this.m_PropertyGrid.PropertyValueChanged += new PropertyValueChangedEventHandler( OnPropertyChanged );

			// 
			// BackgroundEditorUC
			// 
			this.Controls.Add( this.m_PropertyGrid );
			this.Controls.Add( this.m_Editors );
			this.Name = "BackgroundEditorUC";
			this.Size = new System.Drawing.Size( 473, 376 );
			this.Load += new System.EventHandler( this.LoadHandler );
			this.m_Editors.ResumeLayout( false );
			this.previewGroup.ResumeLayout( false );
			this.ResumeLayout( false );

		}
		#endregion
		public override void UpdateObject( ref Object obj  )
		{
			// Cloning means that later grid edits do not reach the object that is returned.
			obj = m_Preview.m_Background.Clone();
		}

		public override void UpdateFromObject( Object obj )
		{
			// The argument must implement ICloneable and clone to a Background, or a cast throws.
			m_Preview.m_Background = (Background )((ICloneable)obj).Clone();
			m_PropertyGrid.SelectedObject = m_Preview.m_Background;
		}
	

		public override string GetCaption()
		{
			return "Background";
		}


		private void LoadHandler(object sender, System.EventArgs e)
		{

			m_Preview.InitDevice();
			m_Preview.m_bDrawChart = false;
			m_PropertyGrid.SelectedObject = m_Preview.m_Background;
		}

		private void OnPropertyChanged( object o, PropertyValueChangedEventArgs e )
		{
			m_Preview.RefreshPreview();
		}
	}
	#endregion //	BackgroundEditorUC Class
}
