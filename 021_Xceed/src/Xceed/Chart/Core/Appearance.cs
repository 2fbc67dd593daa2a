/*
 * Decides how a chart series colours its data points. It holds a fill mode and a line mode, two
 * data series of per-point fill effects and line properties, fallback defaults, and one colour
 * table shared by every instance. GetFillEffect and GetLineProperties choose a value by point
 * index according to the mode, wrapping the index around the series or the table. Cloning,
 * replacing a series and the backpointer methods all pass the object to ReflectorReplicator to set
 * or clear parent links. Lookups that use ParentSeries or the parent therefore need
 * UpdateBackpointers to have run first.
 */
using System;
using System.ComponentModel;
using System.Runtime.InteropServices;
using Xceed.Chart.Utilities;
using Xceed.Chart.GraphicsCore;
using Xceed.Chart.Standard;
using System.Drawing;
using Converters;

namespace Xceed.Chart.Core
{
	/// <summary>
	/// The converter makes this object expandable in a property grid, without its Behavior-category
	/// properties. The parent links below are NonSerialized, so after deserialization they stay
	/// null until UpdateBackpointers or SetParent runs.
	/// </summary>
	[Serializable, ClassInterface(ClassInterfaceType.AutoDual), TypeConverter(typeof(AppearancePropertyConverter))]
    public class Appearance : ICloneable, IRebindable
	{
		/// <summary>
		/// Both modes start as Series. Neither lookup method has a case for Series, so in that mode
		/// both return null.
		/// </summary>
		internal AppearanceFillMode FillModeValue = AppearanceFillMode.Series ;
		internal AppearanceLineMode LineModeValue = AppearanceLineMode.Series ;
		internal DataSeries FillEffectSeries ;
		internal DataSeries LinePropertiesSeries ;

		/// <summary>
		/// Fallbacks returned in DataPoints mode when the matching series is empty or holds null at
		/// the looked-up position.
		/// </summary>
		internal FillEffect DefaultFillEffectValue ;
		internal LineProperties DefaultLinePropsValue ;


		/// <summary>
		/// Derived from BackpointerParent in UpdateBackpointers and cleared with it. SetParent
		/// leaves it unchanged.
		/// </summary>
		[NonSerialized]
		internal SeriesBase ParentSeries;
		[NonSerialized]
		internal IRebindableParent BackpointerParent;
		/// <summary>
		/// Filled once by the static constructor and read modulo its count by both lookup methods.
		/// </summary>
		[NonSerialized]
		static private TypedArrayList m_PredefinedColors;

        /// <exclude/>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public Appearance()
		{
			// Each instance gets its own empty series and its own default objects, so editing one
			// Appearance's defaults does not affect another.
			FillEffectSeries = new DataSeries(DataSeriesType.FillEffect, "FillEffects", DataSeriesMask.FillEffects);
			LinePropertiesSeries = new DataSeries(DataSeriesType.LineProperties, "LineProperties", DataSeriesMask.LineProperties);
			DefaultFillEffectValue = new FillEffect(Color.Red);
			DefaultLinePropsValue = new LineProperties(1, Color.Black);

			CreateNonSerializedObjects();
		}

        /// <exclude/>
        static Appearance()
		{
			// Order matters here, because a colour's position is what index % Count selects. With
			// these 48 entries, index 50 picks the third colour.
			m_PredefinedColors = new TypedArrayList("", typeof(Color));
			
			m_PredefinedColors.Add(Color.FromArgb(255, 128, 128));
			m_PredefinedColors.Add(Color.FromArgb(255, 255, 128));
			m_PredefinedColors.Add(Color.FromArgb(128, 255, 128));
			m_PredefinedColors.Add(Color.FromArgb(128, 255, 255));
			m_PredefinedColors.Add(Color.FromArgb(0, 128, 255));
			m_PredefinedColors.Add(Color.FromArgb(255, 128, 192));
			m_PredefinedColors.Add(Color.FromArgb(255, 0, 0));
			m_PredefinedColors.Add(Color.FromArgb(255, 255, 0));
			m_PredefinedColors.Add(Color.FromArgb(0, 255, 64));
			m_PredefinedColors.Add(Color.FromArgb(0, 255, 255));
			m_PredefinedColors.Add(Color.FromArgb(0, 128, 192));
			m_PredefinedColors.Add(Color.FromArgb(128, 128, 192));
			m_PredefinedColors.Add(Color.FromArgb(255, 0, 255));
			m_PredefinedColors.Add(Color.FromArgb(128, 64, 64));
			m_PredefinedColors.Add(Color.FromArgb(255, 128, 64));
			m_PredefinedColors.Add(Color.FromArgb(0, 255, 0));
			m_PredefinedColors.Add(Color.FromArgb(255, 128, 255));
			m_PredefinedColors.Add(Color.FromArgb(0, 128, 128));
			m_PredefinedColors.Add(Color.FromArgb(0, 64, 128));
			m_PredefinedColors.Add(Color.FromArgb(128, 128, 255));
			m_PredefinedColors.Add(Color.FromArgb(128, 0, 64));
			m_PredefinedColors.Add(Color.FromArgb(125, 255, 0));
			m_PredefinedColors.Add(Color.FromArgb(255, 0, 128));
			m_PredefinedColors.Add(Color.FromArgb(128, 0, 0));
			m_PredefinedColors.Add(Color.FromArgb(255, 128, 0));
			m_PredefinedColors.Add(Color.FromArgb(0, 255, 128));
			m_PredefinedColors.Add(Color.FromArgb(0, 128, 0));
			m_PredefinedColors.Add(Color.FromArgb(0, 128, 64));
			m_PredefinedColors.Add(Color.FromArgb(0, 0, 255));
			m_PredefinedColors.Add(Color.FromArgb(0, 0, 160));
			m_PredefinedColors.Add(Color.FromArgb(128, 0, 128));
			m_PredefinedColors.Add(Color.FromArgb(128, 0, 255));
			m_PredefinedColors.Add(Color.FromArgb(64, 0, 0));
			m_PredefinedColors.Add(Color.FromArgb(128, 64, 0));
			m_PredefinedColors.Add(Color.FromArgb(0, 64, 0));
			m_PredefinedColors.Add(Color.FromArgb(0, 64, 64));
			m_PredefinedColors.Add(Color.FromArgb(0, 0, 128));
			m_PredefinedColors.Add(Color.FromArgb(0, 0, 64));
			m_PredefinedColors.Add(Color.FromArgb(64, 0, 64));
			m_PredefinedColors.Add(Color.FromArgb(64, 0, 128));
			m_PredefinedColors.Add(Color.FromArgb(0, 0, 0));
			m_PredefinedColors.Add(Color.FromArgb(128, 128, 0));
			m_PredefinedColors.Add(Color.FromArgb(128, 128, 64));
			m_PredefinedColors.Add(Color.FromArgb(128, 128, 128));
			m_PredefinedColors.Add(Color.FromArgb(64, 128, 128));
			m_PredefinedColors.Add(Color.FromArgb(192, 192, 192));
			m_PredefinedColors.Add(Color.FromArgb(64, 0, 64));
			m_PredefinedColors.Add(Color.FromArgb(255, 255, 255));
		}


		public object Clone()
		{
			// The replica is bound to the same parent as the source. Because UpdateBackpointers
			// calls ConvertTo on that parent, BackpointerParent must be set before cloning.
			ReflectorReplicator cloner = new ReflectorReplicator();
			Appearance clone = (Appearance)cloner.Replicate(this);
			clone.UpdateBackpointers(BackpointerParent);

			return clone;
		}


        /// <exclude/>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public virtual void UpdateBackpointers(IRebindableParent parent)
		{
			BackpointerParent = parent;
			// ParentSeries is whatever the parent converts to as a SeriesBase. The replicator then
			// passes the parent on to nested objects such as the two series.
			ParentSeries =(SeriesBase) BackpointerParent.ConvertTo(typeof(SeriesBase));

			ReflectorReplicator cloner = new ReflectorReplicator();
			cloner.UpdateBackpointers(this, parent);
		}

        /// <exclude/>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public virtual void ClearBackpointers()
		{
			// Clears both links here, and the replicator clears the links held by nested objects.
			BackpointerParent = null;
			ParentSeries = null;

			ReflectorReplicator cloner = new ReflectorReplicator();
			cloner.ClearBackpointers(this);
		}

        /// <exclude/>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public virtual void CreateNonSerializedObjects()
		{
			ReflectorReplicator cloner = new ReflectorReplicator();
			cloner.CreateNonSerializedObjects(this);
		}

        /// <exclude/>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public virtual IRebindableParent GetParent()
		{
			return BackpointerParent;
		}

        /// <exclude/>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public virtual void SetParent(IRebindableParent parent)
		{
			// Only the raw link is stored. ParentSeries and nested objects are not updated, which
			// takes UpdateBackpointers.
			BackpointerParent = parent;
		}


		[DefaultValue(AppearanceFillMode.Series), Category("General"), Description("Defines the way in which fill effects are applied on the series data points.")]
		public AppearanceFillMode FillMode
		{
			get
			{
				return FillModeValue;
			}
			set
			{
				FillModeValue = value;
			}
		}

		[DefaultValue(AppearanceLineMode.Series), Category("General"), Description("Defines the way in which line properties are applied on the series data points..")]
		public AppearanceLineMode LineMode
		{
			get
			{
				return LineModeValue;
			}
			set
			{
				LineModeValue = value;
			}
		}

		[Category("Data Series"), Description("Data series containing fill effects.")]
		public DataSeries FillEffects
		{
			get
			{
				return FillEffectSeries;
			}
			set
			{
				// RebindSeries receives the field by ref so it can replace it. The replicator then
				// refreshes the parent links across the whole object, so the new series is linked
				// as well.
				DataSeries.RebindSeries(this.BackpointerParent, ref this.FillEffectSeries, value);
				ReflectorReplicator cloner = new ReflectorReplicator();
				cloner.UpdateBackpointers(this, this.BackpointerParent);
			}
		}

		[Category("Data Series"), Description("Data series containing line properties.")]
		public DataSeries LineProperties
		{
			get
			{
				return LinePropertiesSeries;
			}
			set
			{
				// Same sequence as the FillEffects setter: rebind through the ref field, then
				// refresh all parent links.
				DataSeries.RebindSeries(this.BackpointerParent, ref this.LinePropertiesSeries, value);
				ReflectorReplicator cloner = new ReflectorReplicator();
				cloner.UpdateBackpointers(this, this.BackpointerParent);
			}
		}

		[Category("Default Appearance"), Description("The default fill effect. Used when the Mode property is set to DataPoints, but the user has not specified any data point Fill Effects")]
		public FillEffect DefaultFillEffect
		{
			get
			{
				return this.DefaultFillEffectValue;
			}
			set
			{
				// The reference is stored without rebinding. GetFillEffect rebinds the default
				// each time it hands it out.
				this.DefaultFillEffectValue = value;
			}
		}

		[Category("Default Appearance"), Description("The default line properties. Used when the Mode property is set to DataPoints, but the user has not specified any data point Line properties")]
		public LineProperties DefaultLineProps
		{
			get
			{
				return this.DefaultLinePropsValue;
			}
			set
			{
				// Stored as given. GetLineProperties returns it without touching its backpointers.
				this.DefaultLinePropsValue = value;
			}
		}

		#region internal

		internal FillEffect GetFillEffect(int index)
		{
			FillEffect fillEffect = null;

			ChartControlBase chartControl = (ChartControlBase)BackpointerParent.ConvertTo(typeof(ChartControlBase));

				// In DataPoints mode the effect comes from the series, falling back to the
				// default. In Predefined mode a new solid effect is built from the colour table.
				// Every returned effect is first bound to the owner chart control of ParentSeries.
				switch (FillModeValue)
				{
					case AppearanceFillMode.DataPoints:
						if (FillEffectSeries.Count == 0)
						{
							DefaultFillEffectValue.UpdateBackpointers(ParentSeries.OwnerChartControl);
							return DefaultFillEffectValue;
						}
						
						// The index wraps around the series, so with 3 fill effects index 7 reads
						// entry 7 % 3 = 1.
						fillEffect = (FillEffect) FillEffectSeries[ index % FillEffectSeries.Count ];
						if (fillEffect == null)
						{
							DefaultFillEffectValue.UpdateBackpointers(ParentSeries.OwnerChartControl);
							return DefaultFillEffectValue;
						}
						fillEffect.UpdateBackpointers(ParentSeries.OwnerChartControl);
						break;
					case AppearanceFillMode.Predefined:
						// A new object is built on every call, so a caller changing the returned
						// effect does not alter the shared colour table or later results.
						fillEffect = new FillEffect();
						fillEffect.UpdateBackpointers(ParentSeries.OwnerChartControl);
						fillEffect.SetSolidColor((Color) m_PredefinedColors[ index % m_PredefinedColors.Count ]);
						break;
				}

			return fillEffect;
		}


		/// <summary>
		/// Mirrors GetFillEffect but never updates backpointers on the value it returns.
		/// </summary>
		internal LineProperties GetLineProperties(int index)
		{
			LineProperties lpProps = null;

			switch (LineModeValue)
			{
				case AppearanceLineMode.DataPoints:
					if (LinePropertiesSeries.Count == 0)
					{
						return DefaultLinePropsValue;
					}
					// The index wraps the same way as for fill effects, so with 4 entries index 9
					// reads entry 1.
					lpProps = (LineProperties) LinePropertiesSeries[ index % LinePropertiesSeries.Count ];
					if (lpProps == null)
					{
						return DefaultLinePropsValue;
					}						
					break;
				case AppearanceLineMode.Predefined:
					// Each call builds new line properties from the colour at index % 48, passing
					// 1 as the first argument.
					lpProps = new LineProperties(1, (Color) m_PredefinedColors[ index % m_PredefinedColors.Count ]);
					break;
			}
			return lpProps;
		}

		#endregion
	}
}
