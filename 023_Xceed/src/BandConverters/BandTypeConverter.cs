/*
 * Tells the Windows Forms designer how to serialize a Band. Conversion to InstanceDescriptor is
 * reported as supported and yields Band's parameterless constructor with isComplete false, so the
 * band's properties are written separately; other targets go to the base converter.
 */
using System;
using System.ComponentModel;
using System.ComponentModel.Design.Serialization;
using System.Globalization;
using System.Reflection;

using Xceed.Chart.UIControls;


namespace BandConverters
{
	class BandTypeConverter : TypeConverter
	{
		public override bool CanConvertTo( ITypeDescriptorContext context, Type destinationType )
		{

			if( destinationType == typeof( InstanceDescriptor ) )
			{
				return true;
			}

			return base.CanConvertTo(context, destinationType);
		}


		public override object ConvertTo( ITypeDescriptorContext context, CultureInfo culture, object value, Type destinationType )
		{
			if( destinationType == typeof( InstanceDescriptor ) )
			{
				ConstructorInfo ci = typeof( Band ).GetConstructor( Type.EmptyTypes );

				return new InstanceDescriptor( ci, null, false );
			}

			return base.ConvertTo( context, culture, value, destinationType );
		}
	}
}
