using System;
using USB;

// Example of the USB library: slot 0 is opened, its descriptor read, a hex file downloaded into
// its RAM and read back, and port B written and read; slot 1 has no device.
static class Program
{
	[STAThread]
	static int Main(string[] args)
	{
		string hexFile = args.Length > 0 ? args[0] : "firmware.hex";
		var usb = new clsAN21XX();

		int bcdDevice = usb.OpenDevice(0, "EZUSB", "", "");
		if (bcdDevice == 0)
		{
			Console.WriteLine("slot 0: no device (error 0x{0:X})", usb.GetDeviceError(0));
			return 1;
		}
		var descriptor = new UsbDeviceDescriptor();
		usb.GetDeviceDescriptor(0, ref descriptor);
		Console.WriteLine("slot 0: vendor 0x{0:X4}, product 0x{1:X4}, device 0x{2:X4}",
			descriptor.idVendor, descriptor.idProduct, bcdDevice);

		usb.SetDeviceEnabled(0, MC_Modi.CommonMode);
		usb.DownLoadHexFile(0, hexFile);
		var ram = new byte[16];
		usb.RAM_Read(0, 0, ref ram);
		Console.WriteLine("RAM 0000: {0} (error 0x{1:X})", BitConverter.ToString(ram), usb.GetDeviceError(0));

		usb.SetDeviceEnabled(0, MC_Modi.SimpleMode);
		usb.SetPortDir(0, Ports.PortB, 0x0F);
		usb.SetPort(0, Ports.PortB, 0x05);
		byte portB = usb.ReadPort(0, Ports.PortB);
		Console.WriteLine("port B: 0x{0:X2} (error 0x{1:X})", portB, usb.GetDeviceError(0));

		if (usb.OpenDevice(1, "EZUSB", "", "") == 0)
		{
			Console.WriteLine("slot 1: no device (error 0x{0:X})", usb.GetDeviceError(1));
		}
		usb.CloseAllDevices();
		return 0;
	}
}
