using System;
using System.Runtime.InteropServices;
using System.ComponentModel;
using System.Windows.Forms;
using System.Drawing;
using System.Drawing.Design;
using Xceed.Chart.GraphicsCore;
using Xceed.Chart.Graphics2D;
using Xceed.Chart.Utilities;

namespace Xceed.Chart.Standard
{
	/// <summary>
	/// The Background class allows you to specify the properties of the background of the chart.
	/// </summary>	
	[Serializable]
	[ClassInterface( ClassInterfaceType.AutoDual )]
	[Editor( typeof( Xceed.Chart.Utilities.ObjectEditor ), typeof( UITypeEditor ) )]
	public class Background: BackgroundBase, IRebindableParent, IRebindable, IUserControlSupport, IInteractivityCallback
	{
		/// <summary>
		/// Lets the user click on the background. It is handed to the device as the event sink
		/// before each render pass.
		/// </summary>
		protected Interactivity m_Interactivity; //	Allow user to click on the background.

		/// <summary>
		/// Not serialized, so the parent link has to be set again with UpdateBackpointers or
		/// SetParent after deserialization.
		/// </summary>
		[NonSerialized]
		private IRebindableParent m_Parent = null;

		/// <exclude />
		[EditorBrowsable( EditorBrowsableState.Never )]
		public virtual void UpdateBackpointers( IRebindableParent parent )
		{
			m_Parent = parent;

			ReflectorReplicator replicator = new ReflectorReplicator();
			replicator.UpdateBackpointers( this, this );
		}

		/// <exclude />
		[EditorBrowsable( EditorBrowsableState.Never )]
		public virtual void CreateNonSerializedObjects()
		{
		}

		/// <exclude />
		[EditorBrowsable( EditorBrowsableState.Never )]
		public virtual void ClearBackpointers()
		{
			m_Parent = null;

			ReflectorReplicator replicator = new ReflectorReplicator();
			replicator.ClearBackpointers( this );
		}

		/// <exclude />
		[EditorBrowsable( EditorBrowsableState.Never )]
		public virtual IRebindableParent GetParent()
		{
			return m_Parent;
		}

		/// <exclude />
		[EditorBrowsable( EditorBrowsableState.Never )]
		public virtual void SetParent( IRebindableParent parent )
		{
			m_Parent = parent;
		}

		/// <exclude />
		[EditorBrowsable( EditorBrowsableState.Never )]
		public virtual bool CanConvertTo( Type parentType )
		{
			if( parentType.IsInstanceOfType( this ) )
				return true;

			if( m_Parent != null && m_Parent.CanConvertTo( parentType ) )
				return true;

			return false;
		}

		/// <exclude />
		[EditorBrowsable( EditorBrowsableState.Never )]
		public virtual Object ConvertTo( Type parentType )
		{
			if( parentType.IsInstanceOfType( this ) )
				return this;

			if( m_Parent != null && m_Parent.CanConvertTo( parentType ) )
				return m_Parent.ConvertTo( parentType );

			return null;
		}

		/// <summary>The constructor of the Background class.</summary>
		public Background()
		{
			// Both frames are created whatever FrameType says, so either one can be picked later
			// without allocating.
			m_StandardFrame = new StandardFrame();
			m_ImageFrame = new ImageFrame();
			m_FillEffect = new FillEffect( Color.White );
			m_Interactivity = new Interactivity();
		}

		/// <exclude />
		[EditorBrowsable( EditorBrowsableState.Never )]
		public UserControlBase GetUserControl()
		{
			// The editor gets its own preview device and draws on that, never on the live chart.
			PreviewSceneGDI device = new PreviewSceneGDI();
			return new BackgroundEditorUC( device );
		}

		/// <summary>The FrameType property returns or sets a value that indicates the type of the background frame.</summary>
		/// <remarks>
		///		<para>
		///		The value of this property is of type FrameType which is an enumeration containning the following values:
		///			<list type="bullet">
		///			<item><description>Standard,</description></item>
		///			<item><description>Image,</description></item>
		///			<item><description>None.</description></item>
		///			</list>
		///		</para>
		/// </remarks>
		/// <example>This example show how to change the type of the background's frame to Standard.
		///		<code>
		///		' example not available in VB.NET
		///		</code>
		///		<code>[C#]
		///		Background bkg = new Background();
		///		bkg.FrameType = FrameType.Standard;
		///		</code>
		///	</example>
		[Category("Frame")]
		[Description("Controls the type of the background frame.")]
		[DefaultValue(FrameType.Standard)]
		public FrameType FrameType
		{
			get
			{
				return m_FrameType;
			}
			set
			{
				m_FrameType = value;
			}
		}

		/// <summary>The StandardFrame property lets you access the StandardFrame object, which controls the standard background frame.</summary>
		/// <remarks>
		///		<para>
		///		The value of this property is of type <see cref="StandardFrame"/>.
		///		</para>
		/// </remarks>
		/// <example>This example shows how to set a Background so it draws using an standard frame whith a partial dark border
		///		<code>
		///		' example not available in VB.NET
		///		</code>
		///		<code>[C#]
		///		Background bkg = new Background();
		///		bkg.StandardFrame.Style = FrameStyle.Partial;
		///		bkg.StandardFrame.Border1.Color = Color.FromArgb( 64, 64, 64 );
		///		bkg.StandardFrame.Border2.Color = Color.FromArgb( 255, 255, 128 );
		///		</code>
		///	</example>
		[Category("Frame")]
		[Description("Gives access to an object controlling the standard background frame.")]
		[Editor( typeof( ImageAndStandardFrameTypeEditor ), typeof( UITypeEditor ) )]
		public StandardFrame StandardFrame
		{
			get
			{
				return ( StandardFrame )m_StandardFrame;
			}
			set
			{
				m_StandardFrame = value;
			}
		}

		/// <summary>The ImageFrame property lets you access the ImageFrame object, which controls the image background frame.</summary>
		/// <remarks>
		///		<para>
		///		The value of this property is of type <see cref="ImageFrame"/>.
		///		</para>
		/// </remarks>
		/// <example>This example shows how to set a Background so it draws using an image frame and how to assign an image to the background.
		///		<code>
		///		' example not available in VB.NET
		///		</code>
		///		<code>[C#]
		///		Background bkg = new Background();
		///		bkg.ImageFrame.AltImage = Image.FromFile( "Coffee.jpg" );
		///		bkg.ImageFrame.Mode = ImageFrameMode.Tiled;
		///		</code>
		///	</example>
		[Category( "Frame" )]
		[Description( "Gives access to an object controlling the image frame of the background." )]
		[Editor( typeof( ImageAndStandardFrameTypeEditor ), typeof( UITypeEditor ) )]
		public ImageFrame ImageFrame
		{	
			get
			{
				return ( ImageFrame )m_ImageFrame;
			}
			set
			{
				m_ImageFrame = value;
			}
		}

		/// <summary>The FillEffect property returns you access to the FillEffect object which control the background fill effect.</summary>
		/// <remarks>
		///		<para>
		///		The value of this property is of type <see cref="FillEffect"/>.
		///		</para>
		/// </remarks>
		/// <example>This example shows how to get access to the FillEffect Object and change its type.
		///		<code>
		///		' example not available in VB.NET
		///		</code>
		///		<code>[C#]
		///		Background bkg = new Background();
		///		bkg.FillEffect.Type = FillEffectType.AdvancedGradient;
		///		bkg.FillEffect.Gradient.BackgroundColor = Color.Black;
		///		</code>
		///	</example>
		[Category("General")]
		[Description("Gives you access to the FillEffect object controlling the fill effect applied on the background.")]
		public FillEffect FillEffect
		{
			get
			{
				return ( FillEffect )m_FillEffect;
			}
			set
			{
				m_FillEffect = value;
			}
		}

		/// <summary>The Interactivity property returns the Interactivity object of the background.</summary>
		/// <remarks>
		///		<para>
		///		The value of this property is of type <see cref="Interactivity"/>.
		///		</para>
		/// </remarks>
		/// <example>This example shows how to enable left-mouse clicks on the background.
		///		<code>
		///		' example not available in VB.NET
		///		</code>
		///		<code>[C#]
		///		Background bkg = new Background();
		///		bkg.Interactivity.Invoke = Invoke.LeftMouseClick;
		///		bkg.Interactivity.Event = EventType.Invoke;
		///		</code>
		///	</example>
		[Category("General")]
		[Description("Gives you access to the Interactivity object of the background.")]
		public Interactivity Interactivity
		{
			get{ return m_Interactivity; }
		}

		/// <summary>The InitFromBackground method initializes the Background instance with the content of the Background parameter.</summary>
		/// <param name="background">A Background object containing the values to be used for initializing the instance of the class.</param>
		/// <returns>No value is returned.</returns>
		/// <remarks>
		///		<para>
		///		This method is used to copy the properties of one Background object to another. It is most often used in the context of a custom editor for the Background, when the user 
		///		modifies properties, but doesn't click the accept button of the editor yet.This allows the custom editor to assigns its last property values to thhe Background instance.
		///		</para>
		/// </remarks>
		/// <example>This example show how to copy the properties of one Background object to another.
		///		<code>
		///		' example not available in VB.NET
		///		</code>
		///		<code>[C#]
		///		Background bkgBackground = new Background();
		///		Background bkgNew = new Background();
		///		bkgBackground.FrameType = FrameType.Standard;
		///		bkgBackground.InitFromBackground( bkgNew );
		///		</code>
		///	</example>
		public void InitFromBackground( Background background )
		{
			// The frames are cloned rather than shared, so later edits to the source object do not
			// reach this one.
			m_FrameType = background.m_FrameType;
			// Nulling first means a frame that is null in the source stays null here instead of
			// keeping the old one.
			m_StandardFrame = null;
			m_ImageFrame = null;

			if( background.m_StandardFrame != null )
				m_StandardFrame = ( StandardFrameBase ) ((Frame)background.m_StandardFrame).Clone();
			if( background.m_ImageFrame != null )
				m_ImageFrame = ( ImageFrameBase ) ((Frame)background.m_ImageFrame).Clone();

			// Fill and interactivity are copied into the existing objects rather than replaced, so
			// outside references to them stay valid.
			FillEffect.InitFromFillEffect( background.FillEffect );
			m_Interactivity.InitFromInteractivity( background.Interactivity );
		}

		/// <summary>The ShowEditor method shows the editor.</summary>
		/// <returns>Returns true if the user clicks on the OK button of the editor, false if not.</returns>
		/// <remarks>
		///		<para>
		///		This method can be used to show the interface for editing the Background object in edit mode.
		///		</para>
		/// </remarks>
		/// <example>This example show how to access the interface for editing the Background object in edit mode.
		///		<code>
		///		' example not available in VB.NET
		///		</code>
		///		<code>[C#]
		///		Background background = new Background();
		///		background.ShowEditor();
		///		</code>
		///	</example>
		public bool ShowEditor()
		{
			return ShowEditor( FormStartPosition.WindowsDefaultLocation, new Point( 0, 0 ) );
		}

		/// <summary>The ShowEditor method shows the editor.</summary>
		/// <param name="startPosition">The start position.</param>
		/// <param name="location">The location of the editor window.</param>
		/// <returns>Returns true if the user clicks on the OK button of the editor, false if not.</returns>
		/// <remarks>
		///		<para>
		///		This method can be used to show the interface for editing the Background object in edit mode.
		///		</para>
		/// </remarks>
		/// <example>This example show how to access the interface for editing the Background object in edit mode.
		///		<code>
		///		' example not available in VB.NET
		///		</code>
		///		<code>[C#]
		///		Background background = new Background();
		///		background.ShowEditor( FormStartPosition.CenterScreen, new Point( 0, 0 ) );
		///		</code>
		///	</example>
		public bool ShowEditor( FormStartPosition startPosition, Point location )
		{
			ObjectForm form = new ObjectForm( true );
			// MemberwiseClone is shallow, so the form gets an object that shares frames and fill
			// with this one. Changes come back only through InitFromBackground after OK.
			form.m_ObjectIn = MemberwiseClone();
			form.StartPosition = startPosition;
			form.Location = location;

			// Any result other than Cancel counts as acceptance.
			if( form.ShowDialog() == DialogResult.Cancel )
				return false;

			InitFromBackground( (Background)form.m_ObjectOut );
			return true;
		}

		/// <exclude />
		[EditorBrowsable( EditorBrowsableState.Never )]
		public override void Render( GraphicsDeviceBase device )
		{
			// The sink is set before the base draws, so the background areas drawn here report
			// clicks to this object's Interactivity.
			device.SetEventSinkBackground( m_Interactivity );
			base.Render( device );
		}

		/// <exclude />
		[EditorBrowsable( EditorBrowsableState.Never )]
		public override void RenderFrameForeground( GraphicsDeviceBase device )
		{
			// Set again because the frame foreground is drawn in a separate pass and the sink may
			// have changed in between.
			device.SetEventSinkBackground( m_Interactivity );

			base.RenderFrameForeground( device );
		}
		
		#region IInterator Members
		/// <exclude />
		public string GetEventDescription( int nID )
		{
			// The description is the same for every ID.
			System.Text.StringBuilder s = new System.Text.StringBuilder();
			s.Append( "Chart Background" );
			return s.ToString();
		}

		/// <exclude />
		[EditorBrowsable( EditorBrowsableState.Never )]
		public ChartElement GetChartElement()
		{
			return ChartElement.Background;
		}

		/// <exclude />
		[EditorBrowsable( EditorBrowsableState.Never )]
		public void GetObjectDescription ( int nID, ref ObjectDescription objectDescription )
		{
			objectDescription.m_nChartElement = ChartElement.Background;
			objectDescription.m_Object = this;
		}
		#endregion

	}
}
