using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using Xceed.Chart.UIControls;

namespace Xceed.Chart.UIControls
{
	/// <summary>A button hosted on a toolbar.</summary>
	[ToolboxItem( false ), DesignTimeVisible( false )]
	public class ToolBarButton : Component
	{
		/// <summary>Create a bar button.</summary>
		public ToolBarButton()
		{
			this.ButtonStyle = ToolBarButtonStyle.Push;
			this.Bounds = Rectangle.Empty;
			ParentToolBar = null;
			ToolTipValue = "";
			EnabledState = true;
			ImageIndexValue = -1;
		}

		/// <summary>ToolBarButton constructor with Associated command.</summary>
		/// <param name="command">Command to associate with this menu item.</param>
		public ToolBarButton( Command command )
			: this()
		{
			ToolTipValue = "";
			BoundCommand = command;
		}

		/// <summary>Use this constructor to create separators as well.</summary>
		/// <param name="tbb">Original toolBarButton.</param>
		public ToolBarButton( ToolBarButton tbb )
			: this()
		{
			this.EnabledState = true;
			this.ButtonStyle = tbb.ButtonStyle;
			this.ToolTipValue = tbb.ToolTipValue;
			this.ContextMenuPopup = tbb.ContextMenuPopup;
			this.TagValue = tbb.TagValue;
		}

		/// <summary>Must provide a dispose method to clean up the context
		/// menu, if it was defined.</summary>
		/// <param name="disposing">Clean up managed code.</param>
		protected override void Dispose( bool disposing )
		{
		  // The popup menu is disposed only in design mode; at run time it remains with its owner.
		  if ( this.DesignMode && this.ContextMenuPopup != null )
		    this.ContextMenuPopup.Dispose();
			this.TagValue = null;
			base.Dispose( disposing );
		}

		/// <summary>Allow the command buttons to display description.</summary>
		/// <returns>The description of the command, or the name of the button style.</returns>
		public override string ToString()
		{
			return BoundCommand == null ? this.ButtonStyle.ToString() : BoundCommand.Description;
		}

		/// <summary>
		/// Sets only the size, always at origin 0,0. A 22x22 default is used when the button has no
		/// toolbar. Hosted controls take the control's own size, or Rectangle.Empty if no control
		/// is set.
		/// </summary>
		internal void UpdateBounds()
		{
			Size buttonSize = ParentToolBar == null ? new Size( 22, 22 ) : ParentToolBar.ButtonSize;

			switch ( this.ButtonStyle )
			{
				case ToolBarButtonStyle.Push:
				case ToolBarButtonStyle.Toggle:
					this.Bounds = new Rectangle( 0, 0, buttonSize.Width, buttonSize.Height );
					break;

				case ToolBarButtonStyle.Separator:
					this.Bounds = new Rectangle( 0, 0, 5, 4 );
					break;

				case ToolBarButtonStyle.DropDown:
					// Widens a drop-down by the arrow strip, so a 22-pixel toolbar button becomes
					// 36 pixels wide.
					this.Bounds = new Rectangle( 0, 0, buttonSize.Width + DropDownButtonWidth, buttonSize.Height );
					break;

				case ToolBarButtonStyle.Control:
					if ( m_Control != null )
						this.Bounds = new Rectangle( 0, 0, m_Control.Width, m_Control.Height );
					else
						this.Bounds = Rectangle.Empty;
					break;
			}
		}

		/// <summary>
		/// Centers a 16x16 image in the button. For a drop-down the 14-pixel arrow strip is left
		/// out, so a 36-wide drop-down gives left = Bounds.Left + (36 - 16 - 14) / 2 = Bounds.Left
		/// + 3.
		/// </summary>
		internal Rectangle GetImageBounds()
		{
			int left, width, height;
			width = height = ImageSize;
			if ( this.ButtonStyle == ToolBarButtonStyle.DropDown )
				left = Bounds.Left + ( Bounds.Width - ImageSize - DropDownButtonWidth ) / 2;
			else
				left = Bounds.Left + ( Bounds.Width - ImageSize ) / 2;
			Rectangle internalRect = new Rectangle(  left, Bounds.Top + ( Bounds.Height - height ) / 2, width, height );
			return internalRect;
		}

		internal Rectangle GetDropDownArrowBounds()
		{
			return new Rectangle( Bounds.Right - DropDownButtonWidth, Bounds.Top, DropDownButtonWidth, Bounds.Height );
		}

		/// <summary>
		/// Returns null when there is nothing to draw. An unbound button reads its toolbar's image
		/// list and needs ParentToolBar set. A bound button reads the command's image list and
		/// ignores ImageIndexValue.
		/// </summary>
		internal Image GetImage()
		{

			if ( BoundCommand == null )
			{
				if ( ParentToolBar.ImageList == null )
					return null;

				// Index -1 means no image; indexes past the end also give no image instead of
				// throwing.
				if ( ImageIndexValue == -1 || ImageIndexValue > ParentToolBar.ImageList.Images.Count - 1 )
					return null;
				return ParentToolBar.ImageList.Images[ImageIndexValue];

			}
			else
			{
				if ( BoundCommand.ImageList == null )
					return null;

				if ( BoundCommand.ImageIndex > -1 && BoundCommand.ImageIndex < BoundCommand.ImageList.Images.Count )
					return BoundCommand.ImageList.Images[BoundCommand.ImageIndex];
				else
					return null;
			}
		}

		/// <summary>Update the button look according to the state of the command</summary>
		public void UpdateFromCommand()
		{
			// Maps the command type onto a button style. The style is set before ContextMenu and
			// Control because those setters ignore values unless the style already matches.
			if ( BoundCommand == null )
				return;
			switch ( Command.CommandType )
			{
				case CommandType.Method:
					if ( this.Style != ToolBarButtonStyle.Push )
						this.Style = ToolBarButtonStyle.Push;
					break;

				case CommandType.Check:
					if ( this.Style != ToolBarButtonStyle.Toggle )
						this.Style = ToolBarButtonStyle.Toggle;
					this.Pushed = Command.IsChecked();
					break;

				case CommandType.Choice:
					if ( this.Style != ToolBarButtonStyle.DropDown )
						this.Style = ToolBarButtonStyle.DropDown;
					// Keeps an existing menu, so the command's drop menu is only fetched once per
					// button.
					if ( ContextMenu == null )
						ContextMenu = Command.GetDropMenu();
					this.Pushed = Command.IsChecked();
					break;

				case CommandType.Radio:
					if ( this.Style != ToolBarButtonStyle.Control )
						this.Style = ToolBarButtonStyle.Control;
					// Creates the hosted control only once and attaches it to the toolbar when
					// there is one; RegisterButton attaches it later otherwise.
					if ( Control == null )
					{
						Control = BoundCommand.GetCommandControl();
						if ( ParentToolBar != null )
							ParentToolBar.Controls.Add( this.Control );
					}
					break;
			}
			this.Enabled = BoundCommand.CanExecute();
		}

		/// <summary>
		/// Hosted-control buttons draw nothing here because the control paints itself.
		/// </summary>
		internal void DrawButton( Graphics g )
		{
			switch ( ButtonStyle )
			{
				case ToolBarButtonStyle.Push:
				case ToolBarButtonStyle.Toggle:
					DrawPushButton( g );
					break;

				case ToolBarButtonStyle.Separator:
					DrawSeparator( g );
					break;

				case ToolBarButtonStyle.DropDown:
					DrawDropDownButton( g );
					break;
			}

		}

		/// <summary>Draw the specific button.</summary>
		/// <param name="g">Graphics surface to paint on.</param>
		protected void DrawPushButton( Graphics g )
		{
			// The drawing methods need ParentToolBar, and they read its hotButton and
			// pressedButton to choose the look.
			Rectangle internalRect = GetImageBounds();

			// A disabled button shows only a disabled image with no highlight, whatever the hover
			// or pressed state.
			if ( !( EnabledState ) )
			{
				DrawImage( g, internalRect, true, false, 0, 0 );
				return;
			}

			Rectangle resizedRect = Bounds;
			bool bIsMouseOver = ( this == ParentToolBar.hotButton );
			bool bIsPushed = ( this == ParentToolBar.pressedButton );
			// While pressed, the image is drawn flat only while the cursor is still inside the
			// button. Dragging outside switches back to the raised look.
			bool bIsContainPoint = Bounds.Contains( ParentToolBar.PointToClient(  Control.MousePosition )  );

			SolidBrush brushBackground = new SolidBrush( Color.Empty );
			bool bIsFill = false;
			if ( bIsMouseOver && !( bIsPushed ) )
			{
				// The blend weight sets the strength of the tint: 100 for hover, 150 for pressed,
				// 50 for a checked toggle at rest.
				brushBackground.Color = DrawHelper.CalculateColor( SystemColors.Highlight, SystemColors.ControlLightLight, 100 );
				bIsFill = true;
				g.FillRectangle( brushBackground, resizedRect );
				// Draws a disabled image offset by +1,+1 and the normal image at -1,-1, so the
				// image appears raised with a shadow.
				if ( !( PushedState ) )
					DrawImage( g, internalRect, true, false, 1, 1 );
				if ( !( PushedState ) )
					DrawImage( g, internalRect, false, false, -1, -1 );
				else
					DrawImage( g, internalRect, false, false, 0, 0 );
			}

			else if ( bIsPushed )
			{
				brushBackground.Color = DrawHelper.CalculateColor( SystemColors.Highlight, SystemColors.ControlLightLight, 150 );
				bIsFill = true;
				g.FillRectangle( brushBackground, Bounds );
				if (  bIsContainPoint  )
					DrawImage( g, internalRect, false, false, 0, 0 );
				else
				{
					DrawImage( g, internalRect, true, false, 1, 1 );
					DrawImage( g, internalRect, false, false, -1, -1 );
				}
			}

			else
			{
				if ( PushedState )
				{
					brushBackground.Color = DrawHelper.CalculateColor( SystemColors.Highlight, SystemColors.ControlLightLight, 50 );
					g.FillRectangle( brushBackground, Bounds );
					bIsFill = true;
				}
				DrawImage( g, internalRect, false, true, 0, 0 );
			}

			if (  bIsFill  )
			{
				// Shrinking by one keeps the right and bottom edges of the border inside the
				// filled area.
				resizedRect.Width -= 1;
				resizedRect.Height -= 1;
				g.DrawRectangle( SystemPens.Highlight, resizedRect );
			}
			brushBackground.Dispose();
		}

		/// <summary>Draw the specific separator.</summary>
		/// <param name="g">Graphics surface to paint on.</param>
		protected void DrawSeparator( Graphics g )
		{
			// Separators draw only inside a ToolBarHost whose LayoutMode is None; in any other
			// case they only take up space.
			if (  ParentToolBar.Parent is ToolBarHost  )
			{
				ToolBarHost container = ParentToolBar.Parent as ToolBarHost;
				LayoutMode layoutMode = container.LayoutMode;
				if (  layoutMode != LayoutMode.None  )
					return;
				g.DrawLine( SystemPens.ControlDark, Bounds.Left + 2, Bounds.Top + 2, Bounds.Left + 2, Bounds.Bottom - 2 );
			}
		}

		/// <summary>Draw the specific button.</summary>
		/// <param name="g">Graphics surface to paint on.</param>
		protected void DrawDropDownButton( Graphics g )
		{
			Rectangle internalRect = GetImageBounds();

			if ( !( EnabledState ) )
			{
				DrawImage( g, internalRect, true, false, 0, 0 );
				// The arrow is still drawn when disabled, in GrayText.
				DrawDropDownArrow( g );
				return;
			}

			Rectangle resizedRect = Bounds;
			SolidBrush brushBackground = new SolidBrush( Color.Empty );

			Color highlightColor = SystemColors.Highlight;
			bool bIsActivated = false;
			bool bIsMouseOver = ( this == ParentToolBar.hotButton );
			bool bIsDropDownMouseOver = ( this == ParentToolBar.menuButton );
			bool bIsPushed = ( this == ParentToolBar.pressedButton );
			// Hovering the arrow part, which the toolbar reports as menuButton, has its own branch
			// that uses a dark border instead of the highlight tint.
			if (  ( bIsMouseOver && !( bIsPushed ) ) && !( bIsDropDownMouseOver )  )
			{
				brushBackground.Color = DrawHelper.CalculateColor( SystemColors.Highlight, SystemColors.ControlLightLight, 100 );
				bIsActivated = true;
				g.FillRectangle( brushBackground, resizedRect );
				// The vertical line splits the image part from the 14-pixel arrow strip.
				g.DrawLine( SystemPens.Highlight, resizedRect.Right - DropDownButtonWidth, resizedRect.Top, resizedRect.Right - DropDownButtonWidth, resizedRect.Bottom - 1 );
				DrawDropDownArrow( g );
				DrawImage( g, internalRect, true, false, 1, 1 );
				DrawImage( g, internalRect, false, false, -1, -1 );
			}

			else if ( bIsPushed )
			{
				brushBackground.Color = DrawHelper.CalculateColor( SystemColors.Highlight, SystemColors.ControlLightLight, 150 );
				bIsActivated = true;
				g.FillRectangle( brushBackground, resizedRect );
				g.DrawLine( SystemPens.Highlight, resizedRect.Right - DropDownButtonWidth, resizedRect.Top, resizedRect.Right - DropDownButtonWidth, resizedRect.Bottom - 1 );
				DrawDropDownArrow( g );
				DrawImage( g, internalRect, false, false, 0, 0 );
			}

			else if ( bIsDropDownMouseOver )
			{
				brushBackground.Color = ParentToolBar.BackColor;
				bIsActivated = true;
				highlightColor = SystemColors.ControlDarkDark;
				g.FillRectangle( brushBackground, Bounds );
				DrawDropDownArrow( g );
				DrawImage( g, internalRect, false, false, -1, -1 );
			}

			else
			{
				if ( PushedState )
				{
					brushBackground.Color = DrawHelper.CalculateColor( SystemColors.Highlight, SystemColors.ControlLightLight, 50 );
					g.FillRectangle( brushBackground, Bounds );
					bIsActivated = true;
				}
				DrawDropDownArrow( g );
				DrawImage( g, internalRect, false, true, 0, 0 );
			}

			if (  bIsActivated  )
			{
				resizedRect.Width -= 1;
				resizedRect.Height -= 1;
				// This Pen is created for each paint and is not disposed.
				g.DrawRectangle( new Pen( highlightColor ), resizedRect );
			}
			brushBackground.Dispose();
		}

		/// <summary>
		/// This method is used to draw the corresponding image for current Command
		/// </summary>
		protected void DrawImage( Graphics g, Rectangle r, bool disabled, bool fade, int xOffset, int yOffset )
		{
			Image image = GetImage();
			if (  image == null  )
				return;

			DrawHelper.DrawImage( g, image, r, xOffset, yOffset, disabled, fade );
		}

		/// <summary>
		/// This method is used to draw arrow for Drop Down Button
		/// </summary>
		protected void DrawDropDownArrow( Graphics g )
		{
			Color color = Color.Empty;
			if ( EnabledState )
				color = ParentToolBar.ForeColor;
			else
				color = SystemColors.GrayText;
			DrawHelper.DrawGlyph( g, Glyphs.LargeDown, GetDropDownArrowBounds(), color, ParentToolBar.Font.SizeInPoints );
		}



		#region Properties
		/// <summary>The toolbar that contains this button.</summary>
		[Browsable( false )]
		public ToolBar Parent
		{get {

			return ParentToolBar;
		}}

		/// <summary>The menu to display for a button with style = DropDown.</summary>
		[Browsable( false ), DefaultValue( null )]
		public PopupWindow ContextMenu
		{get {

			return ContextMenuPopup;
		}
			set {

			// The assignment is ignored unless the style is DropDown, so set Style first.
			if ( value == this.ContextMenuPopup || this.ButtonStyle != ToolBarButtonStyle.DropDown )
				return;
			ContextMenuPopup = value;
		}}

		/// <summary>The control this button will display. Applies only with Style set to ToolBarButtonStyle.Control</summary>
		[DefaultValue( null ), Description( "The control this button will display. Applies only with Style set to ToolBarButtonStyle.Control" )]
		public Control Control
		{get {

			return m_Control;
		}
			set {

			// The assignment is ignored unless the style is Control. When the button already
			// belongs to a toolbar, the control is added to that toolbar.
			if ( this.ButtonStyle != ToolBarButtonStyle.Control )
				return;
			m_Control = value;
			if ( ParentToolBar != null )
				ParentToolBar.Controls.Add( m_Control );
		}}

		/// <summary>If false, the button is disabled.</summary>
		[DefaultValue( true )]
		public bool Enabled
		{get {

			return EnabledState;
		}
			set {

			// Repaints only on a real change and keeps a hosted control's Enabled in step.
			if ( value == EnabledState )
				return;
			EnabledState = value;
			if ( ParentToolBar != null )
				ParentToolBar.Invalidate( Bounds );
			if ( m_Control != null )
				m_Control.Enabled = EnabledState;
		}}

		/// <summary>User defined data to associate with the button.</summary>
		[Browsable( false ), DefaultValue( null )]
		public object Tag
		{get {

			return TagValue;
		}
			set {

			TagValue = value;
		}}

		/// <summary>The display rectangle for this button.</summary>
		[DefaultValue( typeof( Rectangle ), "Empty" )]
		public Rectangle Rectangle
		{get {

			return Bounds;
		}}

		/// <summary>The style of the button</summary>
		[DefaultValue( System.Windows.Forms.ToolBarButtonStyle.PushButton ), Description( "The style of the button" )]
		public ToolBarButtonStyle Style
		{get {

			return ButtonStyle;
		}
			set {

			if ( value == ButtonStyle )
				return;
			ButtonStyle = value;
		}}

		/// <summary>Determines if a toggle button is pushed.</summary>
		[DefaultValue( false )]
		public bool Pushed
		{get{

			return PushedState;
		}
			set{

			if ( value == PushedState )
				return;
			PushedState = value;
			if ( ParentToolBar != null )
				ParentToolBar.Invalidate( Bounds );
		}}

		/// <summary>The command to associate with this button.</summary>
		[Browsable( false )]
		public Command Command
		{get {

			return BoundCommand;
		}
			// Assigning a command immediately restyles the button through UpdateFromCommand; a
			// null command leaves the current style and state as they are.
			set	{

			BoundCommand = value;
			UpdateFromCommand();
		}}

		/// <summary>The image index of the command</summary>
		[Browsable( false )]
		public int ImageIndex
		{get {

			return ImageIndexValue;
		}
			set {

			ImageIndexValue = value;
			if ( ParentToolBar != null )
				ParentToolBar.Invalidate( Bounds );
		}}

		/// <summary>The toolTip to display for a button when the mouse is over the relevant region of the toolBar.</summary>
		[DefaultValue( null )]
		public string ToolTipText
		{get {

			return ToolTipValue;
		}
			set {

			ToolTipValue = value;
		}}

		#endregion

		#region Fields
		/// <summary>
		/// Width of the arrow strip on drop-down buttons, used for sizing, hit areas and the
		/// divider line.
		/// </summary>
		private const int DropDownButtonWidth = 14;
		private const int ImageSize = 16;

		[NonSerialized] internal ToolBar ParentToolBar;
		/// <summary>The display rectangle for this button.</summary>
		internal Rectangle Bounds;
		/// <summary>The style of the button</summary>
		internal ToolBarButtonStyle ButtonStyle;
		[NonSerialized] internal PopupWindow ContextMenuPopup;
		[NonSerialized] internal Control m_Control;
		internal object TagValue;
		internal bool PushedState;
		internal bool EnabledState;
		internal int ImageIndexValue;
		internal string ToolTipValue;
		internal Command BoundCommand;
		#endregion
	}

	/// <summary>Class for holding toolbar buttons.</summary>
	[Serializable]
	public class ToolBarButtonCollection : CollectionWithEvents
	{
		[NonSerialized] internal ToolBar ToolBarOwner;

		/// <summary>Create a collection of toolbar buttons.</summary>
		/// <param name="toolBar">The toolbar that will hold these buttons.</param>
		public ToolBarButtonCollection( ToolBar toolBar )
		{
			ToolBarOwner = toolBar;
		}

		/// <summary>Add a toolBarButton to this collection.</summary>
		public int Add( ToolBarButton button )
		{
			// The button is registered after it is in the list, so the toolbar layout already
			// counts it.
			int index = List.Add( button );
			RegisterButton( button );
			return index;
		}

		/// <summary>Add a number of buttons in one call.</summary>
		/// <param name="buttons">Buttons to add to this collection.</param>
		public void AddRange( ToolBarButton[] buttons )
		{
			foreach( ToolBarButton button in buttons )
				this.Add( button );
		}

		/// <summary>Insert a toolbarbutton into this collection</summary>
		/// <param name="index">Index at which to insert this button.</param>
		/// <param name="button">Button to be inserted.</param>
		public void Insert( int index, ToolBarButton button )
		{
			List.Insert( index, button );
			RegisterButton( button );
		}

		/// <summary>Get the button at the specified index.</summary>
		/// <param name="index">Index of button to retrieve.</param>
		public ToolBarButton this[int index]
		{
			get
			{
				return List[index] as ToolBarButton;
			}
		}

		/// <summary>Remove a toolbarButton from this collection.</summary>
		/// <param name="button">Button to be removed.</param>
		public void Remove( ToolBarButton button )
		{
			List.Remove( button );
			UnregisterButton( button );
		}

		/// <summary>Return the index of the item with the specified toolbarbutton</summary>
		/// <param name="button">Button to match.</param>
		public int IndexOf( ToolBarButton button )
		{
			return List.IndexOf( button );
		}

		/// <summary>Return true if the collection contains the specified button.</summary>
		/// <param name="tbb">Button to check for</param>
		public bool Contains( ToolBarButton tbb )
		{
			return base.List.Contains( tbb );
		}

		/// <summary>Remove item from toolbutton collection at specified index.</summary>
		/// <param name="index">Index to remove button at.</param>
		public void RemoveAt( int index )
		{
			// The button is read before removal because its index is no longer valid afterwards.
			ToolBarButton button = this[index];
			base.RemoveAt( index );
			UnregisterButton( button );
		}

		/// <summary>OnClear remove all the items from the collection.</summary>
		protected override void OnClear()
		{
			// Hosted controls are detached from the toolbar before the list is emptied; buttons
			// are neither unregistered nor disposed here.
			foreach( ToolBarButton button in this )
			{
				if ( button.Control != null )
					ToolBarOwner.Controls.Remove( button.Control );
			}
			base.OnClear ();
		}

		/// <summary>Act on a removal.</summary>
		/// <param name="index">Index from which to remove.</param>
		/// <param name="value">Value being removed.</param>
		protected override void OnRemoveComplete( int index, Object value )
		{
			base.OnRemoveComplete( index, value );

			if ( ToolBarOwner != null )
			{
				// At run time an empty toolbar is hidden instead of laid out. In the designer it
				// stays visible so it can still be edited.
				if (  this.Count == 0 && !ToolBarOwner.InDesignMode()  )
				{
					ToolBarOwner.Visible = false;
					return;
				}
				ToolBarOwner.ApplyLayout();
			}
		}

		/// <summary>Register a toolbar button with it's appropriate toolbar.
		/// For internal use.</summary>
		/// <param name="button">ToolBarbutton to register.</param>
		public void RegisterButton( ToolBarButton button )
		{
			// Parent is set first because UpdateFromCommand and the drawing code read
			// ParentToolBar.
			button.ParentToolBar = ToolBarOwner;
			if ( button.Control != null )
			{
				this.ToolBarOwner.Controls.Add( button.Control );
			}
			if ( button.Command != null )
				button.UpdateFromCommand();
			ToolBarOwner.ApplyLayout();
			if ( ToolBarOwner.Parent != null && ( ToolBarOwner.Parent is ToolBarHost  ) )
				( ToolBarOwner.Parent as ToolBarHost ).UpdateLayout();
		}

		/// <summary>Unregister a toolbar button from the owner collection.</summary>
		/// <param name="button">ToolBarButton to unregister.</param>
		public void UnregisterButton( ToolBarButton button )
		{
			if ( button.Control != null )
			{
				ToolBarOwner.Controls.Remove( button.Control );
			}
			// Unregistering disposes the button, so a removed button cannot be added again.
			button.ParentToolBar = null;
			button.Dispose();
			ToolBarOwner.ApplyLayout();
			if ( ToolBarOwner.Parent != null && ( ToolBarOwner.Parent is ToolBarHost  ) )
				( ToolBarOwner.Parent as ToolBarHost ).UpdateLayout();
		}
	}
}
