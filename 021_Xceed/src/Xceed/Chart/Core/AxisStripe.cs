/*
 * Represents a band of an axis between From and To, drawn with a fill (solid royal blue by
 * default) on a chosen set of chart walls and carrying its own interactivity settings. The stripe
 * keeps non-serialized backpointers to its parent, owning axis and owning collection;
 * UpdateBackpointers resolves them through the parent and ClearBackpointers drops them. The
 * description methods and SetShowAtWall read owningAxis and owningCollection, so the stripe has to
 * be bound before they are called. Clone replicates the whole stripe and binds the copy to the
 * same parent.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Runtime.InteropServices;
using System.Xml.Serialization;
using System.Text;

using Xceed.Chart.GraphicsCore;
using Xceed.Chart.Standard;
using Xceed.Chart.Utilities;

using AxisStripeEditors;

namespace Xceed.Chart.Core
{
  /// <summary>
  /// Allows you to highlight a specific area of an axis.
  /// </summary>
	[ClassInterface(ClassInterfaceType.AutoDual)]
	[Serializable()]
  public class AxisStripe : IInteractivityCallback, ICloneable, IRebindable, IUserControlSupport, IRebindableParent
  {
    protected double                      m_dFrom;
    protected double                      m_dTo;
    /// <summary>
    /// ChartWallType values the stripe is shown on; SetShowAtWall keeps it free of duplicates and
    /// limited to walls the axis has.
    /// </summary>
    protected TypedArrayList              m_arrWalls;
    internal Interactivity                stripeInteractivity;
    internal FillEffect                   m_FillEffect;

    /// <summary>
    /// The three backpointers are not serialized, so after deserializing they stay unset until
    /// UpdateBackpointers runs.
    /// </summary>
    [NonSerialized]
    internal Axis                         owningAxis;
    [NonSerialized]
    internal AxisStripeCollection         owningCollection;
    [NonSerialized]
    protected IRebindableParent           m_Parent;

    /// <summary>
    /// Initializes a new AxisStripe instance.
    /// </summary>
    public AxisStripe()
		{
      m_arrWalls = new TypedArrayList(typeof(ChartWallType));
      stripeInteractivity = new Interactivity();
      m_FillEffect = new FillEffect();
      m_FillEffect.SetSolidColor( Color.RoyalBlue );
      m_FillEffect.Specular = Color.Black;

      // The non-serialized members are created after the serialized defaults above are in place.
      CreateNonSerializedObjects();
		}

    [EditorBrowsable(EditorBrowsableState.Never)]
    public void UpdateBackpointers(IRebindableParent parent)
    {
      m_Parent = parent;

      // Both owners are obtained through the parent's ConvertTo, so a stripe under a collection
      // under an axis can reach both.
      owningAxis = (Axis)m_Parent.ConvertTo( typeof(Axis) );
      owningCollection   = (AxisStripeCollection)m_Parent.ConvertTo( typeof(AxisStripeCollection) );

      ReflectorReplicator r = new ReflectorReplicator();
      r.UpdateBackpointers( this, this );
    }

    [EditorBrowsable(EditorBrowsableState.Never)]
    public void ClearBackpointers()
    {
      // The parent goes first; with it null, CanConvertTo and ConvertTo answer only for the
      // stripe's own type.
      m_Parent      = null;

      owningAxis        = null;
      owningCollection = null;

      ReflectorReplicator r = new ReflectorReplicator();
      r.ClearBackpointers( this );
    }

    [EditorBrowsable(EditorBrowsableState.Never)]
    public void CreateNonSerializedObjects()
    {
      ReflectorReplicator r = new ReflectorReplicator();
      r.CreateNonSerializedObjects( this );
    }

    [EditorBrowsable(EditorBrowsableState.Never)]
    public virtual IRebindableParent GetParent()
    {
      return m_Parent;
    }

    [EditorBrowsable(EditorBrowsableState.Never)]
    public virtual void SetParent(IRebindableParent parent)
    {
      m_Parent = parent;
    }
    
    [EditorBrowsable(EditorBrowsableState.Never)]
    public virtual bool CanConvertTo(Type parentType)
    {
      // A stripe answers for its own type first; otherwise the question is passed to the parent,
      // and without a parent the answer is false.
      if (parentType.IsInstanceOfType(this)) return true;

      if (m_Parent != null && m_Parent.CanConvertTo(parentType))
        return true;

      return false;
    }
    
    [EditorBrowsable(EditorBrowsableState.Never)]
    public virtual object ConvertTo(Type parentType)
    {
      // Returns the stripe itself when it fits the type, else defers to the parent, and yields
      // null only when there is no parent.
      if (parentType.IsInstanceOfType(this)) return this;

      if (m_Parent != null)
        return m_Parent.ConvertTo(parentType);

      return null;
    }

    /// <summary>
    /// Retrieves a detailed description of the object requested by ID
    /// </summary>
    /// <param name="nID">The id of the object.</param>
    /// <returns>A detailed object description.</returns>
    [EditorBrowsable(EditorBrowsableState.Never)]
    public string GetEventDescription(int nID)
    {
      StringBuilder s = new StringBuilder();
      s.Append("Object:\tAxisStripe");
      s.AppendFormat("\r\nSeries index:\t{0}", owningAxis.OwnerChart.m_Series.IndexOf(owningAxis.OwnerChart) );
      s.Append("\r\nAxis index:\t");
      s.Append(owningAxis.OwnerAxes.LastIndexOf(owningAxis));
      s.Append("\r\nAxis Stripe index:\t");
      s.Append(owningCollection.LastIndexOf(this));

      return s.ToString();
    }

    [EditorBrowsable(EditorBrowsableState.Never)]
    public ChartElement GetChartElement()
    {
      return ChartElement.AxisStripe;
    }

    [EditorBrowsable(EditorBrowsableState.Never)]
    public void GetObjectDescription(int nID, ref ObjectDescription objectDescription)
    {
      // Fills the caller's description in place; owningAxis and owningCollection must be bound or
      // the index lookups throw.
      objectDescription.m_Object        = this;
      objectDescription.m_nChartElement = ChartElement.AxisStripe;

      // The three indices are chart, axis, stripe.
      objectDescription.m_arrIndices    = new int[3];
      objectDescription.m_arrIndices[0] = owningAxis.OwnerChart.Charts.IndexOf(owningAxis.OwnerChart);
      objectDescription.m_arrIndices[1] = owningAxis.OwnerAxes.LastIndexOf(owningAxis);
      objectDescription.m_arrIndices[2] = owningCollection.LastIndexOf(this);
    }

    public object Clone()
    {
      ReflectorReplicator r = new ReflectorReplicator();
      // The copy gets the original's parent, so it resolves the same axis and collection, yet it
      // is not added to that collection here.
      AxisStripe ret = (AxisStripe)r.Replicate(this);

      ret.UpdateBackpointers( m_Parent );

      // return the addressed clone
      return ret;
    }

    public UserControlBase GetUserControl()
    {
      // A new editor control is created on every call.
      return new AxisStripeEditor();
    }

    /// <summary>
    /// Fill effect of the stripe
    /// </summary>
    [Category("Appearance")]
    [Description("Fill effect of the stripe")]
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

    /// <summary>
    /// Specifies the beginning value of the axis stripe
    /// </summary> 
    [Category("General")]
    [Description("Specifies the beginning value of the axis stripe")]
    [DefaultValue(0.0)]
    public double From
    {
      get
      {
        return m_dFrom;
      }

      set
      {
        m_dFrom = value;
      }
    }

    /// <summary>
    /// Specifies the ending value of the axis stripe
    /// </summary> 
    [Category("General")]
    [Description("Specifies the ending value of the axis stripe")]  
    [DefaultValue(0.0)]
    public double To
    {
      get
      {
        return m_dTo;
      }

      set
      {
        m_dTo = value;
      }
    }

    /// <summary>
    /// Gives you access to the Interactivity object associated with the stripe
    /// </summary>
    [Category("General")]
    [Description("Gives you access to the Interactivity object associated with the stripe")]
    public Interactivity Interactivity
    {
      get
      {
        return stripeInteractivity;
      }

      set
      {
        stripeInteractivity = value;
      }
    }

    public bool GetShowAtWall(ChartWallType wall)
    {
      // Linear scan of the stripe's own walls; an empty list gives false.
      for(int i = 0; i < m_arrWalls.Count; i++)
      {
        if((ChartWallType)m_arrWalls[i] == wall)
          return true;
      }

      return false;    
    }

    public void SetShowAtWall(ChartWallType wall, bool bDisplay)
    {
      // owningAxis must be bound, otherwise this scan throws before any wall check.
      bool bAxisHasWall = false;

      for(int i = 0; i < owningAxis.m_arrWalls.Count; i++)
      {
        if( (ChartWallType)owningAxis.m_arrWalls[i] == wall)
        {
          bAxisHasWall = true;
          break;
        }      
      }
      
      // If it doesn't have it, throw an exception.
      if (!bAxisHasWall)
      {
        ArgumentException e = new ArgumentException("The axis must already have this wall selected before calling SetShowAtWall", "wall");
        throw e;
      }

      // Adding a wall already present returns without change, so the list never holds duplicates.
      if(bDisplay)
      {
        for(int i = 0; i < m_arrWalls.Count; i++)
        {
          if((ChartWallType)m_arrWalls[i] == wall)
            return;
        }
        m_arrWalls.Add(wall);
      }
      else
      {
        // Removing a wall that is absent does nothing; only the first match is removed, which is
        // the only one since duplicates are never added.
        for(int i = 0; i < m_arrWalls.Count; i++)
        {
          if((ChartWallType)m_arrWalls[i] == wall)
          {
            m_arrWalls.RemoveAt(i);
            break;
          }
        }
      }
    }
  }
}
