using System;
using System.Windows.Forms;
using System.Drawing.Design;
using System.Drawing.Drawing2D;
using System.ComponentModel;
using Xceed.Chart.Utilities;
using Xceed.Chart.Core;
using Xceed.Chart.GraphicsCore;
using Xceed.Chart.Standard;
using System.Runtime.InteropServices;

namespace Xceed.Chart.Core
{
	/// <summary>
	/// A series that displays data points in nominal (non-regular intervals) values for the horizontal dimension.
	/// </summary>
	[ClassInterface( ClassInterfaceType.AutoDual )]
	[Serializable()]
	public abstract class XYScatterSeries : Series
	{
		#region CONSTRUCTORS
		/// <summary>
		/// Initializes a new XYScatterSeries.
		/// </summary>
		[EditorBrowsable( EditorBrowsableState.Never )]
		public XYScatterSeries()
		{
			// Custom X positions are off by default, so points use evenly spaced categories until
			// UseXValues is set.
			useXValuesFlag = false;
			xValueSeries = new DataSeries( DataSeriesType.Double, "XValues", DataSeriesMask.XValues );
		}
		#endregion CONSTRUCTORS
		#region PROPERTIES
		/// <summary>
		/// Specifies whether the series should use custom X positions for the data points.
		/// </summary>
		[DefaultValue( false )]
		[Category( "Options" )]
		[Description( "Specifies whether the series should use custom X positions for the data points." )]
		public bool UseXValues
		{
			get
			{
				return useXValuesFlag;
			}
			set
			{
				useXValuesFlag = value;
			}
		}

		
		/// <summary>
		/// data Series holding the X values of the series data points.
		/// </summary>
		[Category( "Data Series" )]
		[Description( "data Series holding the X values of the series data points." )]
		public DataSeries XValues
		{
			get
			{
				return xValueSeries;
			}

			set
			{
				// Rebinding through the parent replaces the reference field in place, so the
				// replaced series stops being bound to this series' parent.
				DataSeries.RebindSeries( ParentRebindable, ref xValueSeries, value );
				// The new DataSeries must point back to this series, so its back-pointers are
				// rebuilt once it is assigned.
				ReflectorReplicator ptLinks = new ReflectorReplicator();
				ptLinks.UpdateBackpointers( this, this );			
			}
		}
		#endregion
		#region METHODS
		/// <summary>
		/// Adds a new data point (without label) to the series, using the specified X position.
		/// </summary>
		/// <param name="value">The height of the data point.</param>
		/// <param name="x">The horizontal position of the data point.</param>
		public void AddXY( double value, double x )
		{
			// Each overload appends to every data series it touches, so values and X positions
			// keep the same index for the same point.
			this.ValueDataSeries.Add( value );
			this.XValues.Add( x );
		}
		
		/// <summary>
		/// Adds a new data point (with label) to a series, using the specified X position.
		/// </summary>
		/// <param name="value">The height of the data point.</param>
		/// <param name="x">The horizontal position of the data point.</param>
		/// <param name="label">The label that is applied to the data point.</param>
		public void AddXY( double value, double x, string label )
		{
			this.ValueDataSeries.Add( value );
			this.XValues.Add( x );
			this.LabelDataSeries.Add( label );
		}
		
		/// <summary>
		/// Adds a new data point (with label and fill effect) to a series, using the specified X position.
		/// </summary>
		/// <param name="value">The height of the data point.</param>
		/// <param name="x">The horizontal position of the data point.</param>
		/// <param name="label">The label that is applied to the data point.</param>
		/// <param name="fe">The FillEffect that is applied to the data point.</param>
		public void AddXY( double value, double x, string label, FillEffect fe )
		{
			this.ValueDataSeries.Add( value );
			this.XValues.Add( x );
			this.LabelDataSeries.Add( label );

			// Override elements are added only when given, so a null style leaves the point with
			// the series defaults.
			if( fe != null )
				this.OverrideElements.Add( fe );
		}
		

		/// <summary>
		/// Adds a new data point (with label and fill effect) to a series, using the specified X position.
		/// </summary>
		/// <param name="value">The height of the data point.</param>
		/// <param name="x">The horizontal position of the data point.</param>
		/// <param name="label">The label that is applied to the data point.</param>
		/// <param name="fe">The FillEffect that is applied to the data point.</param>
		/// <param name="lp">The LineProperties that is applied to the data point.</param>
		public void AddXY( double value, double x, string label, FillEffect fe, LineProperties lp )
		{
			this.ValueDataSeries.Add( value );
			this.XValues.Add( x );
			this.LabelDataSeries.Add( label );

			if( fe != null )
				this.OverrideElements.Add( fe );

			// A point given both styles adds two override elements, the fill effect first and then
			// the line properties.
			if( lp != null )
				this.OverrideElements.Add( lp );
		}
		
		/// <summary>
		/// Returns a collection of DataSeries containing the  DataSeries matching the target DataSeriesMask received as parameter.
		/// </summary>
		/// <param name="included">Include the DataSeries matching this DataSeriesMask.</param>
		/// <param name="excluded">Exclude the collection that match this DataSeriesMask.</param>
		/// <param name="forceAlign">Force the Alignment of all DataSeries in the collection or not.</param>
		/// <returns>A DataSeriesCollection that matches the DataSeriesMask.</returns>
		public override DataSeriesCollection GetDataSeries(DataSeriesMask included, DataSeriesMask excluded, bool forceAlign)
		{
			DataSeriesCollection c = base.GetDataSeries(included, excluded, forceAlign);

			// XValues is included only when its mask is in the included set and not in the
			// excluded set.
			if( MatchesMask(included, excluded, DataSeriesMask.XValues) )
			{
				c.Add( this.XValues );
			}


			// The X values are added after the base series, so alignment is checked over the whole
			// set; a misaligned set is returned unchanged unless forceAlign is set.
			if( c.IsAligned() == false )
				if( forceAlign )
					c.Align();


			return c;
		}
		
		
		/// <summary>
		/// Returns the string that represents the format of the specified series.
		/// </summary>
		/// <param name="index">The index of the series.</param>
		/// <param name="sFormatString">The format string of the serie.</param>
		/// <returns>The string that represents the format().</returns>
		internal override string GetFormattedString( int index, string sFormatString )
		{
			// A null format string yields an empty label instead of an exception.
			if( sFormatString == null )
				return "";
			
			string sResult = sFormatString;
			// The X token is replaced before the base tokens are handled, so the base formatting
			// receives text in which "%XValue" is already filled.
			ReplaceDataSeriesToken("%XValue", this.XValues, index, ref sResult);
				
			sResult = base.GetFormattedString( index, sResult );

			return sResult;
		}



		/// <summary>
		/// Returns the minimum value of all DataSeries along the specified dimension.
		/// </summary>
		/// <param name="DimType">The dimension along which to look for the minimum value.</param>
		/// <param name="nAxisId">The id of the axis relative to the dimension. (e.g. if the chart has three horizontal axis, the id of the second axis is 1).</param>
		/// <returns>The minimum value stored in the series along the specified dimension.</returns>
		internal override object GetMinValue( DimensionType DimType, int nAxisId )
		{
			if( DimType == DimensionType.X )
			{
				// The X range comes from XValues only when UseXValues is set; otherwise it is
				// taken from category positions.
				if( useXValuesFlag )
					return this.XValues.GetMinimumValue();
				else
					return 0;
			}

			return base.GetMinValue (DimType, nAxisId);
		}
		


		/// <summary>
		/// Returns the maximum value of all DataSeries along the specified dimension.
		/// </summary>
		/// <param name="DimType">The dimension along which to look for the maximum value.</param>
		/// <param name="nAxisId">The id of the axis relative to the dimension. (e.g. if the chart has three horizontal axis, the id of the second axis is 1).</param>
		/// <returns>The maximum value stored in the series along the specified dimension.</returns>
		internal override object GetMaxValue( DimensionType DimType, int nAxisId )
		{
			if( DimType == DimensionType.X )
			{
				if( useXValuesFlag )
					return this.XValues.GetMaximumValue();
				else
					return GetCategoriesCount() - 1;
			}

			return base.GetMaxValue (DimType, nAxisId);
		}




		/// <summary>
		/// Returns the number of categories that the series has.
		/// </summary>
		/// <returns>Returns the number of categories that the series has.</returns>
		internal override int GetCategoriesCount()
		{
			int nCount = base.GetCategoriesCount();

			if( useXValuesFlag )
			{
				// Only the points that have an X position can be placed, so the count is capped by
				// XValues: 10 values with 7 X positions give 7 categories.
				if( nCount > this.XValues.Count )
					nCount = this.XValues.Count;
			}

			return nCount;
		}


		


		/// <summary>
		/// Replaces the DataSeries of the right type by a new DataSeries.
		/// </summary>
		/// <param name="col">The collection to use to update the DataSeries.</param>
		internal override void SetDataSeries( DataSeriesCollection col )
		{
			// The base series are replaced first, and the X values after that.
			base.SetDataSeries(col);

			foreach( DataSeries ds in col )
			{
				// Only a series whose mask is exactly XValues replaces the X values; if several
				// match, the last one wins.
				if( ds.Mask == DataSeriesMask.XValues )
					this.XValues = ds;
			}

		}
		#endregion METHODS
		
		#region DATA MEMBERS
		internal DataSeries xValueSeries;
		internal bool useXValuesFlag;
		#endregion DATA MEMBERS
	}
}
