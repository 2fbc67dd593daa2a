/*
 * Holds the state shared by every axis scale. Two settings are serialized: automatic labels and
 * the minor tick count. The rest exists only at run time: the computed bounds, the tick lists and
 * the tick helpers. UpdateBackpointers binds the scale to its parent and resolves the owning Axis.
 * It then adopts that axis's major and minor tick caches and wires them so the tick generator
 * fills the major list and the subdivider reads that list and writes the minor list. The bound
 * calculation and text rendering hooks are empty here for derived scales to override.
 * CollectSeriesInflation merges the inflation ranges of the series joined to the axis.
 */
#region Usings

using System;
using System.ComponentModel;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

using Xceed.Chart.Utilities;
using Xceed.Chart.Standard;
using Xceed.Chart.GraphicsGL;
using Xceed.Chart.GraphicsCore;
using Xceed.Chart.Graphics2D;
using Xceed.Chart.Scaling;
using Xceed.Chart.Ticks;
using Charting.Ranges;

#endregion usings

namespace Xceed.Chart.Core
{
	[Serializable]
	[ClassInterface(ClassInterfaceType.AutoDual)]
	public class AxisScale : ICloneable, IRebindable
	{
		/// <summary>
		/// Read by derived scales when rendering texts, to choose generated tick labels over the
		/// axis label list.
		/// </summary>
		internal bool autoLabelsEnabled;
		internal int minorTickCountValue;

		/// <summary>
		/// Becomes the axis's own MajorTickCache in UpdateBackpointers and stays null before then,
		/// so tick and text code must not run until the scale is bound.
		/// </summary>
		[NonSerialized]
		internal TypedArrayList majorTicks;
		[NonSerialized]
		internal TypedArrayList minorTicks;
		[NonSerialized]
		internal bool backpointersUpdated;
		/// <summary>
		/// Working bounds of the scale: derived scales set them in CalculateMinMax and widen them
		/// during inflation.
		/// </summary>
		[NonSerialized]
		internal double minValue;
		[NonSerialized]
		internal double maxValue;
		/// <summary>
		/// Excluded from serialization, so after deserialization these helpers stay null until
		/// CreateNonSerializedObjects recreates them.
		/// </summary>
		[NonSerialized, ChildField]
		internal TickGenerator majorTickBinder;
		[NonSerialized, ChildField]
		internal TickSubdivider tickBindings;
		[NonSerialized]
		internal Axis axis;
		[NonSerialized]
		internal IRebindableParent parent;

		#region Public properties

		[Category("Axis Texts")]
		[Description("When set to false labels are extracted from the Labels collection of the axis. When set to true labels are automatically generated from this axis scale (if it is the active one)")]
		[DefaultValue( true )]
		public bool AutoLabels
		{
			get
			{
				return autoLabelsEnabled;
			}
			set
			{
				autoLabelsEnabled = value;
			}
		}

		[Description( "Controls the count of the automatic minor ticks between two major ticks" )]
		[DefaultValue( 0 )]
		[Category( "Ticks" )]
		public int MinorTickCount
		{
			get
			{
				return minorTickCountValue;
			}
			set
			{
				minorTickCountValue = value;
			}
		}

		#endregion //Public properties

		#region Constructors

		[MethodImpl(MethodImplOptions.NoInlining),
		 EditorBrowsable(EditorBrowsableState.Never)]
		public AxisScale()
		{
			this.autoLabelsEnabled = true;
			this.minorTickCountValue = 0;

			// The helpers must exist before UpdateBackpointers passes them the tick lists.
			this.CreateNonSerializedObjects();
		}

		#endregion //Constructors

		#region IRebindable Members

		[MethodImpl(MethodImplOptions.NoInlining)]
		public object Clone()
		{
			ReflectorReplicator replicator = new ReflectorReplicator();
			// The replica shares no parent link until UpdateBackpointers runs, so it is rebound to
			// this scale's parent, when there is one, before it is returned.
			AxisScale returnValue = (AxisScale)replicator.Replicate( this );

			if( this.parent != null )
			{
				returnValue.UpdateBackpointers( this.parent );
			}
			return returnValue;
		}

		[MethodImpl(MethodImplOptions.NoInlining),
		 EditorBrowsable(EditorBrowsableState.Never)]
		public virtual void UpdateBackpointers( IRebindableParent parent )
		{
			this.parent = parent;
			// The parent must convert to an Axis, because axis is dereferenced a few lines below
			// to fetch the tick caches.
			this.axis = (Axis)parent.ConvertTo( typeof( Axis ) );

			ReflectorReplicator replicator = new ReflectorReplicator();
			replicator.UpdateBackpointers( this, this.parent );

			backpointersUpdated = true;
			// The lists are shared, not copied. The generator fills the same major list that the
			// subdivider reads, and the subdivider writes into the axis's minor cache, so both
			// caches are filled in place.
			this.majorTicks = axis.MajorTickCache;
			this.minorTicks = axis.MinorTickCache;

			this.majorTickBinder.SetTickBuffer(this.majorTicks); 
			this.tickBindings.SetSourceValues(this.majorTicks);
			this.tickBindings.SetOutputBuffer(minorTicks);
		}

		[MethodImpl(MethodImplOptions.NoInlining),
		 EditorBrowsable(EditorBrowsableState.Never)]
		public virtual void ClearBackpointers()
		{
			ReflectorReplicator replicator = new ReflectorReplicator();
			replicator.ClearBackpointers( this );
		}

		[MethodImpl(MethodImplOptions.NoInlining),
		 EditorBrowsable(EditorBrowsableState.Never)]
		public virtual void CreateNonSerializedObjects()
		{
			// Only missing helpers are created, so repeated calls keep the existing instances and
			// any wiring already given to them.
			if( this.majorTickBinder == null )
			{
				this.majorTickBinder = new TickGenerator();
			}
			if( this.tickBindings == null )
			{
				this.tickBindings = new TickSubdivider();
			}
		}

		[MethodImpl(MethodImplOptions.NoInlining),
		 EditorBrowsable( EditorBrowsableState.Never )]
		public virtual IRebindableParent GetParent()
		{
			return this.parent;
		}

		[MethodImpl(MethodImplOptions.NoInlining),
		 EditorBrowsable( EditorBrowsableState.Never )]
		public virtual void SetParent( IRebindableParent parent )
		{
			this.parent = parent;
		}

		#endregion //IRebindable Members

		#region Protected methods

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal virtual void ConvertMinMax()
		{
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal virtual void CalculateMinMax()
		{
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal virtual void InflateWithSeries()
		{
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal virtual void CalculateMajorTicks()
		{
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal virtual void CalculateMinorTicks()
		{
		}

		#endregion //Protected methods

		#region Internal methods

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal virtual double GetTotal()
		{
			// The absolute value keeps the span positive even if the bounds are reversed; for
			// example, min 10 and max 2 give 8.
			return Math.Abs( this.maxValue - this.minValue );
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal virtual void RenderTexts( SceneGL scene )
		{
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal virtual void RenderTexts2D( SceneGDI scene )
		{
		}

		#endregion

		[MethodImpl( MethodImplOptions.NoInlining )]
		internal void CollectSeriesInflation( ref ValueRange result )
		{
			// Reset first so the result holds only this call's merge. With no joined series it
			// stays in its reset state.
			result.Reset();

			//Join all series of this axis
			TypedArrayList joinedSeries = new TypedArrayList( typeof( int ) );
			// Fills joinedSeries with the indices, into the chart's Series collection, of the
			// series joined to this axis.
			this.axis.OwnerChart.Axes.GetJoinedList( this.axis.AxisIndex, ref joinedSeries );

			SeriesBase currentSerie = null;
			// A single instance is refilled by each GetInflateMinMax call and merged into result
			// before the next series overwrites it.
			ValueRange currentSerieResult = new ValueRange();			

			for( int i = 0; i < joinedSeries.Count; i++ )
			{
				currentSerie = this.axis.OwnerChart.Series[ (int)joinedSeries[ i ] ];
				currentSerie.GetInflateMinMax( this.axis, currentSerieResult );

				result.MergeWith( currentSerieResult );
			}
		}
	}
}
