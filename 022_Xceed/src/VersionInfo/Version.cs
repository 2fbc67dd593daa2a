using System;

namespace VersionInfo
{
	/// <summary>
	/// Version strings for the chart assembly, kept in matching short and full form.
	/// </summary>
	internal class Version
	{
		public const string ShortVersion = "4.2"; 		
		public const string FullVersion = "4.2.10558.15020"; 
	}
}
