using System;
using System.Xml.Serialization;

namespace Xceed.Chart.Utilities
{
	/// <summary>
	/// Structure to hold a key value pair.
	/// </summary>
	[Serializable]
	public struct KeyValuePair
	{
		/// <summary>
		/// Constructor.
		/// </summary>
		public KeyValuePair( string key, string value )
		{
			// Both fields are stored as XML attributes when serialized with XmlSerializer.
			Key = key;
			Value = value;
		}

		/// <summary>
		/// Key.
		/// </summary>
		[XmlAttribute()]
		public string Key;

		/// <summary>
		///  Value
		/// </summary>
		[XmlAttribute()]
		public string Value;
	};
}
