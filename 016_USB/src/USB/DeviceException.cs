using System;

namespace USB
{
	/// <summary>
	/// Thrown by clsAN21XX when ThrowException is set: the slot, the error bits (IError) and the
	/// message text of a single flag.
	/// </summary>
	public class DeviceException : Exception
	{
		public DeviceException(Exception InnerException, byte DevNum, int ErrorNumber, string Message)
			: base(Message, InnerException)
		{
			this.DevNum = DevNum;
			this.ErrorNumber = ErrorNumber;
		}

		public byte DevNum { get; }

		public int ErrorNumber { get; }
	}
}
