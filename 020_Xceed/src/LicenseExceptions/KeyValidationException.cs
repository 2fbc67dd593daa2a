/*
 * Exception thrown when a license key fails validation, optionally wrapping an inner exception.
 */
using System;

namespace LicenseExceptions
{
	internal class KeyValidationException : ApplicationException
	{
		public KeyValidationException(string message) : base(message)
		{
		}

		public KeyValidationException(string message, Exception inner) : base(message, inner)
		{
		}
	}
}
