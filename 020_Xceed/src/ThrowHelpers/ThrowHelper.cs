/*
 * Static helpers that build and throw standard argument and license exceptions, so a caller can
 * raise one with a single call. Each method always throws and never returns normally.
 */
namespace ThrowHelpers
{
	internal class ThrowHelper
	{
		/// <summary>
		/// The private constructor blocks instances, so only the static methods are used.
		/// </summary>
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
		private ThrowHelper()
		{
		}

		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
		public static void ThrowArgumentException(string message, string paramName, System.Exception innerException)
		{
			throw new System.ArgumentException(message, paramName, innerException);
		}

		/// <summary>
		/// The parameter order follows the exception's own constructor, so the message comes last
		/// here but first in ThrowArgumentException.
		/// </summary>
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
		public static void ThrowArgumentOutOfRangeException(string paramName, object actualValue, string message)
		{
			throw new System.ArgumentOutOfRangeException(paramName, actualValue, message);
		}

		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
		[System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Usage", "CA1801:ReviewUnusedParameters", MessageId = "type")]
		public static void ThrowLicenseException(System.Type type, object instance, string message)
		{
			throw new System.ComponentModel.LicenseException(type, instance, message);
		}
	}
}
