/*
 * Describes one abstract chart wall: its visibility, thickness, fill, border, shadow and
 * interactivity settings, plus the links back to the chart and the wall collection that own it.
 * The links are not serialized, so UpdateBackpointers must run after construction, cloning or
 * deserialization before anything reads OwnerChart or Walls. It resolves both links by walking a
 * parent chain through CanConvertTo and ConvertTo. Subclasses supply rendering by overriding the
 * empty render hooks, and they can use the texture-face helpers, which map a bound texture onto a
 * plane spanned by the chart's axis ranges.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using System.Text;
using System.Windows.Forms;
using Xceed.Chart.GraphicsCore;
using Xceed.Chart.Standard;
using Xceed.Chart.Utilities;

namespace Xceed.Chart.Core
{
	[Serializable]
	[ClassInterface( ClassInterfaceType.AutoDual )]
	public abstract class ChartWall : IRebindable, ICloneable, IInteractivityCallback, IRebindableParent
	{
		[NonSerialized]
		protected const float fWallsPOFactor = 1.0f;
		[NonSerialized]
		protected const float fWallsPOUnits = 2.0f;
		[NonSerialized]
		protected const float fStripesPOFactor1 = 0.7f;
		[NonSerialized]
		protected const float fStripesPOUnits1 = 1.5f;
		[NonSerialized]
		protected const float fStripesPOFactor2 = 0.5f;
		[NonSerialized]
		protected const float fStripesPOUnits2 = 1.0f;

		internal ChartWallType WallType2;
		internal bool IsVisible2;
		internal float Thickness;
		internal FillEffect FillSettings;
		internal LineProperties LineSettings;
		internal Interactivity InteractivitySettings = new Interactivity();
		internal Shadow ShadowSettings;

		[NonSerialized]
		internal ChartWallCollection Walls;
		[NonSerialized]
		internal Chart OwnerChart;
		[NonSerialized]
		protected IRebindableParent m_Parent;

		/// <summary>
		/// Initializes a new instance of the <see cref="T:ChartWall"/> class.
		/// </summary>
		[EditorBrowsable( EditorBrowsableState.Never )]
		[MethodImpl( MethodImplOptions.NoInlining )]
		public ChartWall()
		{
			// Defaults are set before CreateNonSerializedObjects runs, so the replicator sees a
			// fully initialised wall.
			FillSettings = new FillEffect();
			FillSettings.Specular = Color.Black;
			LineSettings = new LineProperties();
			LineSettings.Color = Color.DarkGray;
			Thickness = 3;
			IsVisible2 = true;
			ShadowSettings = new Xceed.Chart.Standard.Shadow();

			CreateNonSerializedObjects();
		}

		[MethodImpl( MethodImplOptions.NoInlining )]
		public object Clone()
		{
			ReflectorReplicator replicator = new ReflectorReplicator();
			// The replicator copies this wall, and the copy is then bound to the same parent as
			// the original, so its OwnerChart and Walls resolve to the same chart and collection.
			ChartWall clone = (ChartWall) replicator.Replicate( this );
			clone.UpdateBackpointers( m_Parent );
			return clone;
		}

		[EditorBrowsable( EditorBrowsableState.Never )]
		[MethodImpl( MethodImplOptions .NoInlining )]
		public void UpdateBackpointers( IRebindableParent parent )
		{
			// A null parent throws here, because ConvertTo is called on it on the next line.
			m_Parent = parent;
			// Each link is found by asking the parent chain for an object of that type; see
			// ConvertTo for how the chain is walked.
			OwnerChart = (Chart) m_Parent.ConvertTo( typeof( Chart ) );
			Walls = (ChartWallCollection) m_Parent.ConvertTo( typeof( ChartWallCollection ) );

			ReflectorReplicator replicator = new ReflectorReplicator();
			// This wall is passed as the new parent for its own child objects.
			replicator.UpdateBackpointers( this, this );
		}

		[EditorBrowsable( EditorBrowsableState.Never )]
		[MethodImpl( MethodImplOptions.NoInlining )]
		public void ClearBackpointers( )
		{
			// This undoes UpdateBackpointers; OwnerChart and Walls stay null until it is called
			// again.
			m_Parent = null;
			OwnerChart = null;
			Walls = null;

			ReflectorReplicator replicator = new ReflectorReplicator();
			replicator.ClearBackpointers( this );
		}

		[EditorBrowsable( EditorBrowsableState.Never )]
		[MethodImpl( MethodImplOptions.NoInlining )]
		public void CreateNonSerializedObjects()
		{
			ReflectorReplicator replicator = new ReflectorReplicator();
			replicator.CreateNonSerializedObjects( this );
		}

		[EditorBrowsable( EditorBrowsableState.Never )]
		[MethodImpl( MethodImplOptions.NoInlining )]
		public virtual IRebindableParent GetParent()
		{
			return m_Parent;
		}
		[EditorBrowsable( EditorBrowsableState.Never )]
		[MethodImpl( MethodImplOptions.NoInlining )]
		public virtual void SetParent( IRebindableParent parent )
		{
			m_Parent = parent;
		}

		[EditorBrowsable( EditorBrowsableState.Never )]
		[MethodImpl( MethodImplOptions.NoInlining )]
		public virtual bool CanConvertTo( Type parentType )
		{
			// The check is made on this wall first, so asking for ChartWall or one of its base
			// types returns true without consulting the parent.
			if( parentType.IsInstanceOfType( this ) )
				return true;

			if( m_Parent != null && m_Parent.CanConvertTo( parentType ) )
				return true;
			
			return false;
		}
		[EditorBrowsable( EditorBrowsableState.Never )]
		[MethodImpl( MethodImplOptions .NoInlining )]
		public virtual object ConvertTo( Type parentType )
		{
			// The lookup goes up the chain. For typeof(ChartWall) it returns this wall; for
			// typeof(Chart) it asks m_Parent, which may forward further up. It returns null when
			// no link in the chain matches.
			if( parentType.IsInstanceOfType( this ) )
				return this;
			
			if( m_Parent != null && m_Parent.CanConvertTo( parentType ) )
				return m_Parent.ConvertTo( parentType );
			
			return null;
		}

		//iinteractivity callback
		[EditorBrowsable( EditorBrowsableState.Never )]
		[MethodImpl( MethodImplOptions.NoInlining)]
		public string GetEventDescription( int nID )
		{
			StringBuilder sb = new StringBuilder( );
			sb.Append( "the '" );
			// The text depends on OwnerChart and Walls, so backpointers must already be set, or
			// this throws.
			sb.AppendFormat( ".Axes[{0}].ChartWalls' collection", OwnerChart.m_arrAxes.IndexOf( OwnerChart ) );
			sb.Append( " of the current " );
			// LastIndexOf is used, so if the same wall reference appears twice in the collection,
			// the later position is reported.
			sb.AppendFormat( "'.ChartWalls[{0}]'", Walls.LastIndexOf( this ));
			sb.Append( " object." );
			return sb.ToString( );
		}

		[EditorBrowsable( EditorBrowsableState.Never )]
		[MethodImpl( MethodImplOptions .NoInlining )]
		public ChartElement GetChartElement( )
		{
			return ChartElement.Wall;		
		}

		[EditorBrowsable( EditorBrowsableState.Never )]
		[MethodImpl( MethodImplOptions.NoInlining )]
		public void GetObjectDescription( int nID, ref ObjectDescription objectDescription )
		{
			objectDescription.m_Object = this;
			objectDescription.m_nChartElement = ChartElement.Wall;
			// nID is not used, so every ID gets the same description.
			objectDescription.m_arrIndices = new Int32[ 2 ];
			// The indices hold the position of OwnerChart in Charts, then this wall's position in Walls.
			objectDescription.m_arrIndices[0] = OwnerChart.Charts.IndexOf( OwnerChart );
			objectDescription.m_arrIndices[1] = Walls.LastIndexOf( this );
		}

		#region Public Properties

		[Category( "General" )]
		[Description( "Controls the visibility of the chat wall" )]
		public bool Visible
		{
			[MethodImpl( MethodImplOptions .NoInlining )]
			get
			{
				return IsVisible2;
			}
			[MethodImpl( MethodImplOptions .NoInlining )]
			set
			{
				IsVisible2 = value;
			}
		}

		[Category( "General" )]
		[Description( "Specifies the width of the chart wall" )]
		[DefaultValue( 3.0f )]
		public float Width
		{
			[MethodImpl( MethodImplOptions .NoInlining )]
			get
			{
				return Thickness;
			}
			[MethodImpl( MethodImplOptions .NoInlining )]
			set
			{
				// Negative widths are clamped to zero: -2 is stored as 0, while 5 is stored as 5.
				if( value < 0 )
					Thickness = 0;
				else
					Thickness = value;

				return;
			}
		}

		[Category( "Appearance" )]
		[Description( "Gives access to the FillEffect object controlling the fill effect applied on the chart wall" )]
		public FillEffect FillEffect
		{
			[MethodImpl( MethodImplOptions .NoInlining )]
			get
			{
				return FillSettings;
			}

			[MethodImpl( MethodImplOptions .NoInlining )]
			set
			{
				FillSettings = value;
			}
		}

		[Category( "Appearance" )]
		[Description( "Gives access to the LineProperties object controlling the line properties applied on the chart wall border" )]
		public LineProperties Border
		{
			[MethodImpl( MethodImplOptions .NoInlining )]
			get
			{
				return LineSettings;
			}

			[MethodImpl( MethodImplOptions .NoInlining )]
			set
			{
				LineSettings = value;
			}
		}

		[Category( "Appearance" )]
		[Description( "Controls the shadow of the wall." )]
		public Shadow Shadow
		{
			[MethodImpl( MethodImplOptions .NoInlining )]
			get
			{
				return ShadowSettings;
			}
			[MethodImpl( MethodImplOptions .NoInlining )]
			set
			{
				ShadowSettings = value;
			}
		}

		[Category( "General" )]
		[Description( "Gives access to the Interactivity object controlling the interactivity features of the chart wall" )]
		public Interactivity Interactivity
		{
			[MethodImpl( MethodImplOptions .NoInlining )]
			get
			{
				return InteractivitySettings;
			}

			[MethodImpl( MethodImplOptions .NoInlining )]
			set
			{
				InteractivitySettings = value;
			}
		}
		#endregion

		#region private methods
		[MethodImpl( MethodImplOptions .NoInlining )]
		internal float GetEffectiveWidth()
		{
			// A hidden wall takes no space. With Visible false and Width 3 this returns 0, and
			// with Visible true it returns 3.
			if( IsVisible2 == false )
				return 0;

			return Thickness;
		}
		
		[MethodImpl( MethodImplOptions.NoInlining )]
		internal string GetWallTypeName( )
		{
			// Wall types not listed here map to an empty string.
			switch( WallType2 )
			{
				case ChartWallType.Left:
					return "WallLeft";
				case ChartWallType.Back:
					return "WallBack";
				case ChartWallType.Right:
					return "WallRight";
				case ChartWallType.Front:
					return "WallFront";
				case ChartWallType.Floor:
					return "WallFloor";
				case ChartWallType.Radar:
					return "Radar";
				case ChartWallType.Polar:
					return "Polar";
				default:
					return "";
			}
		}

		/// <summary>
		/// The base render hooks do nothing; a subclass overrides only the ones it needs.
		/// </summary>
		[MethodImpl( MethodImplOptions .NoInlining )]
		internal virtual void PrepareForRender( )
		{
		}
		[MethodImpl( MethodImplOptions .NoInlining )]
		internal virtual void RenderPolygons( SceneGL scene, Xceed.Chart .GraphicsCore .RenderPass rm )
		{
		}
		[MethodImpl( MethodImplOptions .NoInlining )]
		internal virtual void RenderLines( SceneGL scene, ref WallsRenderInfo w )
		{
		}

		[MethodImpl( MethodImplOptions .NoInlining )]
		protected void SetLeftRightTextureFace( SceneGL scene )
		{
			// Without a bound texture there is nothing to map, so the method returns and leaves
			// the scene unchanged.
			if( scene.CurrentTexture == null )
				return;

			// The three points share x = 0. v1 is the origin at both minima, v2 moves along the
			// left axis to its maximum, and v4 moves along the back axis to its maximum. Together
			// they give the texture's two directions on a left or right face.
			Vector v1 = new Vector( 0, OwnerChart.m_axLeft.Minimum, OwnerChart.m_axBack.Minimum);
			Vector v2 = new Vector( 0, OwnerChart.m_axLeft.Maximum, OwnerChart.m_axBack.Minimum);
			Vector v4 = new Vector( 0, OwnerChart.m_axLeft.Minimum, OwnerChart.m_axBack.Maximum);		
			
			scene.CurrentTexture.SetTextureGenerationPlanes(ref v1, 
															ref v2, 
															ref v4 );
		}

		[MethodImpl( MethodImplOptions .NoInlining )]
		protected void SetTopBottomTextureFace( SceneGL scene )
		{
			if( scene.CurrentTexture == null )
				return;

			// The points share y = 0. v2 spans the back axis and v4 spans the floor axis from the
			// shared minimum corner v1. Note that the second and third points here are swapped
			// relative to the left/right face.
			Vector v1 = new Vector( OwnerChart.m_axFloor.Minimum, 0, OwnerChart.m_axBack.Minimum);
			Vector v2 = new Vector( OwnerChart.m_axFloor.Minimum, 0, OwnerChart.m_axBack.Maximum );
			Vector v4 = new Vector( OwnerChart.m_axFloor.Maximum, 0, OwnerChart.m_axBack.Minimum );

			scene.CurrentTexture.SetTextureGenerationPlanes(ref v1, 
				ref v2, 
				ref v4 );
		}

		[MethodImpl( MethodImplOptions .NoInlining )]
		protected void SetFrontBackTextureFace( SceneGL scene )
		{
			if( scene.CurrentTexture == null )
				return;

			// The points share z = 0. v2 spans the left axis and v4 spans the floor axis, both
			// starting from their minima at v1.
			Vector v1 = new Vector( OwnerChart.m_axFloor.Minimum, OwnerChart.m_axLeft.Minimum, 0);
			Vector v2 = new Vector( OwnerChart.m_axFloor.Minimum, OwnerChart.m_axLeft.Maximum, 0);
			Vector v4 = new Vector( OwnerChart.m_axFloor.Maximum, OwnerChart.m_axLeft.Minimum, 0);

			scene.CurrentTexture.SetTextureGenerationPlanes(ref v1, 
				ref v2, 
				ref v4 );
		}
		#endregion
	}
}
