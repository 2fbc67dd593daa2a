/*
 * Type converter that lets an object expand in a property grid. It lists only the object's
 * browsable properties that are not marked EditorBrowsable Never.
 */
namespace PropertyConverters
{
	using System;
	using System.ComponentModel;
	using System.Windows.Forms;

	internal class FilteredPropertyConverter : ExpandableObjectConverter
	{
		public override bool GetPropertiesSupported(ITypeDescriptorContext context)
		{
			return true;
		}

		public override PropertyDescriptorCollection GetProperties(ITypeDescriptorContext context, object value, Attribute[] attributes)
		{
			// With no context or no value there is nothing to expand, so null is returned instead
			// of an empty collection.
			if (context == null || value == null)
			{
				return null;
			}
			PropertyDescriptorCollection browsableProperties = TypeDescriptor.GetProperties(value, new Attribute[] { new BrowsableAttribute(true) });
			PropertyDescriptorCollection visibleProperties = new PropertyDescriptorCollection(null);
			for (int index = 0; index < browsableProperties.Count; index++)
			{
				try
				{
					PropertyDescriptor property = browsableProperties[index];
					// Contains compares the attribute's state, so properties marked Always or
					// Advanced are kept and only those marked Never are dropped.
					if (!property.Attributes.Contains(new EditorBrowsableAttribute(EditorBrowsableState.Never)))
					{
						visibleProperties.Add(property);
					}
				}
				catch (Exception ex)
				{
					MessageBox.Show(ex.Message);
				}
			}
			return visibleProperties;
		}
	}
}
