/*
 * Supplies the property list a property grid shows when a DataSeries is expanded, keeping only
 * browsable properties and hiding DefaultValue and MaxLength unless the series holds doubles.
 */
using System;
using System.ComponentModel;
using System.Windows.Forms;

using Xceed;
using Xceed.Chart.Core;

namespace Xceed.Chart.Converters
{
	/// <summary>
	/// Type converter that exposes the browsable properties of a DataSeries.
	/// </summary>
	[EditorBrowsable(EditorBrowsableState.Never)]
	internal class DataSeriesConverter : ExpandableObjectConverter
	{
		public DataSeriesConverter()
		{
		}

		public override bool GetPropertiesSupported(ITypeDescriptorContext context)
		{
			return true;
		}

		public override PropertyDescriptorCollection GetProperties(ITypeDescriptorContext context, 
			object obj, 
			Attribute[] atts)
		{
			// Returning null for a missing context, a null object or a non-DataSeries object
			// leaves the grid with no child properties to show.
			if (context == null || obj == null)
				return null;
			if (!(obj is DataSeries))
				return null;
			DataSeries ds = obj as DataSeries;
			PropertyDescriptorCollection raw = TypeDescriptor.GetProperties(obj,
				new System.Attribute[] {new BrowsableAttribute(true)});
			PropertyDescriptorCollection result = new PropertyDescriptorCollection(null);
			for (int i=0; i<raw.Count; i++)
			{
				try
				{
					PropertyDescriptor pd = raw[i];
					// Example: a String series drops both DefaultValue and MaxLength, while a
					// Double series keeps them.
					if (pd.Name == "DefaultValue" && ds.DataSeriesType != DataSeriesType.Double)
						continue;
					if (pd.Name == "MaxLength" && ds.DataSeriesType != DataSeriesType.Double)
						continue;
					result.Add(pd);
				}
				catch(Exception e)
				{
					MessageBox.Show(e.Message);
				}
			}
			return result;
		}
	}
}
