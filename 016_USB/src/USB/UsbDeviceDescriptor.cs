using System.Runtime.InteropServices;

namespace USB
{
	/// <summary>
	/// Standard USB device descriptor as returned by GetDeviceDescriptor. Same fields, order and
	/// types as EZUSB._UsbDeviceDescriptor, so it marshals to the same 18 bytes.
	/// </summary>
	[StructLayout(LayoutKind.Sequential)]
	public struct UsbDeviceDescriptor
	{
		public byte length;
		public byte DescriptorType;
		public ushort bcdUSB;
		public byte DeviceClass;
		public byte DeviceSubClass;
		public byte DeviceProtocol;
		public byte MaxPacketSize0;
		public ushort idVendor;
		public ushort idProduct;
		public ushort bcdDevice;
		public byte iManufacturer;
		public byte iProduct;
		public byte iSerialNumber;
		public byte NumConfigurations;
	}
}
