/*
 * Gives a property grid an expandable view of an object that lists its browsable properties but
 * leaves out those in the Behavior category.
 */
using System;
using System.ComponentModel;
using System.Drawing.Design;
using System.Reflection;

namespace Converters
{
	[EditorBrowsable(EditorBrowsableState.Never)]
	internal class AppearancePropertyConverter : System.ComponentModel.ExpandableObjectConverter
	{
		public AppearancePropertyConverter() {}

		public override bool GetPropertiesSupported(System.ComponentModel.ITypeDescriptorContext context)
		{
			return true;
		}

		/// <summary>
		/// Returns null when either the context or the value is missing, so nothing is expanded.
		/// Otherwise it copies each browsable descriptor into a fresh collection. The filter
		/// argument is never read, because the Browsable(true) filter is fixed.
		/// </summary>
		public override System.ComponentModel.PropertyDescriptorCollection GetProperties(System.ComponentModel.ITypeDescriptorContext context, Object value, System.Attribute[] filter)
		{
			if (context == null || value == null)
			{
				return null;
			}

			Object valueToDescribe = value;

			System.ComponentModel.PropertyDescriptorCollection originalPropDesc = System.ComponentModel.TypeDescriptor.GetProperties(valueToDescribe, new System.Attribute[] {new System.ComponentModel.BrowsableAttribute(true)}); 
			System.ComponentModel.PropertyDescriptorCollection newPropDesc = new System.ComponentModel.PropertyDescriptorCollection(null);

			for (int i = 0; i < originalPropDesc.Count; ++ i)
			{
				try
				{
					System.ComponentModel.PropertyDescriptor pd = originalPropDesc[i];
					// Contains compares attributes by equality, so a property tagged with category
					// Behavior is dropped, while one with any other category or none is kept.
					if(! pd.Attributes.Contains(new System.ComponentModel.CategoryAttribute("Behavior")) )
						newPropDesc.Add(pd);
				}
				catch(Exception exc)
				{
					System.Windows.Forms.MessageBox.Show(exc.Message);
				}
			}

			return newPropDesc;
		}
	}
}
