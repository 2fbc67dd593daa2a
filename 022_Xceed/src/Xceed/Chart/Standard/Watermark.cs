using System;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Design;
using System.Runtime.InteropServices;
using System.Text;
using Xceed.Chart.Utilities;
using Xceed.Chart.GraphicsCore;

namespace Xceed.Chart.Standard
{
	/// <summary>
	/// A rectangle placed on the chart surface by alignment plus percentage margins. It is drawn
	/// through a Backplane, so fill and frame come from there. The parent link is not serialized
	/// and is restored through UpdateBackpointers.
	/// </summary>
	[Serializable]
	[ClassInterface(ClassInterfaceType.AutoDual)]
	public class Watermark : IInteractivityCallback,  ICloneable, IRebindableParent, IRebindable
	{

		#region Constructor
		/// <summary>
		/// The defaults centre the watermark at 50% / 50% of the surface, at the fill image's own
		/// size. The custom size of 50 x 50 applies only once UseCustomSize is set.
		/// </summary>
		public Watermark()
		{
			m_fHorizontalMargin = 50f;
			m_fVerticalMargin = 50f;
			m_bAlwaysOnTop = true;
			m_bUseCustomSize = false;
			m_CustomSize = new SizeF(50f,50f);
			m_nHorzAlign = HorzAlign.Center;
			m_nVertAlign = VertAlign.Center;
			m_Backplane = new Backplane();
			m_Interactivity = new Interactivity();
		}
		#endregion
		
		#region ICloneable Members

		public object Clone()
		{
			ReflectorReplicator replicator = new ReflectorReplicator();
			Watermark clone = (Watermark)replicator.Replicate(this);
			return clone;
		}

		#endregion

		#region IRebindableContainer Members
		[EditorBrowsable(EditorBrowsableState.Never)]
		public void UpdateBackpointers(IRebindableParent parent)
		{
			// The parent is set first. This object is then passed as the parent for its own child
			// objects.
			m_Parent = parent;

			ReflectorReplicator replicator = new ReflectorReplicator();
			replicator.UpdateBackpointers(this, this);
		}
		#endregion

		#region IRebindable Members
		[EditorBrowsable(EditorBrowsableState.Never)]
		public void ClearBackpointers()
		{
			m_Parent = null;
			ReflectorReplicator replicator = new ReflectorReplicator();
			replicator.ClearBackpointers(this);
		}

		[EditorBrowsable(EditorBrowsableState.Never)]
		public void CreateNonSerializedObjects()
		{
			//Intentionally blank.  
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
		public virtual bool CanConvertTo(System.Type parentType)
		{
			// Walks up the parent chain until some ancestor is of the requested type. With no
			// parent, only this object itself can match.
			if (parentType.IsInstanceOfType(this))
				return true;

			if (m_Parent != null)
				return m_Parent.CanConvertTo(parentType);

			return false;
		}

		[EditorBrowsable(EditorBrowsableState.Never)]
		public virtual object ConvertTo(System.Type parentType)
		{
			if (parentType.IsInstanceOfType(this))
				return this;

			if (m_Parent != null && m_Parent.CanConvertTo(parentType))
				return m_Parent.ConvertTo(parentType);

			return null;
		}
		#endregion
		
		#region IInteractivityCallback Members

		[EditorBrowsable(EditorBrowsableState.Never)]
		public string GetEventDescription(int nID)
		{
			// With no parent the description is empty.
			if(m_Parent == null)
				return "";

			// Any parent other than a RebindableArrayList throws here. Example: a watermark at
			// position 2 gives "WATERMARKS (2) : ". An instance not in the list gives "(-1)".
			RebindableArrayList parent = (RebindableArrayList) m_Parent;
			
			StringBuilder sb = new StringBuilder();
			sb.Append("WATERMARKS");

			sb.AppendFormat(" ({0})", parent.LastIndexOf(this));

			sb.Append(" : ");

			return sb.ToString();
		}

		[EditorBrowsable(EditorBrowsableState.Never)]
		public ChartElement GetChartElement()
		{
			return ChartElement.WATERMARK;			
		}

		[EditorBrowsable(EditorBrowsableState.Never)]
		public void GetObjectDescription(int nID, ref ObjectDescription objectDescription)
		{
			// Requires a parent that is a RebindableArrayList. Otherwise the lookup below has no
			// list to search.
			RebindableArrayList watermarkArray = m_Parent as RebindableArrayList;

			objectDescription.m_Object = this;
			objectDescription.m_nChartElement = ChartElement.WATERMARK;
			objectDescription.m_arrIndices = new int[1];
			// LastIndexOf reports the later position if the same instance was added twice.
			objectDescription.m_arrIndices[0] = watermarkArray.LastIndexOf(this);
		}
		#endregion

		#region Public properties
		/// <summary>
		/// Sets the horizontal alignment of the Object.
		/// </summary>
		[Category("Position")]
		[DefaultValue(HorzAlign.Center)]
		[Description("The HorzAlign of the watermark")]
		public HorzAlign HorzAlign
		{
			get
			{
				return m_nHorzAlign;				
			}
			set
			{
				m_nHorzAlign = value;				
			}
		}

		/// <summary>
		/// Sets the vertical alignment of the Object.
		/// </summary>
		[Category("Position")]
		[DefaultValue(VertAlign.Center)]
		[Description("The VertAlign of the watermark")]
		public VertAlign VertAlign
		{
			get
			{
				return m_nVertAlign;				
			}
			set
			{
				m_nVertAlign = value;				
			}
		}

		/// <summary>
		/// Sets the HorizontalMargin of the Object.
		/// </summary>
		[Category("Position")]
		[Description("The horizontal position of the watermark")]
		[DefaultValue(50f)]		
		public float HorizontalMargin
		{
			get
			{
				return m_fHorizontalMargin;				
			}
			set
			{
				m_fHorizontalMargin = value;				
			}
		}

		/// <summary>
		/// Sets the VerticalMargin of the Object.
		/// </summary>
		[Category("Position")]
		[DefaultValue(50f)]
		[Description("The vertical position of the watermark")]		
		public float VerticalMargin
		{
			get
			{
				return m_fVerticalMargin;				
			}
			set
			{
				m_fVerticalMargin = value;				
			}
		}

		/// <summary>
		/// Sets whether the Object uses its custom size.
		/// </summary>
		[Category("Dimensions")]
		[DefaultValue(false)]
		[Description("Whether or not the watermark will be displayed with custom size.")]
		public bool UseCustomSize
		{
			get
			{
				return m_bUseCustomSize;				
			}
			set
			{
				m_bUseCustomSize = value;				
			}
		}

		/// <summary>
		/// Sets the custom size of the Object.
		/// </summary>
		[Category("Dimensions")]
		[Description("The size of the watermark in pixels.")]
		[Editor(typeof(SizeEditor),typeof(UITypeEditor))]
		public System.Drawing.SizeF CustomSize
		{
			get
			{
				return m_CustomSize;				
			}
			set
			{
				m_CustomSize = value;
			}		
		}
		
		/// <summary>
		/// Sets the fill effect of the Object.
		/// </summary>
		[Category("Appearance")]
		[Description("Controls the fill effect applied on the watermark.")]
		public FillEffect FillEffect
		{
			get
			{
				return m_Backplane.m_FillEffect;				
			}
			set
			{
				m_Backplane.m_FillEffect = value;
			}		
		}
		
		/// <summary>
		/// Sets the standard frame of the Object.
		/// </summary>
		[Category("Appearance")]
		[Description("Controls the standard frame of the watermark.")]
		[Editor(typeof(ImageAndStandardFrameTypeEditor),typeof(UITypeEditor))]
		public StandardFrame StandardFrame
		{
			get
			{
				return m_Backplane.m_StandardFrame;				
			}
			set
			{
				m_Backplane.m_StandardFrame = value;				
			}		
		}

		/// <summary>
		/// Sets whether the Object is rendered over the chart elements.
		/// </summary>
		[Category("Appearance")]
		[Description("Controls the Z posion of the watermark")]
		[DefaultValue(true)]
		public bool AlwaysOnTop
		{
			get
			{
				return m_bAlwaysOnTop;				
			}
			set
			{
				m_bAlwaysOnTop = value;				
			}
		}
		
		/// <summary>
		/// Sets the Interactivity of the object.
		/// </summary>
		[Category("Attributes")]
		[Description("Gives you access to the Interactivity object associated with the watermark")]
		public Interactivity Interactivity
		{
			get
			{
				return m_Interactivity;
			}
			set
			{
				m_Interactivity = value;				
			}
		}

		#endregion

		#region Render functions

		[EditorBrowsable(EditorBrowsableState.Never)]
		internal void Render(GraphicsDeviceBase device)
		{
			// All sizes and margins are taken relative to the camera surface, not to the control.
			Size szBounds = device.CameraSurfaceDimensions;
			// The watermark is drawn at z = 0 and the device is given m_Interactivity as its event
			// sink before the backplane is rendered.
			SizeF szWatermark = GetWatermarkSize(szBounds, device);

			// initialize z position
			float z = 0;

			// calculate the rendering origin
			Point origin = GetOriginPoint(szBounds, szWatermark);

			// set the interactivity object
			device.SetEventSink(m_Interactivity, 0);

			// calculate the render rect
			RectangleF rcWatermark = new RectangleF(origin,szWatermark);

			//render
			device.BackplaneRenderer.Render(m_Backplane, rcWatermark, z, false);

		}
		
		/// <summary>
		/// Custom size is read as percentages of the bounds. Example: bounds 400 x 300 with a
		/// custom size of 50 x 50 give 200 x 150. Without a custom size, the fill effect's image
		/// decides the size.
		/// </summary>
		internal SizeF GetWatermarkSize(Size szBounds, GraphicsDeviceBase device)
		{
			SizeF szWatermark;
			//use the image size if the watermark size is not customized.
			if(!m_bUseCustomSize)
				szWatermark = device.GetImageBestSize(m_Backplane.m_FillEffect);
			else
				szWatermark = new SizeF(m_CustomSize.Width * szBounds.Width/100f,m_CustomSize.Height * szBounds.Height/100f);
			
			return szWatermark;
		}

		/// <summary>
		/// The alignment shift is applied first and the margin second. So the margin point is where
		/// the aligned edge or centre lands. Left and top alignments fall outside the switches and
		/// add no shift, so the margin marks the top-left corner.
		/// </summary>
		protected Point GetOriginPoint(Size szBounds, SizeF szWatermark)
		{
			float x = 0, y = 0;

			// shift for the alignment first
			switch(m_nHorzAlign)
			{
				case HorzAlign.Center:
					x -= szWatermark.Width / 2f; break;
				case HorzAlign.RightMargin:
					x -= szWatermark.Width; break;
			}
			switch(m_nVertAlign)
			{
				case VertAlign.Center:
					y -= szWatermark.Height / 2f; break;
				case VertAlign.BottomMargin:
					y -= szWatermark.Height; break;
			}

			// then the margin
			x += m_fHorizontalMargin*szBounds.Width / 100f;
			// Example: bounds 400 x 300, watermark 200 x 150, centred, margins 50 / 50. Then x =
			// -100 + 200 = 100 and y = -75 + 150 = 75, which centres the rectangle. The int casts
			// truncate toward zero.
			y += m_fVerticalMargin*szBounds.Height / 100f;

			// return the result
			return new Point((int)x, (int)y);
		}
		#endregion
		
		#region Protected Members

		/// <summary>
		/// The parent object for the Watermark
		/// </summary>
		[NonSerialized]
		protected IRebindableParent m_Parent;

		/// <summary>
		/// Controls the horizontal alignment of the watermark on the chart display area.
		/// </summary>		
		protected HorzAlign m_nHorzAlign;		

		/// <summary>
		/// Controls the vertical alignment of the watermark on the chart display area.
		/// </summary>
		protected VertAlign m_nVertAlign;

		/// <summary>
		/// Distance in percentage of the chart display area horizontal margin at which
		/// the watermark will be rendered according to the HorzAlign and VertAlign properties.
		/// </summary>
		protected float m_fHorizontalMargin;

																	
		/// <summary>
		/// Distance in percentage of the chart display area vertical margin at which
		/// the watermark will be rendered according to the HorzAlign and VertAlign properties.
		/// </summary>
		protected float m_fVerticalMargin;

		/// <summary>
		/// Set to true to render the watermark over the chart elements, set to
		/// false to render the watermark behind the chart elements.
		/// </summary>
		protected bool m_bAlwaysOnTop;

		/// <summary>
		/// Indicates whether the custom size of the image is used.
		/// </summary>
		protected bool m_bUseCustomSize;

		
		/// <summary>
		/// Indicates the custom size of the image.
		/// </summary>		
		protected System.Drawing.SizeF m_CustomSize;

		/// <summary>
		/// The tracking callback object.
		/// </summary>
		protected Interactivity m_Interactivity;

		/// <summary>
		/// The backplane used to render the watermark
		/// </summary>
		protected Backplane m_Backplane;
		#endregion
	}
}
