/*
 * Base for drag tools that turn a mouse position into chart values. Init gets the chart and device
 * from the event, then builds unit direction vectors for a horizontal and a vertical axis chosen
 * by id. It then defines a model plane through the horizontal axis begin point, with the cross
 * product of the two directions as its normal. MapViewPointToModelPlane intersects the mouse ray
 * with that plane. MapPointToAxisValues projects the resulting point onto the axis directions to
 * get axis values. MapPointToAxisRuler turns those values back into a point. The working fields
 * are NonSerialized and are set only by Init, so Init must return true before any mapping call.
 */
#region using directives

using System;
using System.Runtime.InteropServices;
using System.ComponentModel;
using Xceed.Chart.GraphicsCore;
using System.Windows.Forms;
using Xceed.Chart.Utilities;

#endregion

namespace Xceed.Chart.Core
{
  [ClassInterface( ClassInterfaceType.AutoDual )]
  [Serializable]
  public class ChartMouseTool : DragOperation
  {
    [NonSerialized]
    protected Vector m_StartPoint;
    [NonSerialized]
    protected Vector m_CurrentPoint;
    
    [NonSerialized]
    protected Plane3D m_ModelPlane;
    [NonSerialized]
    protected Vector m_vecVertAxis;
    [NonSerialized]
    protected Vector m_vecHorzAxis;
    [NonSerialized]
    protected Axis m_HorzAxis;
    [NonSerialized]
    protected Axis m_VertAxis;
    [NonSerialized]
    protected Chart m_Chart;
    [NonSerialized]
    protected GraphicsDeviceBase m_Device;
    /// <summary>
    /// The axis ids and the clamp flag are the only serialized fields of this class. Their defaults
    /// are 2 for the horizontal axis and 0 for the vertical axis.
    /// </summary>
    private int m_nHorzAxisID;
    private int m_nVertAxisID;
    protected bool m_bClampValuesToRuler;
    
    public ChartMouseTool()
    {
      m_bClampValuesToRuler = true;
      m_nHorzAxisID = 2;
      m_nVertAxisID = 0;
    }

    #region Properties
    
    [Category("Axis Configuration")]
    [Description( "When set to true the tool will clamp the unprojected values to the axis rulers." )]
    [DefaultValue( true )]
    public bool ClampValuesToRuler
    {
      get
      {
        return m_bClampValuesToRuler;
      }
      set
      {
        m_bClampValuesToRuler = value;
      }
    }

    [Category("Axis Configuration")]
    [Description("When set to true the tool will clamp the unprojected values to the axis rulers.")]
    public int HorizontalAxisId
    {
      get
      {
        return m_nHorzAxisID;
      }
      set
      {
        m_nHorzAxisID = value;
      }
    }

    [Category("Axis Configuration")]
    [Description("When set to true the tool will clamp the unprojected values to the axis rulers.")]
    public int VerticalAxisId
    {
      get
      {
        return m_nVertAxisID;
      }
      set
      {
        m_nVertAxisID = value;
      }
    }
    #endregion
    
    #region Public Methods

    /// <summary>
    /// With clamping off, the point is returned unchanged. With clamping on, the point's axis
    /// values are clamped and converted back to ruler coordinates, and its offset along the plane
    /// normal is added back. For example, with axis directions (1,0,0) and (0,1,0) and a horizontal
    /// ruler ending at coordinate 10, the point (12,3,5) maps to (10,3,5).
    /// </summary>
    protected void MapPointToAxisRuler( ref Vector vecPoint, ref Vector vecRulerPoint )
    {
      if( !m_bClampValuesToRuler )
      {
        vecRulerPoint = vecPoint;
        return;
      }
      
      double dValueX = 0;
      double dValueY = 0;

      MapPointToAxisValues( ref vecPoint, ref dValueX, ref dValueY );

      float fX = m_HorzAxis.RulerInstance.ValueToCoordinate( dValueX );
      float fY = m_VertAxis.RulerInstance.ValueToCoordinate( dValueY );
      Vector vecTmp1 = new Vector();
      Vector vecTmp2 = new Vector();

      m_HorzAxis.GetBeginVector();
      vecTmp1.Multiply( ref m_vecHorzAxis, fX );

      m_VertAxis.GetBeginVector();
      vecTmp2.Multiply( ref m_vecVertAxis, fY );

      Vector vNormal = m_vecHorzAxis.CrossProduct( ref m_vecVertAxis );
      float fD = vNormal.DotProduct( ref vecPoint );
      vNormal.Multiply( ref vNormal, fD );
        
      // This overwrites the output with the sum of the two axis components, and the next line adds
      // the normal component.
      vecRulerPoint.Add( ref vecTmp1, ref vecTmp2 );
      vecRulerPoint.Add( ref vecRulerPoint, ref vNormal );
    }
   
    /// <summary>
    /// Both axis directions are unit length after InitAxisVectors, so each dot product gives the
    /// point's coordinate along that axis, measured from the world origin. The ruler then converts
    /// that coordinate to a value.
    /// </summary>
    protected void MapPointToAxisValues( ref Vector vecPoint, ref double dValueX, ref double dValueY )
    {
      float fX = m_vecHorzAxis.DotProduct( ref vecPoint );
      dValueX = m_HorzAxis.RulerInstance.CoordinateToValue( fX );
      float fY = m_vecVertAxis.DotProduct( ref vecPoint );
      dValueY = m_VertAxis.RulerInstance.CoordinateToValue( fY );
      if( m_bClampValuesToRuler )
      {
        m_HorzAxis.RulerInstance.ClampToRulerMinMax( ref dValueX );
        m_VertAxis.RulerInstance.ClampToRulerMinMax( ref dValueY );
      }
    }
    
    /// <summary>
    /// The event args must be MouseEventArgs, or the cast throws. Unprojecting the mouse position
    /// at window depths 0.1 and 0.9 gives two points on the view ray, and the ray from the first
    /// toward the second is intersected with the model plane. It returns false if either
    /// unprojection or the intersection fails.
    /// </summary>
    protected bool MapViewPointToModelPlane( ref EventDescription eventDescription, ref Vector vecModelPoint )
    {
      MouseEventArgs mea = (MouseEventArgs) eventDescription.m_EventArgs;
      Vector p1 = new Vector( (float) mea.X, (float) mea.Y, 0.1f );
      Vector p2 = new Vector( (float) mea.X, (float) mea.Y, 0.9f );
      Vector vecP1 = new Vector();
      Vector vecP2 = new Vector();
        
      if( ! m_Device.UnProject( m_Chart.View, ref p1, ref vecP1 ) )
      {
        return false;
      }
      if( ! m_Device.UnProject( m_Chart.View, ref p2, ref vecP2 ) )
      {
        return false;
      }
      Line3D findLine = new Line3D();
      findLine.Origin = vecP1;
      findLine.Direction.Subtract( ref vecP2, ref vecP1 );
      return m_ModelPlane.Intersect( ref findLine, ref vecModelPoint );
    }
    
    /// <summary>
    /// Must run before any mapping method, because it sets the chart, the device, the axes, their
    /// direction vectors and the plane. It stops at the first failing step and returns false.
    /// </summary>
    protected bool Init( ref EventDescription eventDescription )
    {
      m_Chart = (Chart) eventDescription.m_Device.m_pFormControlCallback.GetChart();
      m_Device = eventDescription.m_Device;
      
      if( ( m_Chart == null ) || ( m_Device == null ) )
      {
        return false;
      }

      if( ! InitAxisVectors() )
      {
        return false;
      }
      
      if( ! InitMapPlane() )
      {
        return false;
      }
      
      return true;
    }
    #endregion Public Methods
    
    #region Private Methods
    
    protected bool InitAxisVectors()
    {
      m_HorzAxis = m_Chart.Axis( m_nHorzAxisID );
      m_vecHorzAxis = m_HorzAxis.GetDirectionVector();
      // The length is checked before Normalize, so a zero-length axis direction makes Init fail
      // instead of being normalized.
      if( m_vecHorzAxis.GetLength() == 0 )
      {
        return false;
      }
      m_VertAxis = m_Chart.Axis( m_nVertAxisID );
      m_vecVertAxis = m_VertAxis.GetDirectionVector();
      if( m_vecVertAxis.GetLength() == 0 )
      {
        return false;
      }
      m_vecVertAxis.Normalize();
      m_vecHorzAxis.Normalize();
      return true;
    }
    
    protected bool InitMapPlane()
    {
      Vector vecNormal = new Vector(); 
      vecNormal = m_vecHorzAxis.CrossProduct( ref m_vecVertAxis );
      // Parallel axis directions give a zero normal, so no plane can be defined and Init fails.
      if( vecNormal.GetLength() == 0 )
      {
        return false;
      }

      Vector vDepthBegin = m_Chart.Axis( m_nHorzAxisID ).GetBeginVector( ); 
        
      m_ModelPlane.Define( ref vecNormal, ref vDepthBegin );
      return true;
    }
    
    #endregion Private Methods
  }
}
