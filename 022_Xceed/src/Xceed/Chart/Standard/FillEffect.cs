using System;
using System.Collections;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Drawing.Imaging;
using System.Runtime.InteropServices;
using System.Windows.Forms;
using EditorDialogs;
using Xceed.Chart.GraphicsCore;
using Xceed.Chart.UIControls;
using Xceed.Chart.Utilities;

namespace Xceed.Chart.Standard
{
  /// <summary>
  /// Defines brush, pen effect, texture and bitmap.
  /// </summary>
  /// 
  [Serializable]
  [ClassInterface( ClassInterfaceType.AutoDual )]
  [Editor( typeof( FillEffectDesign.FillEffectEditor ), typeof( System.Drawing.Design.UITypeEditor ) )]
  
  
  public class FillEffect : FillEffectBase
  {
    /// <summary>
    /// Used by the history system.
    /// </summary>
    [EditorBrowsable( EditorBrowsableState.Never )]
    public NestedObjectHistoryStubHolder m_HistoryStubHolder;

    [NonSerialized]
    [EditorBrowsable( EditorBrowsableState.Never )]
    protected IRebindableParent m_Parent;


    // CONSTRUCTOR

    /// <summary>
    /// Initializes a new instance of the <see cref="FillEffect"/> class.
    /// </summary>
      public FillEffect()
    {
      m_Parent = null; 
      m_HistoryStubHolder = null;
    }


    /// <summary>
    /// Initializes a new instance of the <see cref="FillEffect"/> class.
    /// </summary>
    /// <param name="color">Color.</param>
    public FillEffect( Color color )
      : base( color )
    {
      m_Parent = null;
      m_HistoryStubHolder = null;
    }


    #region IRebindableObject Members

    /// <summary>
    /// Updates the back pointers on all the subobjects.
    /// </summary>
    /// <param name="parent">The parent.</param>
    [EditorBrowsable( EditorBrowsableState.Never )]
    public override void UpdateBackpointers( IRebindableParent parent )
    {
      m_Parent = parent;

      if( m_HistoryStubHolder != null )
        m_HistoryStubHolder.RecreateStub( m_Parent );
    }

    /// <summary>
    /// Clears the back pointers on all the subobjects.
    /// </summary>
    [EditorBrowsable( EditorBrowsableState.Never )]
    public override void ClearBackpointers()
    {
      m_Parent = null;
    }

    /// <summary>
    /// Creates the non serialized objects.
    /// </summary>
    [EditorBrowsable( EditorBrowsableState.Never )]
    public override void CreateNonSerializedObjects()
    {
      if( m_ImageFiltersCollection != null )
        ((RebindableArrayList)m_ImageFiltersCollection).CreateNonSerializedObjects();
    }

    /// <summary>
    /// Gets the parent.
    /// </summary>
    /// <returns>The parent of this object, or <b>null</b>
    /// if this object does not have a parent yet.</returns>
    [EditorBrowsable( EditorBrowsableState.Never )]
    public override IRebindableParent GetParent()
    {
      return m_Parent;
    }

    /// <summary>
    /// Sets the parent.
    /// </summary>
    /// <param name="parent">The parent.</param>
    [EditorBrowsable( EditorBrowsableState.Never )]
    public override void SetParent( IRebindableParent parent )
    {
      m_Parent = parent;
    }

    #endregion

    // PROPERTIES

    /// <summary>
    /// Gets or sets the type.
    /// </summary>
    /// <value>The type.</value>
    public FillEffectType Type
    {
      get
      {
        return m_nType;
      }
      set
      {
        if( m_HistoryStubHolder != null && m_HistoryStubHolder.IsStubValid )
          m_HistoryStubHolder.m_Stub.RecordField( "Type" );

        // Put a fake value in the fast key to make sure it gets recalculated.
        if( m_nType != value )
          m_nFastKey = 0;

        m_nType = value;

        // Add advanced gradient on the fly
        if( m_nType == FillEffectType.AdvancedGradient &&
            m_AdvancedGradient == null )
        {
          m_AdvancedGradient = new AdvancedGradientFill();
          m_AdvancedGradient.BackgroundColor = Color.Black;
        }
      }
    }

    /// <summary>
    /// Gets or sets the color (if the Type is SolidColor).
    /// </summary>
    /// <value>The color.</value>
    public Color Color
    {
      get
      {
        return m_Material.Diffuse.Color;
      }
      set
      {
        if( m_HistoryStubHolder != null && m_HistoryStubHolder.IsStubValid )
          m_HistoryStubHolder.m_Stub.RecordField( "Color" );

        m_Material.Diffuse.Color = value;
      }
    }

    /// <summary>
    /// Gets or sets the diffuse.
    /// </summary>
    /// <value>The diffuse.</value>
    public Color Diffuse
    {
      get
      {
        return m_Material.Diffuse.Color;
      }
      set
      {
        if( m_HistoryStubHolder != null && m_HistoryStubHolder.IsStubValid )
          m_HistoryStubHolder.m_Stub.RecordField( "Diffuse" );

        m_Material.Diffuse.Color = value;
      }
    }

    /// <summary>
    /// Gets or sets the ambient.
    /// </summary>
    /// <value>The ambient.</value>
    public Color Ambient
    {
      get
      {
        return m_Material.Ambient.Color;
      }
      set
      {
        if( m_HistoryStubHolder != null && m_HistoryStubHolder.IsStubValid )
          m_HistoryStubHolder.m_Stub.RecordField( "Ambient" );

        m_Material.Ambient.Color = value;
      }
    }

    /// <summary>
    /// Gets or sets the specular.
    /// </summary>
    /// <value>The specular.</value>
    public Color Specular
    {
      get
      {
        return m_Material.Specular.Color;
      }
      set
      {
        if( m_HistoryStubHolder != null && m_HistoryStubHolder.IsStubValid )
          m_HistoryStubHolder.m_Stub.RecordField( "Specular" );

        m_Material.Specular.Color = value;
      }
    }

    /// <summary>
    /// Gets or sets the emissive.
    /// </summary>
    /// <value>The emissive.</value>
    public Color Emissive
    {
      get
      {
        return m_Material.Emissive.Color;
      }
      set
      {
        if( m_HistoryStubHolder != null && m_HistoryStubHolder.IsStubValid )
          m_HistoryStubHolder.m_Stub.RecordField( "Emissive" );

        m_Material.Emissive.Color = value;
      }
    }

    /// <summary>
    /// Gets or sets the shininess.
    /// </summary>
    /// <value>The shininess.</value>
    public float Shininess
    {
      get
      {
        return m_Material.Shininess;
      }
      set
      {
        if( m_HistoryStubHolder != null && m_HistoryStubHolder.IsStubValid )
          m_HistoryStubHolder.m_Stub.RecordField( "Shininess" );

        m_Material.Shininess = value;
      }
    }

    /// <summary>
    /// Gets or sets the kind of the gradient (if the fill type is Gradient)
    /// </summary>
    /// <value>The kind of the gradient.</value>
    public GradientStyle GradientStyle
    {
      get
      {
        return m_nGradientStyle;
      }
      set
      {
        m_nFastKey = 0; // Put a fake value in the fast key to make sure it gets recalculated.

        if( m_HistoryStubHolder != null && m_HistoryStubHolder.IsStubValid )
          m_HistoryStubHolder.m_Stub.RecordField( "GradientStyle" );

        m_nGradientStyle = value;
      }
    }

    /// <summary>
    /// Gets or sets the gradient variant (if the fill type is Gradient)
    /// </summary>
    /// <value>The gradient variant.</value>
    public GradientVariant GradientVariant
    {
      get
      {
        return m_nGradientVariant;
      }
      set
      {
        m_nFastKey = 0; // Put a fake value in the fast key to make sure it gets recalculated.

        if( m_HistoryStubHolder != null && m_HistoryStubHolder.IsStubValid )
          m_HistoryStubHolder.m_Stub.RecordField( "GradientVariant" );

        m_nGradientVariant = value;
      }
    }

    /// <summary>
    /// Gets or sets the name of the image file (if the fill type is Image).
    /// </summary>
    /// <value>The name of the image file.</value>
    public string ImageFileName
    {
      get
      {
        return m_sImageFileName;
      }
      set
      {
        if( m_HistoryStubHolder != null && m_HistoryStubHolder.IsStubValid )
          AddNestedHistory();
        m_nFastKey = 0; // Put a fake value in the fast key to make sure it gets recalculated.

        m_sImageFileName = value;
        m_Bitmap = null;
      }
    }

    /// <summary>
    /// Gets or sets the bitmap.
    /// </summary>
    /// <value>The bitmap.</value>
    public Bitmap Bitmap
    {
      get
      {
        return m_Bitmap;
      }
      set
      {
        if( m_HistoryStubHolder != null && m_HistoryStubHolder.IsStubValid )
          AddNestedHistory();
        m_nFastKey = 0; // Put a fake value in the fast key to make sure it gets recalculated.

        m_sImageFileName = null;
        m_Bitmap = value;
      }
    }

    /// <summary>
    /// Gets or sets the hatch style (if the fill type is Hatch).
    /// </summary>
    /// <value>The hatch style.</value>
    public System.Drawing.Drawing2D.HatchStyle HatchStyle
    {
      get
      {
        return m_nHatchStyle;
      }
      set
      {
        m_nFastKey = 0; // Put a fake value in the fast key to make sure it gets recalculated.

        if( m_HistoryStubHolder != null && m_HistoryStubHolder.IsStubValid )
          m_HistoryStubHolder.m_Stub.RecordField( "HatchStyle" );

        m_nHatchStyle = value;
      }
    }

    /// <summary>
    /// Gets or sets the color of the begin.
    /// </summary>
    /// <value>The color of the begin.</value>
    public Color BeginColor
    {
      get
      {
        return m_Color1;
      }
      set
      {
        m_nFastKey = 0; // Put a fake value in the fast key to make sure it gets recalculated.

        if( m_HistoryStubHolder != null && m_HistoryStubHolder.IsStubValid )
          m_HistoryStubHolder.m_Stub.RecordField( "BeginColor" );

        m_Color1 = value;
      }
    }

    /// <summary>
    /// Gets or sets the color of the end.
    /// </summary>
    /// <value>The color of the end.</value>
    public Color EndColor
    {
      get
      {
        return m_Color2;
      }
      set
      {
        m_nFastKey = 0; // Put a fake value in the fast key to make sure it gets recalculated.

        if( m_HistoryStubHolder != null && m_HistoryStubHolder.IsStubValid )
          m_HistoryStubHolder.m_Stub.RecordField( "EndColor" );

        m_Color2 = value;
      }
    }

    /// <summary>
    /// Gets or sets the mapping.
    /// </summary>
    /// <value>The mapping.</value>
    public FillEffectMapping Mapping
    {
      get
      {
        return m_Mapping;
      }
      set
      {
        m_nFastKey = 0; // Put a fake value in the fast key to make sure it gets recalculated.

        if( m_HistoryStubHolder != null && m_HistoryStubHolder.IsStubValid )
          m_HistoryStubHolder.m_Stub.RecordField( "Mapping" );

        m_Mapping = value;
      }
    }

    /// <summary>
    /// Gets or sets the advanced gradient.
    /// </summary>
    /// <value>The advanced gradient.</value>
    public AdvancedGradientFill AdvancedGradient
    {
      get
      {
        // If no advanced gradient was specified, use 
        // the default with black background.
        if( m_AdvancedGradient == null )
        {
          m_AdvancedGradient = new AdvancedGradientFill();
          m_AdvancedGradient.BackgroundColor = Color.Black;
        }

        return m_AdvancedGradient;
      }
      set
      {
        if( m_HistoryStubHolder != null && m_HistoryStubHolder.IsStubValid && m_AdvancedGradient != null )
          m_HistoryStubHolder.m_Stub.RecordField( "AdvancedGradient" );

        m_nFastKey = 0; // Put a fake value in the fast key to make sure it gets recalculated.

        m_AdvancedGradient = value;
      }
    }

    /// <summary>
    /// Gets or sets the image filters collection.
    /// </summary>
    /// <value>The image filters collection.</value>
    public ImageFiltersCollection ImageFiltersCollection
    {
      get
      {
        if( m_ImageFiltersCollection == null )
          m_ImageFiltersCollection = new ImageFiltersCollection();

        return m_ImageFiltersCollection;
      }
      set
      {
        if( m_HistoryStubHolder != null && m_HistoryStubHolder.IsStubValid && m_ImageFiltersCollection != null )
          m_HistoryStubHolder.m_Stub.RecordField( "ImageFiltersCollection" );

        m_ImageFiltersCollection = value;
      }
    }

    // METHODS

    /// <summary>
    /// Sets the solid color.
    /// </summary>
    /// <param name="color">The color.</param>
    public void SetSolidColor( Color color )
    {
      if( m_HistoryStubHolder != null && m_HistoryStubHolder.IsStubValid )
      {
        History history = m_HistoryStubHolder.m_Stub.m_History;
        IHistoryTarget target = m_HistoryStubHolder.m_Stub.m_Target;
        string[] arrayNames = m_HistoryStubHolder.m_NestedObjectPath;
        history.StartSingleTargetNestedBatch( target, arrayNames, "SetSolidColor" );

        history.RecordNestedFieldChange( target, arrayNames, "Type" );
        history.RecordNestedFieldChange( target, arrayNames, "Color" );

        history.EndBatch();
      }

      this.SetSolidColorNH( color );
    }

    /// <summary>
    /// Sets the gradient.
    /// </summary>
    /// <param name="gradientStyle">The gradient style.</param>
    /// <param name="gradientVariant">The gradient variant.</param>
    /// <param name="beginColor">The begin color.</param>
    /// <param name="endColor">The end color.</param>
    public void SetGradient( GradientStyle gradientStyle, GradientVariant gradientVariant, Color beginColor, Color endColor )
    {
      if( m_HistoryStubHolder != null && m_HistoryStubHolder.IsStubValid )
      {
        History history = m_HistoryStubHolder.m_Stub.m_History;
        IHistoryTarget target = m_HistoryStubHolder.m_Stub.m_Target;
        string[] arrayNames = m_HistoryStubHolder.m_NestedObjectPath;

        history.StartSingleTargetNestedBatch( target, arrayNames, "SetGradient" );

        history.RecordNestedFieldChange( target, arrayNames, "Type" );
        history.RecordNestedFieldChange( target, arrayNames, "Ambient" );
        history.RecordNestedFieldChange( target, arrayNames, "GradientStyle" );
        history.RecordNestedFieldChange( target, arrayNames, "GradientVariant" );
        history.RecordNestedFieldChange( target, arrayNames, "BeginColor" );
        history.RecordNestedFieldChange( target, arrayNames, "EndColor" );
        history.RecordNestedFieldChange( target, arrayNames, "Mapping" );

        history.EndBatch();
      }

      this.SetGradientNH( gradientStyle, gradientVariant, beginColor, endColor );
    }

    /// <summary>
    /// Sets the image.
    /// </summary>
    /// <param name="imageFileName">Name of the image file.</param>
    public void SetImage( string imageFileName )
    {
      if( m_HistoryStubHolder != null && m_HistoryStubHolder.IsStubValid )
      {
        History history = m_HistoryStubHolder.m_Stub.m_History;
        IHistoryTarget target = m_HistoryStubHolder.m_Stub.m_Target;
        string[] arrayNames = m_HistoryStubHolder.m_NestedObjectPath;

        history.StartSingleTargetNestedBatch( target, arrayNames, "SetImage" );

        history.RecordNestedFieldChange( target, arrayNames, "Type" );
        history.RecordNestedFieldChange( target, arrayNames, "ImageFileName" );
        history.RecordNestedFieldChange( target, arrayNames, "m_Bitmap" );
        history.RecordNestedFieldChange( target, arrayNames, "Mapping" );

        if( m_Bitmap != null )
          history.RecordNestedFieldChange( target, arrayNames, "Bitmap" );

        history.EndBatch();
      }

      this.SetImageNH( imageFileName );
    }

    /// <summary>
    /// Sets the bitmap.
    /// </summary>
    /// <param name="pBitmap">The p bitmap.</param>
    public void SetBitmap( Bitmap pBitmap )
    {
      if( m_HistoryStubHolder != null && m_HistoryStubHolder.IsStubValid )
      {
        History history = m_HistoryStubHolder.m_Stub.m_History;
        IHistoryTarget target = m_HistoryStubHolder.m_Stub.m_Target;
        string[] arrayNames = m_HistoryStubHolder.m_NestedObjectPath;

        history.StartSingleTargetNestedBatch( target, arrayNames, "SetBitmap" );

        history.RecordNestedFieldChange( target, arrayNames, "Type" );
        history.RecordNestedFieldChange( target, arrayNames, "ImageFileName" );
        history.RecordNestedFieldChange( target, arrayNames, "m_Bitmap" );
        history.RecordNestedFieldChange( target, arrayNames, "Mapping" );

        if( m_Bitmap != null )
          history.RecordNestedFieldChange( target, arrayNames, "Bitmap" );

        history.EndBatch();
      }

      m_nType = FillEffectType.Image;
      m_sImageFileName = null;
      m_Mapping = new FillEffectMapping();
      m_Bitmap = pBitmap;
      m_Material.SetAmbientDiffuse( 1f, 1f, 1f, 1f );

      m_nFastKey = 0;
    }

    /// <summary>
    /// Sets the pattern.
    /// </summary>
    /// <param name="hatchStyle">The hatch style.</param>
    /// <param name="beginColor">The begin color.</param>
    /// <param name="endColor">The end color.</param>
    public void SetPattern( HatchStyle hatchStyle, Color beginColor, Color endColor )
    {
      if( m_HistoryStubHolder != null && m_HistoryStubHolder.IsStubValid )
      {
        History history = m_HistoryStubHolder.m_Stub.m_History;
        IHistoryTarget target = m_HistoryStubHolder.m_Stub.m_Target;
        string[] arrayNames = m_HistoryStubHolder.m_NestedObjectPath;

        history.StartSingleTargetNestedBatch( target, arrayNames, "SetPattern" );
        history.RecordNestedFieldChange( target, arrayNames, "Type" );
        history.RecordNestedFieldChange( target, arrayNames, "Mapping" );
        history.RecordNestedFieldChange( target, arrayNames, "HatchStyle" );
        history.RecordNestedFieldChange( target, arrayNames, "BeginColor" );
        history.RecordNestedFieldChange( target, arrayNames, "EndColor" );
        history.RecordNestedFieldChange( target, arrayNames, "Ambient" );
        history.EndBatch();
      }

      this.SetPatternNH( hatchStyle, beginColor, endColor );
    }

    /// <summary>
    /// Sets the advanced gradient.
    /// </summary>
    /// <param name="advancedGradient">The advanced gradient.</param>
    public void SetAdvancedGradient( AdvancedGradientFill advancedGradient )
    {

      if( m_HistoryStubHolder != null && m_HistoryStubHolder.IsStubValid )
      {
        History history = m_HistoryStubHolder.m_Stub.m_History;
        IHistoryTarget target = m_HistoryStubHolder.m_Stub.m_Target;
        string[] arrayNames = m_HistoryStubHolder.m_NestedObjectPath;

        history.StartSingleTargetNestedBatch( target, arrayNames, "SetAdvancedGradient" );
        history.RecordNestedFieldChange( target, arrayNames, "Type" );
        history.RecordNestedFieldChange( target, arrayNames, "Mapping" );
        history.RecordNestedFieldChange( target, arrayNames, "Ambient" );

        if( m_AdvancedGradient != null )
          history.RecordNestedFieldChange( target, arrayNames, "AdvancedGradient" );

        history.EndBatch();
      }

      m_nType = FillEffectType.AdvancedGradient;
      m_AdvancedGradient = advancedGradient;
      m_Mapping = new FillEffectMapping();
      m_Material.SetAmbientDiffuse( 1f, 1f, 1f, 1f );

      m_nFastKey = 0;
    }

    /// <summary>
    /// Sets the predefined advanced gradient.
    /// </summary>
    /// <param name="scheme">The scheme.</param>
    /// <param name="variant">The variant.</param>
    public void SetPredefinedAdvancedGradient( AdvancedGradientScheme scheme, int variant )
    {
      AdvancedGradientFill advancedGradient = new AdvancedGradientFill();
      advancedGradient.SetPredefindedAdvancedGradient( scheme, variant );

      SetAdvancedGradient( advancedGradient );
    }

    /// <summary>
    /// Sets the transparency percent.
    /// </summary>
    /// <param name="percent">The percent.</param>
    public void SetTransparencyPercent( Single percent )
    {
      if( m_HistoryStubHolder != null && m_HistoryStubHolder.IsStubValid )
      {
        History history = m_HistoryStubHolder.m_Stub.m_History;
        IHistoryTarget target = m_HistoryStubHolder.m_Stub.m_Target;
        string[] arrayNames = m_HistoryStubHolder.m_NestedObjectPath;
        history.StartSingleTargetNestedBatch( target, arrayNames, "SetTransparencyPercent" );

        history.RecordNestedFieldChange( target, arrayNames, "Ambient" );
        history.RecordNestedFieldChange( target, arrayNames, "Diffuse" );
        history.RecordNestedFieldChange( target, arrayNames, "BeginColor" );
        history.RecordNestedFieldChange( target, arrayNames, "EndColor" );

        if( m_AdvancedGradient != null )
          history.RecordNestedFieldChange( target, arrayNames, "AdvancedGradient" );

        history.EndBatch();
      }

      if( percent < 0 )
        percent = 0;
      else if( percent > 100 )
        percent = 100;

      Single fAlpha = ( 100 - percent ) / 100.0f;
      int nAlpha = (int)( fAlpha * 255 );

      m_Material.Diffuse.A = fAlpha;
      m_Material.Ambient.A = fAlpha;

      m_Color1 = Color.FromArgb( nAlpha, m_Color1 );
      m_Color2 = Color.FromArgb( nAlpha, m_Color2 );

      if( m_AdvancedGradient != null )
        m_AdvancedGradient.BackgroundColor = Color.FromArgb( nAlpha, m_AdvancedGradient.BackgroundColor );

      m_nFastKey = 0;
    }

    /// <summary>
    /// Inits the FillEffect from fill effect.
    /// </summary>
    /// <param name="fillEffect">The fill effect.</param>
    public void InitFromFillEffect( FillEffect fillEffect )
    {
      if( fillEffect == null )
        return;

      if( m_HistoryStubHolder != null && m_HistoryStubHolder.IsStubValid )
      {
        m_HistoryStubHolder.m_Stub.RecordState();
        m_HistoryStubHolder.m_Stub.NotifyTargetBeforeChange();
      }

      m_nFastKey = 0;

      m_Material = fillEffect.m_Material;

      m_Mapping = (FillEffectMapping)fillEffect.m_Mapping.Clone();
      m_nHatchStyle = fillEffect.m_nHatchStyle;
      m_nGradientStyle = fillEffect.m_nGradientStyle;
      m_nGradientVariant = fillEffect.m_nGradientVariant;
      m_sImageFileName = fillEffect.m_sImageFileName;
      m_Color1 = fillEffect.m_Color1;
      m_Color2 = fillEffect.m_Color2;

      // Advanced gradient
      if( fillEffect.m_AdvancedGradient != null )
        m_AdvancedGradient = (AdvancedGradientFill)fillEffect.m_AdvancedGradient.Clone();
      else
        m_AdvancedGradient = null;

      // Copy the Bitmap
      if( m_Bitmap != null )
      {
        m_Bitmap.Dispose();
        m_Bitmap = null;
      }

      if( fillEffect.m_Bitmap != null )
        m_Bitmap = (Bitmap)fillEffect.m_Bitmap.Clone();

      // Image filter
      if( fillEffect.m_ImageFiltersCollection != null )
        m_ImageFiltersCollection = (ImageFiltersCollection)((ArrayList)fillEffect.m_ImageFiltersCollection).Clone();
      else
        m_ImageFiltersCollection = null;

      m_nType = fillEffect.m_nType;

      // Notify the end of the change
      if( m_HistoryStubHolder != null && m_HistoryStubHolder.IsStubValid )
        m_HistoryStubHolder.m_Stub.NotifyTargetAfterChange();
    }

    /// <summary>
    /// Synchronizes the mapping with type.
    /// </summary>
    public void SynchronizeMappingWithType()
    {
      if( m_HistoryStubHolder != null && m_HistoryStubHolder.IsStubValid )
        m_HistoryStubHolder.m_Stub.RecordField( "Mapping" );

      m_Mapping.MapLayout = ( m_nType == FillEffectType.Pattern )
                            ? MapLayout.Tile
                            : MapLayout.None;
    }

    /// <summary>
    /// Creates the preview bitmap.
    /// </summary>
    /// <param name="size">The size.</param>
    /// <returns></returns>
    public Bitmap CreatePreviewBitmap( Size size )
    {
      if( size.Width <= 0 || size.Height <= 0 )
        throw new ArgumentException( "Invalid argument" );

      Bitmap bitmap = new Bitmap( size.Width, size.Height, PixelFormat.Format24bppRgb );

      using( Graphics g = Graphics.FromImage( bitmap ) )
      {
        HatchBrush brush = new HatchBrush( HatchStyle.LargeCheckerBoard, Color.Gray, Color.White );
        g.FillRectangle( brush, 0, 0, size.Width, size.Height );
        brush.Dispose();

        int nMaxThumbnailSize = Math.Min( 32, Math.Max( size.Width, size.Height ) );
        FillType fillType = GetFillType();
        Bitmap thumbnail = fillType.GetBitmap( new Size( nMaxThumbnailSize, nMaxThumbnailSize ), PixelFormat.Format32bppArgb );
        fillType.Dispose();

        int nDrawWidth = size.Width;
        int nDrawHeight = size.Height;

        if( size.Width > ( nMaxThumbnailSize + nMaxThumbnailSize ) )
          nDrawWidth += ( size.Width / nMaxThumbnailSize );

        if( size.Height > ( nMaxThumbnailSize + nMaxThumbnailSize ) )
          nDrawHeight += ( size.Height / nMaxThumbnailSize );

        g.DrawImage( thumbnail, 0, 0, nDrawWidth, nDrawHeight );

        thumbnail.Dispose();
      }

      return bitmap;
    }

    /// <summary>
    /// Shows FillEffect Editor UI.
    /// </summary>
    /// <returns>True if the user choose OK; otherwise False.</returns>
    public bool ShowEditor()
    {
      return ShowEditor( FormStartPosition.WindowsDefaultLocation, new Point( 0, 0 ) );
    }

    /// <summary>
    /// Shows the editor.
    /// </summary>
    /// <param name="startPosition">The start position.</param>
    /// <param name="location">The location.</param>
    /// <returns></returns>
    public bool ShowEditor( FormStartPosition startPosition, Point location )
    {
      FillEffect clonedFillEffect = (FillEffect)this.Clone();

      FillEffectDialog fillEffectEditor = new FillEffectDialog( ref clonedFillEffect );
      fillEffectEditor.StartPosition = startPosition;
      fillEffectEditor.Location = location;
      fillEffectEditor.ShowDialog();

      if( fillEffectEditor.DialogResult == DialogResult.OK )
        InitFromFillEffect( fillEffectEditor.GetFillEffect() );

      return ( fillEffectEditor.DialogResult == DialogResult.OK );
    }

    #region Internal Use

    /// <summary>
    /// Used by the history system. Should never be called by the user.
    /// </summary>
    /// <param name="pathFromHistoryTarget">The path from history target.</param>
    [EditorBrowsable( EditorBrowsableState.Never )]
    public void InitHistoryStub( string[] pathFromHistoryTarget )
    {
      m_HistoryStubHolder = new NestedObjectHistoryStubHolder();
      m_HistoryStubHolder.m_NestedObjectPath = (string[])pathFromHistoryTarget.Clone();
    }

    #endregion

    /// <summary>
    /// Used by the ImageFileName and Bitmap setters
    /// </summary>
    void AddNestedHistory()
    {
      History history = m_HistoryStubHolder.m_Stub.m_History;
      IHistoryTarget target = m_HistoryStubHolder.m_Stub.m_Target;
      string[] arrayNames = m_HistoryStubHolder.m_NestedObjectPath;

      history.StartSingleTargetNestedBatch( target, arrayNames, "set_ImageFileName_Bitmap" );

      history.RecordNestedFieldChange( target, arrayNames, "m_Bitmap" );

      if( m_Bitmap != null )
        history.RecordNestedFieldChange( target, arrayNames, "Bitmap" );

      history.EndBatch();
    }
  }
}
