/*
 * Base class for 3D surface series drawn through the OpenGL scene; it turns palette, fill and
 * frame settings into render calls that derived series carry out. At each opaque render, Render
 * first calls PrepareRenderState to pick the active palette (automatic or custom), copy it and the
 * fill alpha into the shared mesh buffer, and set the flat-mode base height. It then rebuilds the
 * automatic palette, and draws the fill, frame or outline depending on the pass. The helpers
 * BuildFillPolygons, EmitFrameSegments and EmitFrameEdge let derived classes produce geometry from
 * the same palette levels. The legend entries are built from the palette that the latest render
 * left active.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using System.ComponentModel;
using System.Runtime.InteropServices;

using Xceed.Chart.Utilities;

using Xceed.Chart.GraphicsCore;

using Xceed.Chart.Standard;

using Xceed.Chart.GraphicsGL;

using Xceed.Chart.Graphics2D;

namespace Xceed.Chart.Core
{
	[System.Runtime.InteropServices.ClassInterface( ClassInterfaceType.AutoDual )]
	[Serializable]

	public abstract class SurfaceSeriesBase : SeriesBase, IDataUserControl
	{
		#region Class Data Members

		/// <summary>
		/// User-defined palette; used only when m_bAutomaticPalette is false, otherwise autoPalette
		/// is drawn instead.
		/// </summary>
		protected Palette           m_CustomPalette       = null;
           
		protected bool              m_bDrawFlat           = false;
		protected bool              m_bSmoothPalette      = false;
		protected bool              m_bPaletteFrame       = false;
		protected bool              m_bAutomaticPalette   = true;
		protected bool              m_bSyncPaletteWithAxisScale    = true;
        
		/// <summary>
		/// Number of intervals in the automatic palette when it is not synced to the axis; the
		/// palette then gets this many plus one entries.
		/// </summary>
		protected int               m_nPaletteSteps       = 3;

		protected SurfaceFillStyle  m_FillStyle           = SurfaceFillStyle.Zone;
		protected SurfaceFrameStyle m_FrameStyle          = SurfaceFrameStyle.Contour;
		protected SurfacePositionMode m_PositionMode      = SurfacePositionMode.AxisBegin;

		/// <summary>
		/// Elevation in axis values used as the flat surface height, read only when m_PositionMode
		/// is CustomValue.
		/// </summary>
		protected double            m_dPositionValue      = 0;

		protected LineProperties m_FrameLine = new LineProperties();
		protected FillEffect     m_FillEffect = new FillEffect();
		protected ValueFormatting m_ValueFormat = new ValueFormatting();

	    #endregion Class Data Members


		//------------------------------------


		#region Abstract functions

		internal abstract void RenderZoneFill();
		internal abstract void RenderUniformFill();
        
		/// <summary>
		/// Frame renderers picked by RenderFrame according to m_FrameStyle; Dots uses the dot
		/// variant, every other style except None uses the contour variant.
		/// </summary>
		internal abstract void RenderContourFrame(SceneGL scene);
		internal abstract void RenderDotFrame(SceneGL scene);
        
		/// <summary>
		/// Called only from RenderOutlinePass, with polygon offset disabled around it.
		/// </summary>
		internal abstract void RenderOutline(SceneGL scene);
		/// <summary>
		/// Called by RenderFill only when the fill effect leaves a texture current on the scene.
		/// </summary>
		internal abstract void SetTexturePlanes(SceneGL scene);

		/// <summary>
		/// Checked first by the fill, frame and outline paths; returning true makes them draw
		/// nothing.
		/// </summary>
		internal abstract bool ShouldSkipRender();
		internal abstract int GetSampleCount();

		#endregion Abstract functions
        
		//------------------------------------

		#region Constructors

		[System.ComponentModel.EditorBrowsable ( EditorBrowsableState.Never )]
		public SurfaceSeriesBase()
		{
			// The getter of the Interactivity property casts InteractivitySettings back to this
			// type.
			InteractivitySettings = new SurfaceSeriesInteractivity();

			LegendSettings.Format = Localization.StringTable.GetString( 21318 );


			// Default custom palette with two entries: red at elevation 0 and blue at elevation
			// 100.
			m_CustomPalette = new Palette();
			m_CustomPalette.Add( 0   , Color.Red );
            m_CustomPalette.Add( 100 , Color.Blue );
            
			activePalette = null;
            
			alphaFactor = 1;
			renderPass = SurfaceRenderPass.Opaque;

			// With both limits at zero, a non-synced automatic palette gets a delta of 0, which
			// RebuildAutomaticPalette replaces with 0.01.
			paletteMinimum = 0;
			paletteMaximum = 0;
		}

		#endregion Constructors

		//------------------------------------

		#region IUserControl Members

        [System.ComponentModel.EditorBrowsable ( EditorBrowsableState.Never )]
		public UserControl GetUserControl
			( DataSeriesGrid grid )
		{
			return new SurfaceSeriesEditor(
				grid , this );
		}

		#endregion IUserControl Members

		//-------------------------------------

		#region Public Methods
	    
		[System.ComponentModel.EditorBrowsable ( EditorBrowsableState.Never )]
		public override void CreateNonSerializedObjects()
		{
			// meshBuffer and autoPalette are non-serialized and are not created by the
			// constructor, so this must run before PrepareRenderState uses meshBuffer; the null
			// checks let repeated calls keep the existing instances.
			base.CreateNonSerializedObjects();
			if ( meshBuffer == null )
			{
				meshBuffer = new ContourRendering.ContourTriangle();
			}
			if ( autoPalette == null )
			{
				autoPalette = new Palette();
			}
		}

		#endregion Public Methods

		//--------------------------------------
		#region Public Properties

		[ Description( "Gives access to the custom palette associated with the" +
					   " surface." ) ]
		[ Category( "Palette" ) ]
		public Palette Palette
		{
			get
			{
				return m_CustomPalette;
			}
			set
			{
				m_CustomPalette = value;
			}
		}


		[ Description( "When this property is enabled the zone colors gradate" + 
					   " smoothly from one to another." ) ]
		[ Category( "Palette" ) ]
		[ DefaultValue( false ) ]
		public bool SmoothPalette
		{
			get
			{
				return m_bSmoothPalette;
			}
			set
			{
				m_bSmoothPalette = value;
			}
		}


		[ Description( "Switches between automatic and custom palette mode." ) ]
		[ DefaultValue( true ) ]
		[ Category( "Palette" ) ]
		public bool AutomaticPalette
		{
			get
			{
				return m_bAutomaticPalette;
			}
			set
			{
				m_bAutomaticPalette = value;
			}
		}


		[ Description( "Synchronizes the automatic palette with the current scale" + 
			           " of the vertical axis." ) ]
		[ DefaultValue( true ) ]
		[ Category( "Palette" ) ]
		public bool SyncPaletteWithAxisScale
		{
            get
            {
                return this.m_bSyncPaletteWithAxisScale;
            }
			set
			{
				m_bSyncPaletteWithAxisScale = value;
			}
		}

        
		[ Category( "Palette" ) ]
		[ DefaultValue( 3 ) ]
		[ Description( "Controls the number of entries in the automatic palette." ) ]
		public int PaletteSteps
		{
			get
			{
				return m_nPaletteSteps;
			}
			set
			{
				// Values below 1 are clamped to 1, so RebuildAutomaticPalette never divides by
				// zero through this property.
				m_nPaletteSteps = Math.Max( 1,value );
			}
		}

        
		[ Description( 
			"Controls the appearance of the surface frame lines and dots." ) ]
		[ Category( "Appearance" ) ]
		public LineProperties FrameLine
		{
			get
			{
				return m_FrameLine;
			}
			set
			{
				m_FrameLine = value;
			}
		}


		[ Category( "Appearance" ) ]
		[ Description( 
		  	"Controls the fill effect applied to the surface." ) ]
		public FillEffect FillEffect
		{
			get
			{
				return m_FillEffect;
			}
			set
			{
				m_FillEffect = value;
			}
		}


		[ Description( 
			"Controls the way in which the surface is filled." ) ]
		[ DefaultValue( SurfaceFillStyle.Zone ) ]
		[ Category( "Appearance" ) ]
		public SurfaceFillStyle FillStyle
		{
			get
			{
				return m_FillStyle;
			}
			set
			{
				m_FillStyle = value;
			}
		}


		[ Category( "Appearance" ) ]
		[ Description( "Controls the surface frame style." ) ]
		[ DefaultValue( SurfaceFrameStyle.Contour ) ]
		public SurfaceFrameStyle FrameStyle
		{
			get
			{
				return m_FrameStyle;
			}
			set
			{
				m_FrameStyle = value;
			}
		}


		[ Category( "Appearance" ) ]
		[ DefaultValue( false ) ]
		[ Description( "When set to true the frame is displayed with the" +
					   " current palette colors." ) ]
		public bool PaletteFrame
		{
			get
			{
				return m_bPaletteFrame;
			}
			set
			{
				m_bPaletteFrame = value;
			}
		}


		[ Description( "Gives access to the ValueFormatting object controlling" +
					   " the formatting of the elevation values." ) ]
		[ Category( "Formatting" ) ]
		public ValueFormatting ValueFormatting
		{
			get
			{
				return m_ValueFormat;
			}
		}


		[ Description( "" ) ]
		[ Category( "Interactivity" ) ]
		public SurfaceSeriesInteractivity Interactivity
		{
            get
            {
                return ( SurfaceSeriesInteractivity )this.InteractivitySettings;
            }
            set
            {
                this.InteractivitySettings = value;
            }
		}


		[ DefaultValue( false ) ]
		[ Description( "Draws the surface in flat mode (contour chart)." ) ]
		[ Category("Contour Chart" ) ]
		public bool DrawFlat
		{
			get
			{
				return m_bDrawFlat;
			}
			set
			{
				m_bDrawFlat = value;
			}
		}


		[ DefaultValue( SurfacePositionMode.AxisBegin ) ]
		[ Description( "Controls the vertical position of the surface. Used in" +
					   " flat mode only." ) ]
		[ Category( "Contour Chart" ) ]
		public SurfacePositionMode PositionMode
		{
			get
			{
				return m_PositionMode;
			}
			set
			{
				m_PositionMode = value;
			}
		}


		[ Category( "Contour Chart" ) ]
		[ Description( "Specifies the value for the vertical position of the" +
					   " surface. Used in flat mode only." ) ]
		[ DefaultValue( 0.0 ) ]
		public double PositionValue
		{
			get
			{
				return m_dPositionValue;
			}
			set
			{
				m_dPositionValue = value;
			}
		}

		#endregion Public Properties

		//-------------------------------------

		#region Non Public Methods

		[ System.Runtime.CompilerServices.MethodImpl(
		  System.Runtime.CompilerServices.MethodImplOptions.NoInlining )]
		internal override void PopulateLegendSeries()
		{
			// A single legend entry shows the series name with the frame line and fill effect.
			LegendDataItem data = new LegendDataItem( SeriesName,
				GetLegendMarkShape() , m_FrameLine , m_FillEffect );

			OwnerChart.Legend.Data.Items.AddItem (data);
		}


		[ System.Runtime.CompilerServices.MethodImpl(
		  System.Runtime.CompilerServices.MethodImplOptions.NoInlining )]
		internal override void PopulateLegendSeriesCustom()
		{
            LegendDataItem data;
			LegendMarkShape legendMark = GetLegendMarkShape();
			TypedArrayList items = OwnerChart.Legend.Data.Items;
			LineProperties frameLine = new LineProperties( 
				1 , Color.Black );

			// In smooth mode each palette entry becomes its own legend item, labeled with that
			// entry's elevation.
			if ( m_bSmoothPalette )
			{
				for ( int i = 0;i < activePalette.Count;i ++ )
				{
					data = new LegendDataItem( legendMark );
					data.Line = frameLine;
                    
					data.Fill.SetSolidColor( activePalette.GetColor( i ) );

					string format = LegendSettings.Format;

					double elevation = activePalette.GetValue( i ) ;

                    // Replaces the placeholder string from the string table inside the copied
                    // legend format with the elevation, formatted by m_ValueFormat.
                    ReplaceFormattedValue (Localization.StringTable.GetString( 21372 ) , elevation , m_ValueFormat , ref format );

					data.Text = format;

					items.Add( data );
				}
				return;
			}

			// In stepped mode each item stands for the interval between two adjacent entries and
			// takes the lower entry's color. For example, entries at 0, 30, 60 and 90 give three
			// items: 0–30, 30–60 and 60–90. An empty palette gives -1 here, so no items are added.
			int entries = activePalette.Count - 1;
            
			for ( int i = 0;i < entries;i ++ )
			{
            
				double  startElevation = activePalette.GetValue ( i );
                double  endElevation = activePalette.GetValue( i + 1 );
                

				string dataText = LegendSettings.Format;

                // Two placeholders are replaced in turn, one with the interval start and one with
                // the interval end.
                ReplaceFormattedValue (Localization.StringTable.GetString( 21400 ) , startElevation , m_ValueFormat , ref dataText );
                ReplaceFormattedValue (Localization.StringTable.GetString( 21428 ) , endElevation , m_ValueFormat , ref dataText );

				data = new LegendDataItem( legendMark );
				data.Text = dataText;
				data.Line = frameLine;
				data.Fill.SetSolidColor( activePalette.GetColor( i ) );

				items.Add( data );
			}
			return;
		}


		[ System.Runtime.CompilerServices.MethodImpl(
		  System.Runtime.CompilerServices.MethodImplOptions.NoInlining )]
		internal override void Render
			( SceneGL scene , RenderPass rm )
		{
			base.Render( scene , rm );

			// Flushes any geometry still queued on the scene before this series changes render
			// state.
			scene.FlushArrays();
            
			// When the device is not in opaque mode, only the outline is drawn, after the palette
			// and alpha state have been prepared.
			if ( scene.RenderMode != DeviceRenderMode.Opaque )
			{
				PrepareRenderState( scene );
				RenderOutlinePass( scene );
				return;
			}

			switch ( rm )
			{
			case RenderPass.Background:
				// Order matters: PrepareRenderState sets activePalette to autoPalette before
				// RebuildAutomaticPalette clears and refills it. If the order were reversed, the
				// rebuild would work on a stale or null palette.
				PrepareRenderState( scene );
				RebuildAutomaticPalette();
				// A translucent fill is not drawn here. The scene is asked for an alpha pass, and
				// the fill is then drawn in the LinearLight case below.
				if ( alphaFactor != 1f )
				{
					scene.AlphaPassIsRequested = true;
					return;
				}
				renderPass = SurfaceRenderPass.Opaque;
				RenderFill( scene );
				break;

			// This case draws only when alpha is below 1; it relies on alphaFactor having been set
			// by the Background case earlier in the same render.
			case RenderPass.LinearLight:
				if ( alphaFactor != 1f )
				{
					renderPass = SurfaceRenderPass.Transparent;
					RenderFill( scene );
				}
				break;

			case RenderPass.Diffuse:
				// The frame is drawn in its own pass, after the fill passes.
				renderPass = SurfaceRenderPass.Transparent;
                RenderFrame(scene);
				break;
			}
		}


		[ System.Runtime.CompilerServices.MethodImpl(
		  System.Runtime.CompilerServices.MethodImplOptions.NoInlining )]
		internal override bool CanRender()
		{
		    // Surfaces need the GL scene, so the series refuses to render on the GDI device
		    // whatever the base class says.
		    if (OwnerChartControl.Settings.RenderDevice == RenderDevice.GDI)
			        return false;            
            
			return base.CanRender();
		}


		[ System.Runtime.CompilerServices.MethodImpl(
		  System.Runtime.CompilerServices.MethodImplOptions.NoInlining )]
		internal virtual void PrepareRenderState( SceneGL scene )
		{
			// The chosen palette is shared by the legend, the mesh buffer and the build/emit
			// helpers until the next call.
			activePalette = m_bAutomaticPalette ? autoPalette :
				m_CustomPalette;

			// Converts the diffuse alpha byte to 0..1. For example, A=128 gives about 0.502 and
			// takes the transparent path, while A=255 gives exactly 1 and takes the opaque path.
			alphaFactor = m_FillEffect.Diffuse.A / 255f;

			meshBuffer.Palette = activePalette;
			meshBuffer.Alpha = alphaFactor;

			// The base coordinate is recomputed only in flat mode; otherwise it keeps its last
			// value.
			if ( m_bDrawFlat )
			{
				ComputeBaseCoordinate();
			}
		}


		[ System.Runtime.CompilerServices.MethodImpl(
		  System.Runtime.CompilerServices.MethodImplOptions.NoInlining )]
		private void RenderOutlinePass
			( SceneGL scene )
		{
			if (ShouldSkipRender())
				return;

			// The returned flag records the earlier two-sided state, so the last line can restore
			// it.
			bool twoSidedRenderingState = scene
				.EnableTwoSidedRenderingNF();

			// Polygon offset is switched off while the outline is drawn and switched back on
			// afterwards.
			scene.DisablePolygonOffsetNF();
			RenderOutline( scene );
			scene.EnablePolygonOffsetNF();

			scene.DisableTwoSidedRenderingNF(twoSidedRenderingState);
		}


		[ System.Runtime.CompilerServices.MethodImpl(
		  System.Runtime.CompilerServices.MethodImplOptions.NoInlining )]
		private void RenderFill
			( SceneGL scene )
		{
			// FillStyle None skips all state changes, including the fill effect activation.
			if ( m_FillStyle == SurfaceFillStyle.None )
				return;

			if (ShouldSkipRender())
				return;

			scene.ActivateFillEffect( m_FillEffect );

			// With a texture, its generation planes are set first; the zone or uniform fill below
			// then draws the textured surface.
			if ( scene.CurrentTexture != null )
			{
				SetTexturePlanes( scene );
			}

			if ( m_FillStyle == SurfaceFillStyle.Zone )
			{
				scene.EnableColorMaterialNF();
			}

			bool twoSidedRenderingState = scene
				.EnableTwoSidedRenderingNF();

			// noFrame is true when no frame will be drawn. In that case
			// polygon offset is turned off; otherwise the fill is pushed back by half the frame
			// width so the frame lines are not hidden in the depth buffer.
			bool noFrame = ( m_FrameStyle == SurfaceFrameStyle.None ) ||
					! m_FrameLine.CanRender();

			if ( noFrame )
			{
				scene.DisablePolygonOffsetNF();
			}
			else
			{
				scene.PolygonOffsetNF( m_FrameLine.Width * .5f , 1 );
			}

			switch ( m_FillStyle )
			{
				case SurfaceFillStyle.Zone:
					RenderZoneFill();
					break;

				case SurfaceFillStyle.Uniform:
					RenderUniformFill();
					break;
			}

			// Re-enables the polygon offset that was disabled above, so later drawing sees it on
			// again.
			if ( noFrame )
			{
				scene.EnablePolygonOffsetNF();
			}

			scene.DisableColorMaterialNF();

			scene.DisableTwoSidedRenderingNF( twoSidedRenderingState );
		}


		[ System.Runtime.CompilerServices.MethodImpl(
		  System.Runtime.CompilerServices.MethodImplOptions.NoInlining )]
		private void RenderFrame
			( SceneGL scene )
		{
			if (ShouldSkipRender())
				return;
            
			// A frame line that cannot render suppresses every frame style, so no line properties
			// are activated.
			if ( ! m_FrameLine.CanRender() )
				return;

			scene.ActivateLineProperties( m_FrameLine );

			switch ( m_FrameStyle )
			{
				case SurfaceFrameStyle.None:				
					return;                
				case SurfaceFrameStyle.Dots:                    
				    RenderDotFrame(scene);                    
				    return;                
			}                       
            
			RenderContourFrame(scene);

		}


		[ System.Runtime.CompilerServices.MethodImpl(
		  System.Runtime.CompilerServices.MethodImplOptions.NoInlining )]
		internal void BuildFillPolygons()
		{
			// One stripe per gap between adjacent levels; a palette with N entries gives N-1
			// stripes and an empty one gives none.
			int nstripes = activePalette.Count - 1;
            
			// Clears geometry left from the previous build before stripes are added.
			meshBuffer.Reset();

			// Smooth palettes shade each stripe across its two level colors; otherwise each stripe
			// gets one flat color.
			if ( m_bSmoothPalette )
			{
				for (int i = 0; i < nstripes; i++ )
				{
					meshBuffer.SetLevelRange( i , i + 1 );
					meshBuffer.DrawShaded();
				}
				return;
			}

			for ( int i = 0;i < nstripes;i++ )
			{
				meshBuffer.SetLevelRange( i , i + 1 );
				meshBuffer.DrawFlat();
			}
		}


		[ System.Runtime.CompilerServices.MethodImpl(
		  System.Runtime.CompilerServices.MethodImplOptions.NoInlining )]
		internal void EmitFrameSegments()
		{
			// Clips the mesh at every palette level to trace contour lines. With PaletteFrame on,
			// each line is colored with its level's color before clipping.
			if ( m_bPaletteFrame )
			{
				for ( int i = 0;i < activePalette.Count;i ++ )
				{
					GLSurfacePolygon.Color( activePalette.GetColor( i ) );
					meshBuffer.ClipByLevel( i );
				}
				return;
			}

			for ( int i = 0;i < activePalette.Count;i ++ )
			{
				meshBuffer.ClipByLevel( i );
			}
		}


		[ System.Runtime.CompilerServices.MethodImpl(
		  System.Runtime.CompilerServices.MethodImplOptions.NoInlining )]
		internal void EmitFrameEdge( MeshGeometry.ContourVertex
			startVertex , MeshGeometry.ContourVertex endVertex )
		{
			// Frame edges follow the palette only when PaletteFrame is set. Smooth mode emits
			// edges colored across each level range, while stepped mode sets each range's color
			// and emits the part of the edge clipped to it.
			if ( m_bPaletteFrame )
			{
				int entries = activePalette.Count - 1;

				if ( m_bSmoothPalette )
				{
					for ( int i = 0;i < entries;i ++ )
					{
						meshBuffer.SetLevelRange( i , i + 1 );
						meshBuffer.EmitColoredEdges( startVertex , endVertex );
					}
				}
				else
				{
					for ( int i = 0;i < entries;i ++ )
					{
						GLSurfacePolygon.Color( activePalette.GetColor( i ) );

						meshBuffer.SetLevelRange( i , i + 1 );
						meshBuffer.EmitClippedEdges( startVertex , endVertex );
					}
				}
			}
			else
			{
				// Without palette coloring, the edge is sent unchanged as two vertices in the
				// current line color.
				GLSurfacePolygon.Vertex( ref startVertex.Position );
				GLSurfacePolygon.Vertex( ref endVertex.Position );
			}
		}


		[ System.Runtime.CompilerServices.MethodImpl(
		  System.Runtime.CompilerServices.MethodImplOptions.NoInlining )]
		internal void ComputeBaseCoordinate()
		{
			// Position modes other than the three handled here leave baseCoordinate unchanged.
			switch ( m_PositionMode )
			{
				case SurfacePositionMode.CustomValue:
					baseCoordinate = YAxis.GetValueCoordinate( 
						m_dPositionValue );
					break;

				case SurfacePositionMode.AxisBegin:
					baseCoordinate = YAxis.CoordinateRange.Begin;
					break;

				case SurfacePositionMode.AxisEnd:
					baseCoordinate = YAxis.CoordinateRange.End;
					break;
			}

			// Moves a surface that would sit exactly on the floor coordinate up by 0.2, so the two
			// do not coincide.
			if ( baseCoordinate == OwnerChart.FloorCoordinate )
			{
				baseCoordinate += 0.2f;
			}
		}


		[ System.Runtime.CompilerServices.MethodImpl(
		  System.Runtime.CompilerServices.MethodImplOptions.NoInlining )]
		internal void RebuildAutomaticPalette()
		{
			// With the custom palette active, nothing is rebuilt, so the user's entries are never
			// cleared here.
			if ( ! m_bAutomaticPalette )
			{
				return;
			}

			double delta;

			// Axis sync gives one entry per major tick value of the Y axis, with colors cycling
			// through the eight defaults. A ninth tick reuses red.
			if ( m_bSyncPaletteWithAxisScale )
			{
				activePalette.Clear();

				for (  int i = 0;i < YAxis.MajorTickValues.Count;i ++ )
				{
					activePalette.Add( CommonFunctions.ToDouble( YAxis.MajorTickValues[i] ) ,
						defaultColors[i % 8] );
				}
				return;
			}

			// Evenly spaced levels from paletteMinimum. For example, a range of 0 to 90 with 3
			// steps gives delta 30 and entries 0, 30, 60 and 90, colored red, orange, yellow and
			// light green.
			delta = ( paletteMaximum - paletteMinimum ) / m_nPaletteSteps;

			// A zero range would place every entry at the same value, so a small fixed step keeps
			// the levels distinct.
			if ( delta == 0 )
			{
				delta = 0.01;
			}

			activePalette.Clear();

			double value = 0;

			for ( int i = 0;i <= m_nPaletteSteps;i ++ )
			{
				value = paletteMinimum + delta * i;

				activePalette.Add( value ,
					defaultColors[i % 8] );
			}
		}


		#endregion Non Public Methods

		//--------------------------------------

		#region Non Public Data Members


		[ NonSerialized ]
		static internal readonly Color[] defaultColors = new Color[]
		{
			Color.Red,
			Color.Orange,
			Color.Yellow,
			Color.LightGreen,
			Color.LimeGreen,
			Color.CornflowerBlue,
			Color.MediumSlateBlue,
			Color.Purple
		}; 


		/// <summary>
		/// Shared contour mesh that receives the active palette and alpha in PrepareRenderState;
		/// the build and emit helpers draw through it.
		/// </summary>
		[ NonSerialized ]
		[ ChildField ]
		internal ContourRendering.ContourTriangle meshBuffer;

		[ NonSerialized ]
		[ ChildField ]
		internal Palette autoPalette = null;

		/// <summary>
		/// Palette chosen by the latest PrepareRenderState: either autoPalette or m_CustomPalette,
		/// never a copy.
		/// </summary>
		[ NonSerialized ]
		internal Palette activePalette = null;

		/// <summary>
		/// Set by Render to Opaque or Transparent just before the fill or frame is drawn.
		/// </summary>
		[ NonSerialized ]
		internal SurfaceRenderPass renderPass;

		[ NonSerialized ]
		internal float alphaFactor = 1;

		/// <summary>
		/// Flat-mode surface height in axis coordinates, computed by ComputeBaseCoordinate.
		/// </summary>
		[ NonSerialized ]
		internal float baseCoordinate;

		/// <summary>
		/// Range used by the automatic palette when it is not synced to the axis.
		/// </summary>
		[ NonSerialized ]
		internal double paletteMinimum = 0;

		[ NonSerialized ]
		internal double paletteMaximum = 0;

		#endregion Non Public Data Members
	}
}
