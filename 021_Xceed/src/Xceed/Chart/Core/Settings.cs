/*
 * Holds rendering preferences for a chart control and serializes them by key name through
 * ISerializable. Most setters store the value and, once UpdateBackpointers has bound the object to
 * a control, forward it straight to that control's scene. Setters used before binding only store
 * the value, which ApplyToScene later pushes to the scene all at once. RenderSurface, RenderDevice
 * and TransparentBackground go through RefreshRenderState instead. For a device change, that
 * method recreates the device and rebinds the control before it reinitializes, reapplies the
 * settings and repaints.
 */
using System;
using System.Data;
using System.Data.OracleClient;
using Xceed.Chart.Utilities;
using System.ComponentModel;
using Xceed.Chart.GraphicsCore;
using Xceed.Chart.Graphics2D;
using Xceed.Chart.Standard;
using System.Runtime.Serialization;
using System.Runtime.InteropServices;
using System.Security.Permissions;

namespace Xceed.Chart.Core
{
  // This class represents the "preferences" for a  chart control.
  [Serializable]
  [Editor( typeof( ObjectEditor ), typeof( System.Drawing.Design.UITypeEditor ) )]
  [ClassInterface( ClassInterfaceType.AutoDual )]
  public class Settings : ISerializable, ICloneable, IRebindable
  { // class Settings

    [EditorBrowsable( EditorBrowsableState.Never )]
    public Settings()
    { // constructor
      // Device and surface are set only by the constructors, not by SetDefaultValues, so
      // ResetToDefaults leaves them as they are.
      m_nRenderDevice = RenderDevice.Software;
      m_nRenderSurface = TargetRenderSurface.Screen;

      SetDefaultValues();
    } // constructor

    /// <summary>
    /// Reads the same ten keys that GetObjectData writes, so a key renamed on one side must be
    /// renamed on the other. A missing key makes the SerializationInfo getters throw.
    /// TransparentBackground is not among these keys, so after deserialization it keeps its field
    /// initializer value of false.
    /// </summary>
    public Settings( SerializationInfo info, StreamingContext context )
    {
      m_nRenderSurface = ( TargetRenderSurface )info.GetValue( "m_nRenderSurface", typeof( TargetRenderSurface ) );
      m_nRenderDevice = ( RenderDevice )info.GetValue( "m_nRenderDevice", typeof( RenderDevice ) );
      m_bDoublePassBlending = info.GetBoolean( "m_bDoublePassBlending" );
      m_fScale2DObjects = info.GetSingle( "m_fScale2DObjects" );
      m_bEnableJittering = info.GetBoolean( "m_bEnableJittering" );
      m_nJitteringSteps = info.GetInt32( "m_nJitteringSteps" );
      m_fJitteringDeviation = info.GetSingle( "m_fJitteringDeviation" );
      m_bEnableAntialiasing = info.GetBoolean( "m_bEnableAntialiasing" );
      m_bCacheSelectionRendering = info.GetBoolean( "m_bCacheSelectionRendering" );
      m_bRenderLargeBitmapsOnPortions = info.GetBoolean( "m_bRenderLargeBitmapsOnPortions" );
    }

    [SecurityPermission( SecurityAction.LinkDemand, Flags = SecurityPermissionFlag.SerializationFormatter )]
    [SecurityPermission( SecurityAction.Demand, SerializationFormatter = true )]
    public void GetObjectData( SerializationInfo info, StreamingContext context )
    {
      // Each key is the name of the field it stores.
      info.AddValue( "m_nRenderSurface", m_nRenderSurface );
      info.AddValue( "m_nRenderDevice", m_nRenderDevice );
      info.AddValue( "m_bDoublePassBlending", m_bDoublePassBlending );
      info.AddValue( "m_fScale2DObjects", m_fScale2DObjects );
      info.AddValue( "m_bEnableJittering", m_bEnableJittering );
      info.AddValue( "m_nJitteringSteps", m_nJitteringSteps );
      info.AddValue( "m_fJitteringDeviation", m_fJitteringDeviation );
      info.AddValue( "m_bEnableAntialiasing", m_bEnableAntialiasing );
      info.AddValue( "m_bCacheSelectionRendering", m_bCacheSelectionRendering );
      info.AddValue( "m_bRenderLargeBitmapsOnPortions", m_bRenderLargeBitmapsOnPortions );
    }

    public object Clone()
    {
      ReflectorReplicator objReplicator = new ReflectorReplicator();

      // The copy is not rebound to a parent here, unlike SeriesLegend.Clone; a caller must call
      // UpdateBackpointers on it before its setters can reach a scene.
      Settings oNewInstance = ( Settings )objReplicator.Replicate( this );

      return oNewInstance;
    } // Clone

    [EditorBrowsable( EditorBrowsableState.Never )]
    public virtual void UpdateBackpointers( IRebindableParent parent )
    { // UpdateBackpointers
      m_Parent = parent;

      // Every forwarding setter tests m_Control, so setters reach the scene only after this
      // assignment. The replicator is then given the same parent so that it can rebind the
      // members.
      m_Control = ( ChartControlBase )m_Parent.ConvertTo( typeof( ChartControlBase ) );

      ReflectorReplicator objReplicator = new ReflectorReplicator();

      objReplicator.UpdateBackpointers( this, parent );
    } // UpdateBackpointers

    [EditorBrowsable( EditorBrowsableState.Never )]
    public virtual void ClearBackpointers()
    { // ClearBackpointers

      m_Parent = null;

      ReflectorReplicator objReplicator = new ReflectorReplicator();

      objReplicator.ClearBackpointers( this );
    } // ClearBackpointers

    [EditorBrowsable( EditorBrowsableState.Never )]
    public virtual void CreateNonSerializedObjects()
    { // CreateNonSerializedObjects

      ReflectorReplicator objReplicator = new ReflectorReplicator();

      objReplicator.CreateNonSerializedObjects( this );
    } // CreateNonSerializedObjects

    [EditorBrowsable( EditorBrowsableState.Never )]
    public virtual IRebindableParent GetParent()
    { // GetParent

      return m_Parent;
    } // GetParent

    [EditorBrowsable( EditorBrowsableState.Never )]
    public virtual void SetParent( IRebindableParent parent )
    { // SetParent
      // Only m_Parent changes; m_Control is derived only in UpdateBackpointers.
      m_Parent = parent;
    } // SetParent

    [Category( "General" )]
    [Description( "An additional scale to the 2D objects of the chart." )]
    [DefaultValue( 1.0f )]
    public float Scale2DObjects
    { // Scale2DObjects
      get
      {
        return m_fScale2DObjects;
      }

      set
      {
        m_fScale2DObjects = value;

        // The null check lets the value be set before binding; in that case it is only stored.
        if( m_Control != null )
          m_Control.m_ChartControlScene.Scale2DObjects = value;
      }
    } // Scale2DObjects

    [Category( "General" )]
    [Description( "Enable the jittering (full scene antialiasing) feature of the control." )]
    [DefaultValue( false )]
    public bool EnableJittering
    { // EnableJittering
      get
      {
        return m_bEnableJittering;
      }

      set
      {
        m_bEnableJittering = value;

        if( m_Control != null )
          m_Control.m_ChartControlScene.EnableJittering = value;
      }
    } // EnableJittering    

    [Category( "General" )]
    [Description( "The maximum deviation of the jittering samples from the original image in pixels. " )]
    [DefaultValue( 1.0f )]
    public float JitteringDeviation
    { // JitteringDeviation
      get
      {
        return m_fJitteringDeviation;
      }

      set
      {
        m_fJitteringDeviation = value;

        if( m_Control != null )
          m_Control.m_ChartControlScene.JitteringDeviation = value;
      }
    } // JitteringDeviation

    [Category( "General" )]
    [Description( "The number of image samples rendered by the control to produce a jittered image." )]
    [DefaultValue( 2 )]
    public int JitteringSteps
    { // JitteringSteps
      get
      {
        return m_nJitteringSteps;
      }

      set
      {
        // The value is stored first and then clamped to the range 1 to 16: 0 becomes 1, 40 becomes
        // 16 and 8 stays 8. The scene receives the clamped value. The deserialization constructor
        // assigns the field directly and bypasses this clamp.
        m_nJitteringSteps = value;

        if( m_nJitteringSteps < 1 )
          m_nJitteringSteps = 1;

        if( m_nJitteringSteps > 16 )
          m_nJitteringSteps = 16;

        if( m_Control != null )
          m_Control.m_ChartControlScene.JitteringSteps = m_nJitteringSteps;
      }
    } // JitteringSteps    

    [Category( "General" ),
    DefaultValue( true ),
    Description( "Enables the antialising feature of the control." )]
    public bool EnableAntialiasing
    { // EnableAntialiasing
      get
      {
        return m_bEnableAntialiasing;
      }

      set
      {
        m_bEnableAntialiasing = value;

        if( m_Control != null )
          m_Control.m_ChartControlScene.EnableAntialiasing = value;
      }
    } // EnableAntialiasing

    [Category( "General" ),
    DefaultValue( true ),
    Description( "Whether or not to cache the internal image map created by the control." )]
    public bool CacheSelectionRendering
    { // CacheSelectionRendering
      get
      {
        return m_bCacheSelectionRendering;
      }

      set
      {
        m_bCacheSelectionRendering = value;

        if( m_Control != null )
          m_Control.m_ChartControlScene.CacheSelectionRendering = value;
      }
    } // CacheSelectionRendering

    [Category( "General" ),
    DefaultValue( true ),
    Description( "Instructs the control to render large bitmaps on smaller chunks in order to minimize the memory footprint of the control." )]
    public bool RenderLargeBitmapsOnPortions
    { // RenderLargeBitmapsOnPortions
      get
      {
        return m_bRenderLargeBitmapsOnPortions;
      }

      set
      {
        m_bRenderLargeBitmapsOnPortions = value;

        if( m_Control != null )
          m_Control.m_ChartControlScene.RenderLargeBitmapsOnPortions = value;
      }
    } // RenderLargeBitmapsOnPortions

    [DefaultValue( false ),
    Category( "General" ),
    Description( "Whether or not to render antialiased lines in transparent polygons in a single pass." )]
    public bool DoublePassBlending
    { // DoublePassBlending
      get
      {
        return m_bDoublePassBlending;
      }

      set
      {
        // This value is only stored; it is neither forwarded here nor copied by ApplyToScene.
        m_bDoublePassBlending = value; 
      }
    } // DoublePassBlending    

    [Category( "General" ),
    DefaultValue( TargetRenderSurface.Screen ),
    Description( "Whether or not to render the chart to a bitmap or use a double buffer window." )]
    public TargetRenderSurface RenderSurface
    { // RenderSurface
      get
      {
        return m_nRenderSurface;
      }

      set
      {
        // The early return on an unchanged value avoids a needless refresh. Passing false
        // refreshes without recreating the device.
        if( m_nRenderSurface == value )
          return;

        m_nRenderSurface = value;

        RefreshRenderState( false );
      }
    } // RenderSurface

    [Category( "General" ),
    DefaultValue( RenderDevice.Software ),
    Description( "Controls the device used for rendering (GDI+ / OpenGL)." )]
    public Xceed.Chart.GraphicsCore.RenderDevice RenderDevice
    { // RenderDevice
      get
      {
        return m_nRenderDevice;
      }

      set
      {
        if( m_nRenderDevice == value )
          return;

        m_nRenderDevice = value;

        // Passing true makes RefreshRenderState recreate the device and rebind the control before
        // it repaints.
        RefreshRenderState( true );
      }
    } // RenderDevice

    [Category( "General" ),
    Description( "Controls the opacity of the background." )]
    public bool TransparentBackground
    { // TransparentBackground
      get
      {
        return m_bTransparentBackground;
      }

      set
      {
        if( m_bTransparentBackground == value )
          return;

        m_bTransparentBackground = value;

        // This value reaches the scene only through ApplyToScene, which RefreshRenderState calls.
        RefreshRenderState( false );
      }
    } // TransparentBackground


    public int SourceFactor
    { // SourceFactor
      set
      { // set
        // Unlike the other setters, this one has no null check, so it needs a bound control;
        // setting it before binding throws a NullReferenceException.
        m_Control.m_ChartControlScene.m_nSourceFactor = value;
      } // set
    } // SourceFactor

    public int DestinationFactor
    { // DestinationFactor
      set
      { // set
        m_Control.m_ChartControlScene.m_nDestinationFactor = value;
      } // set
    } // DestinationFactor

    /// <summary>
    /// Needs a bound control, because ApplyToScene dereferences m_Control without a check.
    /// TransparentBackground is not reset, so its current value is sent again.
    /// </summary>
    internal void ResetToDefaults()
    {
      SetDefaultValues();
      ApplyToScene();
    }

    internal void ApplyToScene()
    {
      // Copies every stored value except DoublePassBlending, device and surface into the scene; a
      // newly created scene picks up the current settings this way.
      Xceed.Chart.GraphicsCore.GraphicsDeviceBase cs = m_Control.m_ChartControlScene;

      cs.Scale2DObjects = m_fScale2DObjects;
      cs.EnableJittering = m_bEnableJittering;
      cs.JitteringDeviation = m_fJitteringDeviation;
      cs.JitteringSteps = m_nJitteringSteps;
      cs.EnableAntialiasing = m_bEnableAntialiasing;
      cs.CacheSelectionRendering = m_bCacheSelectionRendering;
      cs.RenderLargeBitmapsOnPortions = m_bRenderLargeBitmapsOnPortions;
      cs.TransparentBackground = m_bTransparentBackground;
    }

    /// <summary>
    /// Resets eight fields; device, surface and TransparentBackground keep their values.
    /// </summary>
    internal void SetDefaultValues()
    { // SetDefaultValues
      m_bDoublePassBlending = false;
      m_fScale2DObjects = 1.0f;
      m_bEnableJittering = false;
      m_nJitteringSteps = 2;
      m_fJitteringDeviation = 1.0f;
      m_bEnableAntialiasing = true;
      m_bCacheSelectionRendering = true;
      m_bRenderLargeBitmapsOnPortions = true;
    } // SetDefaultValues

    internal void RefreshRenderState( bool bReInitializeChart )
    { // RefreshRenderState()
      // When no control is bound, the change stays only in the fields.
      if( m_Control == null )
        return;

      // The device is recreated first and the control is then rebound to itself, because the
      // recreated objects need their back pointers set again before InitDevice or ApplyToScene can
      // use them.
      if( bReInitializeChart == true )
      {
        // Release all the old GDI+/OpenGL objects
        m_Control.RecreateDevice();

        // Update all the references on the restored objects
        m_Control.UpdateBackpointers( m_Control );
      }

      // Repaint
      if( m_Control.m_RenderTarget is System.Windows.Forms.Control )
        m_Control.InitDevice( ( System.Windows.Forms.Control )m_Control.m_RenderTarget );

      // The values come from the control's Settings object, not directly from this instance.
      m_Control.Settings.ApplyToScene();

      m_Control.Refresh();
    }

    // Contains a reference to the ChartControl itself for easy access.
    [NonSerialized]
    protected ChartControlBase m_Control = null;
    // Same as control, except its return type is an IRebindableParent.
    [NonSerialized]
    protected IRebindableParent m_Parent = null;

    // Data members
    protected bool m_bDoublePassBlending = false;
    /// <summary>
    /// Device, surface and jittering steps have no field initializers; the parameterless
    /// constructor sets them, through SetDefaultValues in the case of jittering steps (2), and the
    /// deserialization constructor reads them from the stream.
    /// </summary>
    protected Xceed.Chart.GraphicsCore.RenderDevice m_nRenderDevice;
    protected TargetRenderSurface m_nRenderSurface;
    protected float m_fScale2DObjects = 1.0f;
    protected bool m_bEnableJittering = false;
    protected float m_fJitteringDeviation = 1.0f;
    protected int m_nJitteringSteps;
    protected bool m_bEnableAntialiasing = true;
    protected bool m_bCacheSelectionRendering = true;
    protected bool m_bRenderLargeBitmapsOnPortions = true;
    protected bool m_bTransparentBackground = false;

  } // class Settings

}
