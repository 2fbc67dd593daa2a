/*
 * Holds the settings for drawing empty data points: a display mode plus the markers, fill effect
 * and line properties used with it. The constructor sets markers visible and mode Normal, then
 * lets the replicator build the non-serialized members. The parent reference is not serialized, so
 * after deserialization it is null until UpdateBackpointers or SetParent sets it. Clone builds a
 * replica through the replicator and rebinds it to the same parent.
 */
using System;
using System.ComponentModel;
using System.Runtime.InteropServices;
using System.Windows.Forms;

using Xceed.Chart.Utilities;
using Xceed.Chart.GraphicsCore;
using Xceed.Chart.Standard;



namespace Xceed.Chart.Core
{
    [ClassInterface(ClassInterfaceType.AutoDual)]
    [Serializable]
    [TypeConverter(typeof(ExpandableObjectConverter))]
    public class EmptyDataPointsAppearance: ICloneable, IRebindable
    {
        internal Markers markers;
        internal EmptyDataPointsAppearanceMode mode;
        internal FillEffect fillEffect;
        internal LineProperties m_lineProps;
        /// <summary>
        /// Owner of this object; ClearBackpointers and SetParent change only this field, leaving
        /// markers, fill and line objects untouched.
        /// </summary>
        [NonSerialized]
        internal IRebindableParent parent;
        
        [EditorBrowsable(EditorBrowsableState.Never)]
        public EmptyDataPointsAppearance()
        {
            markers = new Xceed.Chart.Core.Markers();
            markers.Visible = true;
            mode = Core.EmptyDataPointsAppearanceMode.Normal;
            fillEffect = new Xceed.Chart.Standard.FillEffect();
            m_lineProps = new Xceed.Chart.Standard.LineProperties();
            // Called last, after the serialized members exist, so the replicator works on a fully
            // built instance.
            CreateNonSerializedObjects();
        }

        [EditorBrowsable( EditorBrowsableState.Never )]
        public virtual void UpdateBackpointers( IRebindableParent parent )
        {
            // Sets this object's own parent before handing both to the replicator for its
            // rebinding pass.
            this.parent = parent;
            ReflectorReplicator replicator = new ReflectorReplicator();
            replicator.UpdateBackpointers( this, parent );
        }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public virtual void CreateNonSerializedObjects()
        {
            ReflectorReplicator replicator = new ReflectorReplicator();
            replicator.CreateNonSerializedObjects( this );
        }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public virtual void ClearBackpointers()
        {
            parent = null;			
        }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public virtual IRebindableParent GetParent()
        {
            return parent;
        }
        
        [EditorBrowsable(EditorBrowsableState.Never)]
        public virtual void SetParent(IRebindableParent parent )
        {
            this.parent = parent ;
        }

        public object Clone()
        {
            ReflectorReplicator replicator = new ReflectorReplicator();
            EmptyDataPointsAppearance clone = 
                ( EmptyDataPointsAppearance ) replicator.Replicate( this );
            // The replica gets this instance's parent, so the copy and the original report the
            // same owner.
            clone.UpdateBackpointers( parent );
            return clone;
        }

        /// <summary>
        /// Matches the Normal set in the constructor, so the designer treats Normal as the
        /// unchanged value.
        /// </summary>
        [DefaultValue( Xceed.Chart.Core.EmptyDataPointsAppearanceMode.Normal ), Category( "Empty Data Points Appearance" )]
        [Description("Specifies the way in which empty data points are visualized")]
        public Core.EmptyDataPointsAppearanceMode Mode
        {
            get
            {
                return mode;
            }
            set
            {
                mode = value;
            }
        }

        [Category("Empty Data Points Appearance")]
        [Description("Controls the appearance of the empty data points markers when the Mode is set to Marker")]
        public Xceed.Chart.Core.Markers Markers
        {
            get
            {
                return markers;
            }
            set
            {
                // Stores the given object as is; nothing here copies it or rebinds it to parent.
                markers = value;
            }
        }

        [Category("Empty Data Points Appearance")]
        [Description("Controls the fill effect applied to the empty data points when the Mode is set to DifferentAppearance")]
        public Xceed.Chart.Standard.FillEffect FillEffect
        {
            get
            {
                return fillEffect;
            }
            set
            {
                // Stores the given object as is; nothing here copies it or rebinds it to parent.
                fillEffect = value;
            }
        }

        [Category("Empty Data Points Appearance")]
        [Description("Controls the line properties applied to the empty data points when the Mode is set to DifferentAppearance")]
        public Xceed.Chart.Standard.LineProperties LineProps
        {
            get
            {
                return m_lineProps;
            }
            set
            {
                // Stores the given object as is; nothing here copies it or rebinds it to parent.
                m_lineProps = value;
            }
        }
    }
}
