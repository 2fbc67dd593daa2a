/*
 * Holds the settings used to draw one chart text (type, font, string format, fill, border, shadow,
 * backplane, orientation, offset, tab handling, overlap flag) and hands drawing and measuring to
 * the device's TextRenderer, passing itself as the style. Every property setter and InitFromText
 * first report to a history stub, but only once InitHistoryStub has created the holder and that
 * stub is valid. Custom serialization writes named values in GetObjectData and reads the same keys
 * back in the special constructor, rebuilding the StringFormat from five stored enum values. The
 * parent backpointer is not serialized and must be restored through UpdateBackpointers or
 * SetParent. Geometry helpers turn alignment, orientation and offset into a top-left corner,
 * bounds, a rotated outline and an invalid rectangle.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Design;
using System.Windows.Forms;
using System.Runtime.Serialization;
using System.Security.Permissions;

using Xceed.Chart.GraphicsCore;
using Xceed.Chart.Geometry;
using Xceed.Chart.Utilities;

namespace Xceed.Chart.Standard
{
    /// <summary>
	/// Represents a generic piece of text in a chart.
    /// </summary>
	[Serializable()]
    [System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.AutoDual)]
    [Editor(typeof(Xceed.Chart.Utilities.ObjectEditor), typeof(UITypeEditor))]
    public class ChartText : TextBase, IRebindable, ISerializable
	{
        /// <summary>
        /// Null until InitHistoryStub runs; every setter and InitFromText test it for null and then
        /// IsStubValid before touching m_Stub, so a text without history works unchanged.
        /// </summary>
        [EditorBrowsable( EditorBrowsableState.Never )]
        public NestedObjectHistoryStubHolder m_HistoryStubHolder;
        /// <summary>
        /// Not serialized, so after deserialization it stays null until UpdateBackpointers or
        /// SetParent assigns it.
        /// </summary>
        [NonSerialized()] 
        private IRebindableParent m_Parent;

		/// <summary>
		/// Default constructor.
		/// </summary>
		public ChartText()
		{
			// Default values
			m_Backplane = new Backplane();
			// With the backplane hidden, the Render methods skip drawing entirely when given an
			// empty string.
			m_Backplane.m_bVisible = false;
			// This inflate is non-empty, so showing the backplane alone is enough to draw an empty
			// string.
			m_Backplane.m_Inflate = new SizeF(2.0f, 2.0f);
			m_FillEffect = new FillEffect(Color.Black);
			m_Border = new LineProperties(0,Color.Black);
			m_Shadow = new Shadow();
            // No parent at construction; UpdateBackpointers or SetParent supplies one later.
            m_Parent = null;
            m_HistoryStubHolder = null;
		}

        #region REBIND
        /// <summary>
        /// Clears the fast key, stores the parent, then rebuilds the history stub against it. The
        /// parent must be stored first because RecreateStub is handed m_Parent.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public void UpdateBackpointers(IRebindableParent parent)
        {
            m_nFastKey = 0; // The Text may have been used with other members of the Flow Layout.
            m_Parent = parent;

            // A text that never had InitHistoryStub called gets only the parent and the key reset.
            if (m_HistoryStubHolder != null)
            {
                m_HistoryStubHolder.RecreateStub(m_Parent);
            }
        }

        /// <summary>
        /// Clears the fast key, then hands the work to a ReflectorReplicator created just for this
        /// call, passing this object.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public void CreateNonSerializedObjects()
        {
            m_nFastKey = 0; // The Text may have been imported. Values might not match each other..

            ReflectorReplicator defRN = new ReflectorReplicator();
            defRN.CreateNonSerializedObjects(this);
        }

        /// <summary>
        /// Hands the work to a fresh ReflectorReplicator with this object; m_Parent is not assigned
        /// in this method itself.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public void ClearBackpointers()
        {
            ReflectorReplicator defRN = new ReflectorReplicator();
            defRN.ClearBackpointers(this);
        }

        /// <summary>
        /// Returns the stored parent, which is null until one of the two setters has run.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public IRebindableParent GetParent()
        {
            return m_Parent;
        }

        /// <summary>
        /// Unlike UpdateBackpointers, this only stores the reference: it neither resets the fast
        /// key nor recreates the history stub.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public void SetParent(IRebindableParent parent)
        {
            m_Parent = parent;
        }
        #endregion

        #region Serialization / Deserialization

        /// <summary>
        /// Reads back exactly the keys written by GetObjectData; a renamed or missing key makes
        /// SerializationInfo throw. The history holder and parent are not read, so they start null
        /// here.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public ChartText( SerializationInfo info, StreamingContext context )
        {
            // Enums are stored as ints, so the int is cast straight back to TextType.
            m_nTextType = (TextType)(info.GetInt32("TextType"));
            m_Font = (Font)info.GetValue("Font", typeof(Font));
            // Written as a float in GetObjectData, read through GetDouble and narrowed back to
            // float.
            m_fOrientation = (float)info.GetDouble("Orientation");
            m_Offset = (PointF)info.GetValue("Offset", typeof(PointF));
            m_FillEffect = (FillEffect)info.GetValue("FillEffect", typeof(FillEffect));
            m_Shadow = (Shadow)info.GetValue("Shadow", typeof(Shadow));
            m_Border = (LineProperties)info.GetValue("Border", typeof(LineProperties));
            m_nTabSizeInSpaces = info.GetInt32("TabSizeInSpaces");
            m_bReplaceTabsWithSpaces = info.GetBoolean("ReplaceTabs");
            m_Backplane = (Backplane)info.GetValue("Backplane",typeof(Backplane));
            m_bTextOverlapsImage = info.GetBoolean("TextOverlapsImage");
            // A StringFormat is not stored as an object. A clone of GenericTypographic gives this
            // text its own instance, and only the five properties below are overwritten; any other
            // StringFormat setting comes from GenericTypographic.
            m_StringFormat = (StringFormat)StringFormat.GenericTypographic.Clone();
            m_StringFormat.Alignment = (StringAlignment)info.GetInt32("StringFormatAlignment");
            // Replaces the cloned flags outright rather than combining with them.
            m_StringFormat.FormatFlags = (StringFormatFlags)info.GetInt32("StringFormatFormatFlags");
            m_StringFormat.HotkeyPrefix = (System.Drawing.Text.HotkeyPrefix)info.GetInt32("StringFormatHotkeyPrefix");
            m_StringFormat.LineAlignment = (StringAlignment)info.GetInt32("StringFormatLineAlignment");
            m_StringFormat.Trimming = (StringTrimming)info.GetInt32("StringFormatTrimming");
        }

        /// <summary>
        /// Each key written here is read by the deserialization constructor with the same name and
        /// type. Enums are written as ints.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        [SecurityPermission(SecurityAction.LinkDemand, Flags=SecurityPermissionFlag.SerializationFormatter)]
        [SecurityPermission(SecurityAction.Demand, SerializationFormatter=true)]
        public void GetObjectData( SerializationInfo info, StreamingContext context ) 
        { 
            info.AddValue("TextType",(int)m_nTextType);
            info.AddValue("Font",m_Font);
            info.AddValue("Orientation",m_fOrientation);
            info.AddValue("Offset",m_Offset);
            info.AddValue("FillEffect",m_FillEffect);
            info.AddValue("Shadow",m_Shadow);
            info.AddValue("Border",m_Border);
            info.AddValue("TabSizeInSpaces",m_nTabSizeInSpaces);
            info.AddValue("ReplaceTabs",m_bReplaceTabsWithSpaces);
            info.AddValue("Backplane",m_Backplane);
            info.AddValue("TextOverlapsImage",m_bTextOverlapsImage);
            // The StringFormat is saved as five separate ints, the same five the constructor
            // restores.
            info.AddValue("StringFormatAlignment",(int)m_StringFormat.Alignment);
            info.AddValue("StringFormatFormatFlags",(int)m_StringFormat.FormatFlags);
            info.AddValue("StringFormatHotkeyPrefix",(int)m_StringFormat.HotkeyPrefix);
            info.AddValue("StringFormatLineAlignment",(int)m_StringFormat.LineAlignment);            
            info.AddValue("StringFormatTrimming",(int)m_StringFormat.Trimming);            
        }

        #endregion

        #region PROPERTIES

        [Category("Formatting")]
        [Description("Chooses between simple and XML fomatted text.")]
        [DefaultValue(TextType.Simple)]
        public TextType TextType
        {
            // Returns the stored value with no history step; only setters record.
            get
            {
                return m_nTextType;
            }
            set
            {
                // The name is recorded before the assignment, so at that moment the field still
                // holds its old value. Every setter below follows this same order.
                if (m_HistoryStubHolder != null && m_HistoryStubHolder.IsStubValid)
                {
                    m_HistoryStubHolder.m_Stub.RecordField("TextType");
                }

                m_nTextType = value;
            }
        }

        [Category("Formatting")]
        [Description("Determines whether the control should replace tabs with spaces.")]
        [DefaultValue(true)]
        public bool ReplaceTabsWithSpaces
        {
            get
            {
                return m_bReplaceTabsWithSpaces;
            }
            set
            {
                if (m_HistoryStubHolder != null && m_HistoryStubHolder.IsStubValid)
                {
                    m_HistoryStubHolder.m_Stub.RecordField("ReplaceTabsWithSpaces");
                }

                m_bReplaceTabsWithSpaces = value;
            }
        }

        /// <summary>
        /// No range check is made: zero or negative values are stored as given.
        /// </summary>
        [Category("Formatting")]
        [Description("Determines the number of spaces that replace a single tab.")]
        [DefaultValue(3)]
        public int TabSizeInSpaces
        {
            get
            {
                return m_nTabSizeInSpaces;
            }
            set
            {
                if (m_HistoryStubHolder != null && m_HistoryStubHolder.IsStubValid)
                {
                    m_HistoryStubHolder.m_Stub.RecordField("TabSizeInSpaces");
                }

                m_nTabSizeInSpaces = value;
            }
        }

        /// <summary>
        /// Gets/Sets the StringFormat that is used to draw the string.
        /// </summary>
        [Browsable(false)]
        public StringFormat StringFormat
        {
            // Returns the live object, so changes made directly on it, such as setting Alignment,
            // bypass history recording.
            get
            {
                return m_StringFormat;
            }
            set
            {
                if (m_HistoryStubHolder != null && m_HistoryStubHolder.IsStubValid)
                {
                    m_HistoryStubHolder.m_Stub.RecordField("StringFormat");
                }

                // The caller's instance is stored by reference, not copied; HorzAlign and
                // VertAlign later modify this same object.
                m_StringFormat = value;
                m_nFastKey = 0; // The user may touch the underlying object..
            }
        }

        /// <summary>
        /// Gets/Sets the Font object of this text.
        /// </summary>
        [Category("General")]
        [Description("Controls the font of the text.")]
        public Font Font
        {
            get
            {
                return m_Font;
            }
            set
            {
                if (m_HistoryStubHolder != null && m_HistoryStubHolder.IsStubValid)
                {
                    m_HistoryStubHolder.m_Stub.RecordField("Font");
                }

                m_Font = value;
                m_nFastKey = 0; // The user may touch the underlying object..
            }
        }

        /// <summary>
        /// Gets/Sets the Backplane object of this text.
        /// </summary>
        [Category("General")]
        [Description("Gives you access to the Backplane object of the text.")]
        public Backplane Backplane
        {
            // The cast assumes the stored backplane object is a Backplane.
            get
            {
                return (Backplane)m_Backplane;
            }
            set
            {
                if (m_HistoryStubHolder != null && m_HistoryStubHolder.IsStubValid)
                {
                    m_HistoryStubHolder.m_Stub.RecordField("Backplane");
                }

                // Replaces the reference, whereas InitFromText copies values into the existing
                // backplane.
                m_Backplane = value;
            }
        }

        /// <summary>
        /// Gets/Sets whether this text overlaps other primitves.
        /// </summary>
        [Category("General")]
        [Description("Controls whether or not the text should use the Z position of the base point.")]
        [DefaultValue(true)]
        public bool TextOverlapsImage
        {
            get
            {
                return m_bTextOverlapsImage;
            }
            set
            {
                if (m_HistoryStubHolder != null && m_HistoryStubHolder.IsStubValid)
                {
                    m_HistoryStubHolder.m_Stub.RecordField("TextOverlapsImage");
                }

                m_bTextOverlapsImage = value;
                // The flag is saved and restored by serialization under "TextOverlapsImage".
                m_nFastKey = 0; // The user may touch the underlying object..
            }
        }

        /// <summary>
        /// Gets/Sets the Color of this text.
        /// </summary>
        [Category("Appearance")]
        [Description("Controls the color of the text.")]
        public FillEffect FillEffect
        {
            get
            {
                // The getter assumes the stored fill object is a FillEffect.
                return (FillEffect)m_FillEffect;
            }
            set
            {
                if (m_HistoryStubHolder != null && m_HistoryStubHolder.IsStubValid)
                {
                    m_HistoryStubHolder.m_Stub.RecordField("FillEffect");
                }

                m_FillEffect = value;
            }
        }

        /// <summary>
        /// Gets/Sets the Border of this text.
        /// </summary>
        [Category("Appearance")]
        [Description("Controls the border of the text.")]
        public LineProperties Border
        {
            get
            {
                // The getter assumes the stored border object is a LineProperties.
                return (LineProperties)m_Border;
            }
            set
            {
                if (m_HistoryStubHolder != null && m_HistoryStubHolder.IsStubValid)
                {
                    m_HistoryStubHolder.m_Stub.RecordField("Border");
                }

                m_Border = value;
            }
        }

        /// <summary>
        /// Gets/Sets the Shadow of this text.
        /// </summary>
        [Category("Appearance")]
        [Description("Controls the text shadow.")]
        public Shadow Shadow
        {
            get
            {
                // The getter assumes the stored shadow object is a Shadow.
                return (Shadow)m_Shadow;
            }
            set
            {
                if (m_HistoryStubHolder != null && m_HistoryStubHolder.IsStubValid)
                {
                    m_HistoryStubHolder.m_Stub.RecordField("Shadow");
                }

                m_Shadow = value;
            }
        
        }

        /// <summary>
        /// Gets/Sets the Offset of this text relative to the text base point.
        /// </summary>
        [Category("Position")]
        [Description("Controls the offset of the text origin point from the text base point.")]
        [Editor(typeof(PointEditor), typeof(UITypeEditor))]
        public PointF Offset
        {
            get
            {
                return m_Offset;
            }
            set
            {
                if (m_HistoryStubHolder != null && m_HistoryStubHolder.IsStubValid)
                {
                    m_HistoryStubHolder.m_Stub.RecordField("Offset");
                }

                // PointF is a struct, so the value is copied in; GetOutlinePoints adds it after
                // rotation.
                m_Offset = value;
            }
        }

        /// <summary>
        /// Gets/Sets the Orientation of this text in degrees.
        /// </summary>
        [Category("Position")]
        [Description("Controls the orientation of the texts in degrees.")]
        public float Orientation
        {
            get
            {
                // Degrees; GetOutlinePoints converts it to radians and negates it before rotating.
                return m_fOrientation;
            }
            set
            {
                if (m_HistoryStubHolder != null && m_HistoryStubHolder.IsStubValid)
                {
                    m_HistoryStubHolder.m_Stub.RecordField("Orientation");
                }

                m_fOrientation = value;
            }
        }


        /// <summary>
        /// Gets/Sets the horzAlign member of the GraphicObject.
        /// </summary>
        [Category("Alignment")]
        [Description("The horizontal alignment of the texts relative the text origin point.")]
        public HorzAlign HorzAlign
        {
            // Has no field of its own; it is read from m_StringFormat.Alignment, e.g. Far becomes
            // Right.
            get
            {
                return StringAlignmentToHorzAlign(m_StringFormat.Alignment);
            }
            set
            {
                if (m_HistoryStubHolder != null && m_HistoryStubHolder.IsStubValid)
                {
                    // Records the name "HorzAlign" even though the value actually changes inside
                    // the StringFormat object.
                    m_HistoryStubHolder.m_Stub.RecordField("HorzAlign");
                }

                // Changes the shared StringFormat in place, so any other holder of that same
                // object sees the new alignment.
                m_StringFormat.Alignment = HorzAlignToStringAlignment(value);
            }
        }

        /// <summary>
        /// Gets/Sets the vertAlign member of the GraphicObject.
        /// </summary>
        [Category("Alignment")]
        [Description("The vertical alignment of the texts relative the text origin point.")]
        public VertAlign VertAlign
        {
            // Read from LineAlignment, e.g. Near becomes Top; the setter writes back into the same
            // StringFormat in place.
            get
            {
                return StringAlignmentToVertAlign(m_StringFormat.LineAlignment);
            }
            set
            {
                if (m_HistoryStubHolder != null && m_HistoryStubHolder.IsStubValid)
                {
                    m_HistoryStubHolder.m_Stub.RecordField("VertAlign");
                }

                m_StringFormat.LineAlignment = VertAlignToStringAlignment(value);
            }
        }
        #endregion

        #region PUBLIC METHODS
        /// <summary>
        /// Shows the TextProperties dialog.
        /// </summary>
        /// <returns>true if the user pressed it and false otherwise.</returns>
        public bool ShowEditor() 
        {
            // Location is given as (0,0), but WinForms uses it only with a Manual start position,
            // so the default placement decides.
            return ShowEditor(FormStartPosition.WindowsDefaultLocation,new Point(0,0));
        }

        /// <summary>
        /// Shows the TextProperties dialog.
        /// </summary>
        /// <returns>true if the user pressed it and false otherwise.</returns>
        public bool ShowEditor(FormStartPosition startPosition, Point location) 
        {
            // The form is given this text as input and opened modally. Only on OK is its output
            // copied back; any other result leaves this text unchanged and returns false.
            ObjectForm objFrm = new ObjectForm(true/*resizable*/);
            objFrm.m_ObjectIn = this;
            objFrm.StartPosition = startPosition;
            objFrm.Location = location;
            objFrm.Text = "Text";
            if(objFrm.ShowDialog() == DialogResult.OK)
			{
                // The output object is cast to ChartText, so anything else there throws
                // InvalidCastException.
                InitFromText((ChartText)objFrm.m_ObjectOut);
				return true;
			}
			return false;
        }


        /// <summary>
        /// Sets the members of this ChartText to those of the parameter.
        /// </summary>
        public void InitFromText(ChartText textProps)
        {

            // A null source is ignored silently and records no history.
            if(textProps == null)
            {
                return;
            }

            // Records the whole state rather than single fields, because many members change at
            // once. The before notification is paired with NotifyTargetAfterChange at the end.
            if (m_HistoryStubHolder != null && m_HistoryStubHolder.IsStubValid)
            {
                m_HistoryStubHolder.m_Stub.RecordState();
                m_HistoryStubHolder.m_Stub.NotifyTargetBeforeChange();
            }

            m_nTextType = textProps.m_nTextType;
            // Font, StringFormat, fill, shadow and border are cloned, so the two texts share no
            // mutable drawing objects; value fields and the PointF offset are copied directly.
            m_Font = (Font)textProps.m_Font.Clone();
            m_StringFormat = (StringFormat) textProps.m_StringFormat.Clone();
            m_fOrientation = textProps.m_fOrientation;
            m_Offset = textProps.m_Offset;
            m_FillEffect = (FillEffectBase) textProps.m_FillEffect.Clone(); 
            m_Shadow = (ShadowBase) textProps.m_Shadow.Clone();
            m_Border = (LinePropertiesBase) textProps.m_Border.Clone();
            m_nTabSizeInSpaces = textProps.m_nTabSizeInSpaces;
            m_bReplaceTabsWithSpaces = textProps.m_bReplaceTabsWithSpaces;
            m_fOrientation = textProps.m_fOrientation;
            m_bTextOverlapsImage = textProps.m_bTextOverlapsImage;
            ((Backplane)m_Backplane).InitFromBackplane((Backplane)textProps.m_Backplane);
			m_nFastKey = 0; // The user may touch the underlying object..

            // The condition is checked again, matching the notify-before call made at the start.
            if (m_HistoryStubHolder != null && m_HistoryStubHolder.IsStubValid)
            {
                m_HistoryStubHolder.m_Stub.NotifyTargetAfterChange();
            }
		}

        /// <summary>
        /// Each call replaces any earlier holder. The path is cloned, so later edits to the
        /// caller's array do not reach it. m_Stub is not set here; a null path throws when Clone is
        /// called.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public void InitHistoryStub( string[] pathFromHistoryTarget )
        {
            m_HistoryStubHolder = new NestedObjectHistoryStubHolder();
            m_HistoryStubHolder.m_NestedObjectPath = (string[])pathFromHistoryTarget.Clone();
        }

        /// <summary>
        /// Converts a StringAlignment to a HorzAlign.
        /// </summary>
        /// <param name="stringAlignment">StringAlignment to convert.</param>
        /// <returns>The converted StringAlignment.</returns>
        protected HorzAlign StringAlignmentToHorzAlign( StringAlignment stringAlignment )
        {
            // Near maps to Left, Far to Right, Center to Center. Any other value, such as an int
            // cast to StringAlignment, falls back to Left.
            switch( stringAlignment )
            {
                case StringAlignment.Near:
                    return HorzAlign.Left;
                case StringAlignment.Far:
                    return HorzAlign.Right;
                case StringAlignment.Center:
                    return HorzAlign.Center;
            }

            return HorzAlign.Left;
        }

        /// <summary>
        /// Converts a StringAlignment to a VertAlign.
        /// </summary>
        /// <param name="stringAlignment">StringAlignment to convert.</param>
        /// <returns>The converted StringAlignment.</returns>
        protected VertAlign StringAlignmentToVertAlign( StringAlignment stringAlignment )
        {
            // Maps Near to Top and Far to Bottom; any value outside the three falls back to Top.
            switch( stringAlignment )
            {
                case StringAlignment.Near:
                    return VertAlign.Top;
                case StringAlignment.Far:
                    return VertAlign.Bottom;
                case StringAlignment.Center:
                    return VertAlign.Center;
            }

            return VertAlign.Top;
        }

        /// <summary>
        /// Converts a VertAlign to a StringAlignment.
        /// </summary>
        /// <param name="VertAlign">VertAlign to convert.</param>
        /// <returns>The converted AlignType.</returns>
        protected StringAlignment VertAlignToStringAlignment( VertAlign VertAlign )
        {
            // The reverse of StringAlignmentToVertAlign; any unknown VertAlign becomes Near, the
            // same as Top.
            switch( VertAlign )
            {
                case VertAlign.Top :
                    return StringAlignment.Near;
                case VertAlign.Bottom :
                    return StringAlignment.Far;
                case VertAlign.Center:
                    return StringAlignment.Center;
            }

            return StringAlignment.Near;
        }

        /// <summary>
        /// Converts a HorzAlign to a StringAlignment.
        /// </summary>
        /// <param name="horizontalAlignment">HorzAlign to convert.</param>
        /// <returns>The converted AlignType.</returns>
        protected StringAlignment HorzAlignToStringAlignment( HorzAlign horizontalAlignment )
        {
            // The reverse of StringAlignmentToHorzAlign; any unknown HorzAlign becomes Near, the
            // same as Left.
            switch( horizontalAlignment )
            {
                case HorzAlign.Left:
                    return StringAlignment.Near;
                case HorzAlign.Right:
                    return StringAlignment.Far;
                case HorzAlign.Center:
                    return StringAlignment.Center;
            }

            return StringAlignment.Near;
        }

        #endregion

        #region DRAWING METHODS
        /// <summary>
        /// Renders the text at the given position using the ChartText's member values.
        /// </summary>
        /// <param name="device">A 2D device.</param>
        /// <param name="ptPosition">The point where the text should be drawn.</param>
        /// <param name="sToDraw">The text to be drawn. If XML is selected for the TextType, the string should be a well-formed XML string. DO NOT USE AMPERSANDS.</param>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public void Render2D(GraphicsDeviceBase device, PointF ptPosition, string sToDraw)
        {
            // An empty string is still drawn if the backplane is visible with a non-empty inflate,
            // so the backplane appears on its own. A null string throws here.
            if (sToDraw.Length == 0)
            {
                if (!m_Backplane.m_bVisible || m_Backplane.m_Inflate.IsEmpty)
                    return;
            }

            // Rounds by adding 0.5 and truncating: 10.4 gives 10 and 10.6 gives 11, but -1.7 gives
            // -1 because truncation goes toward zero. Depth is 0 for 2D.
            device.TextRenderer.Render(this, new PointF((int)(ptPosition.X + 0.5f), (int)(ptPosition.Y + 0.5f)), 0, sToDraw);
        }

        /// <summary>
        /// Renders the text at the given position using the ChartText's member values.
        /// </summary>
        /// <param name="device">A 2D device.</param>
        /// <param name="rcPosition">A rectangle to contain the text.</param>
        /// <param name="sToDraw">The text to be drawn. If XML is selected for the TextType, the string should be a well-formed XML string. DO NOT USE AMPERSANDS.</param>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public void Render2D(GraphicsDeviceBase device, RectangleF rcPosition, string sToDraw)
        {
            // Uses the same empty-string rule as the point overload.
            if (sToDraw.Length == 0)
            {
                if (!m_Backplane.m_bVisible || m_Backplane.m_Inflate.IsEmpty)
                    return;
            }

            // The rectangle is passed on without rounding, unlike the point overload.
            device.TextRenderer.Render(this, rcPosition, 0, sToDraw);
        }

        /// <summary>
        /// Renders the text at the given position using the ChartText's member values.
        /// </summary>
        /// <param name="device">A 2D/3D device.</param>
        /// <param name="projectView">A GraphicsView used to project the position</param>
        /// <param name="vecOrigin">The Vector where the text should be drawn.</param>
        /// <param name="sToDraw">The text to be drawn. If XML is selected for the TextType, the string should be a well-formed XML string. DO NOT USE AMPERSANDS.</param>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public void Render(GraphicsDeviceBase device, ViewBase projectView, Vector vecOrigin, string sToDraw)
        {
            // Uses the same empty-string rule as the 2D overloads.
            if (sToDraw.Length == 0)
            {
                if (!m_Backplane.m_bVisible || m_Backplane.m_Inflate.IsEmpty)
                    return;
            }

            // Receives the projected result through the ref call below.
            Vector vecProj = new Vector();
            if (projectView != null)
            {
                device.ProjectIntRelativeToViewport(projectView, ref vecOrigin, ref vecProj);
            }
            else
            {
                // Without a view, the origin is used as already in viewport coordinates.
                vecProj = vecOrigin;
            }

            // X and Y are rounded as in Render2D, and the projected z is passed as depth.
            device.TextRenderer.Render(this, new PointF((int)(vecProj.x + 0.5F), (int)(vecProj.y + 0.5f)), vecProj.z, sToDraw);
        }

        /// <summary>
        /// Measures the string using this ChartText
        /// </summary>
        /// <param name="device">A 2D/3D device.</param>
        /// <param name="sToDraw">The text to be drawn. If XML is selected for the TextType, the string should be a well-formed XML string. DO NOT USE AMPERSANDS.</param>
        /// <returns>A SizeF indicating the size in pixels this string would have if drawn on screen.</returns>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public SizeF MeasureString(GraphicsDeviceBase device, string sToDraw)
        {
            // Unlike the Render methods, there is no empty-string check here; the renderer decides
            // the size of "".
            return device.TextRenderer.MeasureString(this, sToDraw);
        }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public RectangleF GetTextBounds(GraphicsDeviceBase device, PointF position, string sToDraw)
        {
            // The rectangle is axis-aligned and ignores Orientation and Offset; GetOutlinePoints
            // applies both.
            SizeF sizeText = device.TextRenderer.MeasureString(this, sToDraw);
            PointF topLeft = this.GetPointFromOffset(position, sizeText);

            return new RectangleF(topLeft, sizeText);
        }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public PointF[] GetOutlinePoints(GraphicsDeviceBase device, PointF position, string sToDraw)
        {
            SizeF sizeText = device.TextRenderer.MeasureString(this, sToDraw);
            PointF topLeft = this.GetPointFromOffset(position, sizeText);

            // Corners in order: top-left, top-right, bottom-right, bottom-left.
            PointF[] outlinePoints = new PointF[4];
            outlinePoints[0] = topLeft;
            outlinePoints[1].X = topLeft.X + sizeText.Width;
            outlinePoints[1].Y = topLeft.Y;
            outlinePoints[2].X = topLeft.X + sizeText.Width;
            outlinePoints[2].Y = topLeft.Y + sizeText.Height;
            outlinePoints[3].X = topLeft.X;
            outlinePoints[3].Y = topLeft.Y + sizeText.Height;

            if (this.Orientation != 0)
            {
                // Degrees to radians with the sign flipped: 90 becomes about -1.5708. Rotation is
                // about the base point, not the top-left corner.
                float orientation = -this.Orientation * (float)Math.PI / 180.0f;

                GeometryObject.RotatePointsAt(outlinePoints, orientation, position);
            }

            // Added after rotation, so the offset itself is not rotated.
            if (this.Offset != PointF.Empty)
            {
                GeometryObject.TranslatePoints(outlinePoints, this.Offset.X, this.Offset.Y);
            }

            return outlinePoints;
        }

        /// <summary>
        /// Moves the origin by the measured size according to alignment. Example: origin (100,50),
        /// size (40,10), Center and Bottom give (80,40). The alignment getters always return one of
        /// the three listed values, so both coordinates are always set.
        /// </summary>
        private PointF GetPointFromOffset(PointF origin, SizeF sizeText)
        {
            PointF topLeft = new PointF();

            switch (this.HorzAlign)
            {
                case HorzAlign.Center:
                    topLeft.X = origin.X - (sizeText.Width / 2.0f);
                    break;
                case HorzAlign.Left:
                    topLeft.X = origin.X;
                    break;
                case HorzAlign.Right:
                    topLeft.X = origin.X - sizeText.Width;
                    break;
            }

            switch (this.VertAlign)
            {
                case VertAlign.Bottom:
                    topLeft.Y = origin.Y - sizeText.Height;
                    break;
                case VertAlign.Center:
                    topLeft.Y = origin.Y - (sizeText.Height / 2.0f);
                    break;
                case VertAlign.Top:
                    topLeft.Y = origin.Y;
                    break;
            }

            return topLeft;
        }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public RectangleF GetInvalidRect( RectangleF rect, GraphicsDeviceBase device )
        {
            RectangleF rcInvalid = rect;

            // Inflate adds to every side, so half the extra size on each side grows the total by
            // the full extra: extra 20x10 gives +10/+5 per side, 20/10 overall.
            if( m_FillEffect.HasImageFilters() )
            {
                SizeF sizeExtra = m_FillEffect.m_ImageFiltersCollection.GetMaxRequiredExtraBitmapSize();
                rcInvalid.Inflate( sizeExtra.Width / 2, sizeExtra.Height / 2 );
            }

            if( m_Shadow.m_nType != ShadowType.None )
            {
                // The shadow and backplane rectangles are computed from the original rect, not the
                // inflated one; Union keeps the bounding box of both.
                rcInvalid = RectangleF.Union( rcInvalid, m_Shadow.GetInvalidRect( rect, device ) );
            }

            if( m_Backplane.m_bVisible )
            {
                rcInvalid = RectangleF.Union( rcInvalid, m_Backplane.GetInvalidRect( rect, device ) );
            }

            return rcInvalid;
        }
        #endregion DRAWING METHODS
    }
}
