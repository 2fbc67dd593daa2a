/*
 * Models a constant line shown at a value on an axis. The line can be limited to a begin/end range
 * mapped onto the axis that BeginEndAxis names, and it carries its own line and fill settings. Its
 * public properties are thin wrappers over internal fields, and rebinding, cloning and
 * non-serialized setup all go through ReflectorReplicator. AxisConstLineCollection holds these
 * lines behind a typed indexer and is edited at design time through a modal
 * AxisConstLineCollectionForm. PropertyFilterConverter narrows a property grid to the browsable
 * properties that carry one of the requested attributes.
 */
using System;
using System.ComponentModel;
using System.Drawing.Design;
using System.Drawing.Drawing2D;
using System.Drawing.Imaging;
using System.Runtime.InteropServices;
using System.Windows.Forms;
using Xceed.Chart.Graphics2D;
using Xceed.Chart.GraphicsCore;
using Xceed.Chart.GraphicsGL;
using Xceed.Chart.Utilities;
using Xceed.Chart.Standard;

namespace Xceed.Chart.Core
{
  [ClassInterface( ClassInterfaceType.AutoDual )]
  [Serializable()]
  public class AxisConstLine : ICloneable, IRebindable
  {
    /// <summary>
    /// Defaults: Line style at value 0, and a 0 to 0 range mapped to axis id 2 and turned off, with
    /// fresh line and fill objects. CreateNonSerializedObjects runs last, after every serialized
    /// field has a value.
    /// </summary>
    public AxisConstLine()
    {
      LineStyle = ConstLineStyle.Line;
      LineValue = 0;
      RangeBegin = 0;
      RangeEnd = 0;
      RangeAxisId = 2;
      RangeEnabled = false;
      LineFormat = new LineProperties();
      FillFormat = new FillEffect();

      CreateNonSerializedObjects();
    }

    [EditorBrowsable( EditorBrowsableState.Never )]
    public void UpdateBackpointers( IRebindableParent parent )
    {
      ReflectorReplicator replicator = new ReflectorReplicator();
      replicator.UpdateBackpointers( this, parent );
    }

    [EditorBrowsable( EditorBrowsableState.Never )]
    public void ClearBackpointers()
    {
      ReflectorReplicator replicator = new ReflectorReplicator();
      replicator.ClearBackpointers( this );
    }

    [EditorBrowsable( EditorBrowsableState.Never )]
    public void CreateNonSerializedObjects()
    {
      ReflectorReplicator replicator = new ReflectorReplicator();
      replicator.CreateNonSerializedObjects( this );
    }

    [EditorBrowsable( EditorBrowsableState.Never )]
    public virtual IRebindableParent GetParent()
    {
      return ParentRef;
    }

    [EditorBrowsable( EditorBrowsableState.Never )]
    public virtual void SetParent( IRebindableParent parent )
    {
      ParentRef = parent;
    }

    /// <summary>
    /// The replicator builds the copy, which is then bound to this line's own parent, so the clone
    /// has the same owner as the original.
    /// </summary>
    public object Clone()
    {
      ReflectorReplicator replicator = new ReflectorReplicator();
      AxisConstLine aCL = ( AxisConstLine )replicator.Replicate( this );
      aCL.UpdateBackpointers( ParentRef );
      return aCL;
    }

    [DefaultValue( 0 )]
    [Category( "General" )]
    [System.ComponentModel.Description( "The line is displayed at this value on the corresponding axis" )]
    public double Value
    {
      get { return LineValue; }
      set { LineValue = value; }
    }

    [DefaultValue( Xceed.Chart.Core.ConstLineStyle.Line )]
    [Category( "Appearance" )]
    [System.ComponentModel.Description( "The line is displayed at this value on the corresponding axis" )]
    public ConstLineStyle Style
    {
      get { return LineStyle; }
      set { LineStyle = value; }
    }

    [DefaultValue( 0 )]
    [Category( "General" )]
    [System.ComponentModel.Description( "Begin value for the const line" )]
    public double BeginValue
    {
      get { return RangeBegin; }
      set { RangeBegin = value; }
    }

    [DefaultValue( 0 )]
    [Category( "General" )]
    [System.ComponentModel.Description( "End value for the const line" )]
    public double EndValue
    {
      get { return RangeEnd; }
      set { RangeEnd = value; }
    }

    [Category( "General" )]
    [System.ComponentModel.Description( "Specifies the axis on which the Begin and End values are mapped" )]
    public int BeginEndAxis
    {
      get { return RangeAxisId; }
      set { RangeAxisId = value; }
    }

    [DefaultValue( false )]
    [Category( "General" )]
    [System.ComponentModel.Description( "Specifies whether to use the specified starting and ending values of the const line" )]
    public bool EnableBeginEnd
    {
      get { return RangeEnabled; }
      set { RangeEnabled = value; }
    }

    [Category( "Appearance" )]
    [System.ComponentModel.Description( "Gives you access to the line properties applied on the constant line" )]
    public LineProperties LineProperties
    {
      get { return LineFormat; }
      set { LineFormat = value; }
    }

    [Category( "Appearance" )]
    [System.ComponentModel.Description( "Gives you access to the FillEffect applied on the constant line" )]
    public FillEffect FillEffect
    {
      get { return FillFormat; }
      set { FillFormat = value; }
    }

    #region Member variables

    internal ConstLineStyle LineStyle;
    internal double LineValue;
    internal double RangeBegin;
    internal double RangeEnd;
    internal int RangeAxisId;
    internal bool RangeEnabled;
    internal LineProperties LineFormat;
    internal FillEffect FillFormat;
    /// <summary>
    /// Parent link kept out of serialization; SetParent writes it and GetParent reads it.
    /// </summary>
    [NonSerialized()]
    internal IRebindableParent ParentRef;

    #endregion Member variables
  }
}

namespace Xceed.Chart.Core
{
  [ClassInterface( ClassInterfaceType.AutoDual )]
  [
  Editor( typeof( AxisConstLineEditorUi.AxisConstLineCollectionEditor ), typeof( System.Drawing.Design.UITypeEditor ) )
  ]
  [Serializable()]
  public class AxisConstLineCollection : RebindableArrayList
  {
    /// <summary>
    /// The new line gets this collection as its parent before it joins the list, and is then
    /// returned for the caller to set up. The inner Add call resolves to the inherited one-argument
    /// Add, not to this method.
    /// </summary>
    public AxisConstLine Add()
    {
      AxisConstLine constLine = new AxisConstLine();
      constLine.UpdateBackpointers( this );
      this.Add( constLine );
      return constLine;
    }

    /// <summary>
    /// Hides the base indexer so reads come back as AxisConstLine; reading a slot that holds any
    /// other type throws InvalidCastException from the cast.
    /// </summary>
    public new AxisConstLine this[ int index ]
    {
      get { return (AxisConstLine)base[ index ]; }
      set { base[ index ] = value; }
    }
  }
}

namespace AxisConstLineEditorUi
{
  using System;
  using System.ComponentModel;
  using System.Windows.Forms;
  using AxisConstLineEditorForms;

  [EditorBrowsable( EditorBrowsableState.Never )]
  internal class AxisConstLineCollectionEditor : System.Drawing.Design.UITypeEditor
  {
    public AxisConstLineCollectionEditor()
    {
    }

    public override System.Drawing.Design.UITypeEditorEditStyle GetEditStyle( System.ComponentModel.ITypeDescriptorContext context )
    {
      return System.Drawing.Design.UITypeEditorEditStyle.Modal;
    }

    /// <summary>
    /// Same modal flow as the axis collection editor: Cancel returns the value as passed in,
    /// otherwise m_CollectionOut is returned.
    /// </summary>
    public override object EditValue( System.ComponentModel.ITypeDescriptorContext context, IServiceProvider isp, object value )
    {
      AxisConstLineCollectionForm cef = new AxisConstLineCollectionForm( true );

      cef.m_CollectionIn = ( Xceed.Chart.Core.AxisConstLineCollection )value;

      if( cef.ShowDialog() == DialogResult.Cancel )
        return value;

      return cef.m_CollectionOut;
    }
  }
}

namespace AxisConstLineEditorForms
{
  using System;
  using System.ComponentModel;
  using System.Windows.Forms;
  using Xceed.Chart.Core;
  using Xceed.Chart.Standard;

  [EditorBrowsable( EditorBrowsableState.Never )]
  internal partial class AxisConstLineCollectionForm : CollectionForm
  {
    /// <summary>
    /// Hands a new default line back to the base form; unlike the axis form, it does not add the
    /// object to the collection itself.
    /// </summary>
    protected override object OnAddButtonClicked()
    {
      return new AxisConstLine();
    }

    protected override object CreateCollection()
    {
      return new AxisConstLineCollection();
    }

    /// <summary>
    /// The name is the resource string followed by the index, e.g. index 3 appends "3".
    /// </summary>
    protected override string GetObjectName( object series, int index )
    {
      return CoreSR.ConstLine() + index.ToString();
    }

    protected override int GetImageIndex( object series, int index )
    {
      // Every const line uses the same image, 15.
      return 15;
    }
  }
}


namespace PropertyConverters
{
  using System;
  using System.ComponentModel;

  [EditorBrowsable( EditorBrowsableState.Never )]
  internal class PropertyFilterConverter : TypeConverter
  {
    // Indicates whether this converter can provide
    // a list of properties.
    public override bool GetPropertiesSupported( ITypeDescriptorContext context )
    {
      return true;
    }

    /// <summary>
    /// Takes the instance's browsable properties and keeps each one that carries at least one of
    /// the requested attributes, as matched by AttributeCollection.Contains. An empty attributes
    /// array keeps nothing and yields an empty collection. A property whose check throws is
    /// reported in a message box and left out, and the loop moves on.
    /// </summary>
    public override PropertyDescriptorCollection
      GetProperties( ITypeDescriptorContext context, object value, System.Attribute[] attributes )
    {
      // Without a value there is no instance to inspect, so null is returned and the grid shows
      // nothing.
      if( value == null )
        return null;

      object instance = value;

      // Only properties marked Browsable(true) are looked at before the caller's attributes are
      // applied.
      PropertyDescriptorCollection oProps = TypeDescriptor.GetProperties( instance, new Attribute[]{ new BrowsableAttribute( true ) } );
      PropertyDescriptorCollection amendedProps = new PropertyDescriptorCollection( null );

      for( int index = 0; index < oProps.Count; index ++ )
      {
        try
        {
          PropertyDescriptor prop = oProps[ index ];
          bool shouldAppend = false;
          foreach( Attribute attr in attributes )
          {
            if( prop.Attributes.Contains( attr ) )
            {
              shouldAppend = true;
              break;
            }
          }

          if( shouldAppend )
            amendedProps.Add( prop );

        }
        catch( Exception e )
        {
          System.Windows.Forms.MessageBox.Show( e.Message );
        }
      }
      return amendedProps;
    }
  }
}
