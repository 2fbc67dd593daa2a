/*
 * Splits the bar series of a chart's series collection into groups and records where one given
 * series lands. Each group is a SeriesGroupCalculator that holds series indexes and a stack mode.
 * BuildGroups must run first, because it stores the collection that FindSeries and
 * HasActiveGroupedSeries read through the stored indexes. Clustered bars each open a group,
 * stacked and stacked-percent bars join the latest group, and a Series-mode bar discards the
 * groups before it.
 */
using System;
using System.ComponentModel;
using System.Runtime.InteropServices;
using Xceed.Chart.Core;
using Xceed.Chart.Utilities;

namespace Charts.BarGrouping
{

	[EditorBrowsable(EditorBrowsableState.Never)]
	[ClassInterface(ClassInterfaceType.AutoDual)]
	internal class BarGroupCollection : ICloneable
	{
		/// <summary>
		/// Holds only SeriesGroupCalculator items, in the order BuildGroups opened them; a group's
		/// position here is the groupIndex handed out.
		/// </summary>
		public TypedArrayList groups;

		/// <summary>
		/// Set by BuildGroups and passed to every group it creates; null until BuildGroups runs.
		/// </summary>
		private SeriesCollection seriesCollection;

		public BarGroupCollection()
		{
			this.groups = new TypedArrayList(typeof(SeriesAggregation.SeriesGroupCalculator));
		}

		public object Clone()
		{
			ReflectorReplicator reflectorReplicator = new ReflectorReplicator();
			BarGroupCollection clone
				= (BarGroupCollection)(reflectorReplicator.Replicate(this));
			return clone;
		}

		/// <summary>
		/// Rebuilds the groups from scratch, walking bars in collection order. Example: bars A
		/// Clustered, B Stacked and C Clustered give groups [A,B] and [C]. For series C that yields
		/// groupIndex 1 and indexInGroup 0; for B it yields 0 and 1. If series is not a bar in the
		/// collection, both refs keep their incoming values.
		/// </summary>
		internal void BuildGroups(Series series, SeriesCollection collection, ref int groupIndex, ref int indexInGroup)
		{
			this.seriesCollection = collection;
			ClearGroups();
			bool found = false;
		    for (int i = collection.FindFirstIndexOfType(SeriesType.Bar);
		             i != -1;
		             i = collection.FindNextIndexOfType(SeriesType.Bar, i))
		    {
		        BarSeries barSeries = (BarSeries)collection[i];
		        switch (barSeries.MultiBarMode)
		        {
		            case MultiBarMode.Series:
		                // Once the target is placed, a later Series-mode bar ends the build rather
		                // than discarding the group that holds it.
		                if (found)
		                    return;
		                ClearGroups();
		                AddGroup(i);
		                break;
		            case MultiBarMode.Clustered:
		                AddGroup(i);
		                break;
		            case MultiBarMode.Stacked:
		                AddStacked(i);
		                break;
		            case MultiBarMode.StackedPercent:
		                AddStackedPercent(i);
		                break;
		        }
		        if (!found)
		        {
		            // The check runs after the bar is added, so a matched target sits at the end
		            // of the last group.
		            found = ((object)barSeries == (object)series);
		            if (found)
		            {
		                groupIndex = groups.Count - 1;
		                indexInGroup = ((SeriesAggregation.SeriesGroupCalculator)groups[groups.Count - 1]).SeriesIndexes.Count - 1;
		            }
		        }
		    }
		}

		internal void ClearGroups()
		{
		    this.groups.Clear();
		}

		internal int GetGroupCount()
		{
		    return this.groups.Count;
		}

		internal zvdin0New6MdWS3g63.StackMode GetGroupMode(int groupIndex)
		{
		    return ((SeriesAggregation.SeriesGroupCalculator)this.groups[groupIndex]).AggregateMode;
		}

		internal bool FindSeries(BarSeries series, ref int groupIndex, ref int indexInGroup)
		{
			for (int i = 0; i < this.groups.Count; i++)
			{
				SeriesAggregation.SeriesGroupCalculator group = (SeriesAggregation.SeriesGroupCalculator)this.groups[i];
				for (int j = 0; j < group.SeriesIndexes.Count; j++)
				{
					// Matches by reference, not by value equality.
					BarSeries barSeries = (BarSeries)this.seriesCollection[(int)group.SeriesIndexes[j]];
					if ((object)series == (object)barSeries)
					{
						groupIndex = i;
						indexInGroup = j;
						return true;
					}
				}
			}
			return false;
		}

		internal bool HasActiveGroupedSeries()
		{
            // Returns false when there are no groups or when every grouped series is hidden.
            for (int i = 0; i < groups.Count; i++)
            {
                SeriesAggregation.SeriesGroupCalculator group = (SeriesAggregation.SeriesGroupCalculator)groups[i];
                for (int j = 0; j < group.SeriesIndexes.Count; j++)
                {
                    SeriesBase seriesBase = seriesCollection[(int)group.SeriesIndexes[j]];
                    if (seriesBase.IsVisible)
                        return true;
                }
            }
            return false;
		}

		private void AddGroup(int seriesIndex)
		{
			SeriesAggregation.SeriesGroupCalculator group = new SeriesAggregation.SeriesGroupCalculator();
			group.SeriesCollection = this.seriesCollection;
			group.AddSeriesIndex(seriesIndex);
			groups.Add(group);
		}

		private void AddStacked(int seriesIndex)
		{
			// Stacked bars join the last group, the one opened by an earlier Series or Clustered
			// bar, or open one when there is none. The last stacked or percent bar added decides
			// the group's mode.
			if (groups.Count == 0)
			{
				AddGroup(seriesIndex);
				((SeriesAggregation.SeriesGroupCalculator)groups[0]).AggregateMode = zvdin0New6MdWS3g63.StackMode.Stacked;
				return;
			}
			SeriesAggregation.SeriesGroupCalculator group = (SeriesAggregation.SeriesGroupCalculator)groups[groups.Count - 1];
		    group.SeriesIndexes.Add(seriesIndex);
		    group.AggregateMode = zvdin0New6MdWS3g63.StackMode.Stacked;
		}

		private void AddStackedPercent(int seriesIndex)
		{
			// Same as AddStacked, except the group is marked for percent stacking.
			if (groups.Count == 0)
			{
				AddGroup(seriesIndex);
				((SeriesAggregation.SeriesGroupCalculator)groups[0]).AggregateMode = zvdin0New6MdWS3g63.StackMode.StackedPercent;
				return;
			}
			SeriesAggregation.SeriesGroupCalculator group = (SeriesAggregation.SeriesGroupCalculator)groups[groups.Count - 1];
		    group.SeriesIndexes.Add(seriesIndex);
		    group.AggregateMode = zvdin0New6MdWS3g63.StackMode.StackedPercent;
		}
	}
}
