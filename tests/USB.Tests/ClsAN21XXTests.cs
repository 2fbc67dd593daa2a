using System;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using Xunit;

namespace USB.Tests
{
	// Runs clsAN21XX over the simulated device of stubs/Kernel32Ezusb; EZUSB_SIM_DEVICES says
	// which devices are plugged in. Every OpenDevice shows the unregistered-version notice, which
	// is answered with OK as a user would.
	public class ClsAN21XXTests
	{
		private readonly clsAN21XX usb = new clsAN21XX();

		public ClsAN21XXTests()
		{
			Environment.SetEnvironmentVariable("EZUSB_SIM_DEVICES", "EZUSB-0");
		}

		// Opens a slot and counts the notices shown meanwhile, closing each one.
		private int Open(byte slot, out int notices)
		{
			int seen = 0;
			using (var timer = new Timer { Interval = 50 })
			{
				timer.Tick += (s, e) =>
				{
					foreach (Form form in Application.OpenForms.Cast<Form>().ToList())
					{
						if (form.Text.Contains("Hinweis")) { seen++; form.Close(); }
					}
				};
				timer.Start();
				int bcdDevice = usb.OpenDevice(slot, "EZUSB", "", "");
				notices = seen;
				return bcdDevice;
			}
		}

		[Fact]
		public void OpenDevice_ReadsDescriptor_AndShowsUnregisteredNotice()
		{
			int bcdDevice = Open(0, out int notices);
			var descriptor = new UsbDeviceDescriptor();
			usb.GetDeviceDescriptor(0, ref descriptor);

			Assert.Equal(1, notices);
			Assert.True(usb.IsOpened(0));
			Assert.Equal(descriptor.bcdDevice, bcdDevice);
			Assert.Equal(0x0547, descriptor.idVendor);
			Assert.Equal(IError.Err_No, usb.GetDeviceError(0));
			usb.CloseAllDevices();
		}

		[Fact]
		public void DownLoadHexFile_PutsRecordsIntoRam()
		{
			string hex = Path.GetTempFileName();
			File.WriteAllLines(hex, new[] { ":03000000020100FA", ":0501000075905580FE22", ":00000001FF" });
			Open(0, out _);
			usb.SetDeviceEnabled(0, MC_Modi.CommonMode);
			usb.DownLoadHexFile(0, hex);
			var code = new byte[8];
			usb.RAM_Read(0, 0x100, ref code);

			Assert.Equal(IError.Err_No, usb.GetDeviceError(0));
			Assert.Equal(new byte[] { 0x75, 0x90, 0x55, 0x80, 0xFE, 0, 0, 0 }, code);
			Assert.Equal(0x02, usb.RAM_Read(0, 0));
			File.Delete(hex);
			usb.CloseAllDevices();
		}

		[Fact]
		public void DownLoadHexFile_RefusesRecordPast8KiB_AndMissingFile()
		{
			string hex = Path.GetTempFileName();
			File.WriteAllLines(hex, new[] { ":021FFF000102DD" });
			Open(0, out _);
			usb.SetDeviceEnabled(0, MC_Modi.CommonMode);

			usb.DownLoadHexFile(0, hex);
			Assert.Equal(IError.Err_Array, usb.GetDeviceError(0));
			usb.DownLoadHexFile(0, hex + ".missing");
			Assert.Equal(IError.Err_DownLoadFile, usb.GetDeviceError(0));
			File.Delete(hex);
			usb.CloseAllDevices();
		}

		[Fact]
		public void SetPort_ThenReadPort_GivesOutputPins()
		{
			Open(0, out _);
			usb.SetDeviceEnabled(0, MC_Modi.SimpleMode);
			usb.SetPortDir(0, Ports.PortB, 0x0F);
			usb.SetPort(0, Ports.PortB, 0x05);

			Assert.Equal(0x05, usb.ReadPort(0, Ports.PortB) & 0x0F);
			Assert.Equal(IError.Err_No, usb.GetDeviceError(0));
			usb.CloseAllDevices();
		}

		[Fact]
		public void I2CAndEepromTransfers_ThatSucceed_ThrowNothing()
		{
			Open(0, out _);
			usb.SetDeviceEnabled(0, MC_Modi.SimpleMode);
			usb.ThrowException = true;

			Assert.Equal(0xFF, usb.EEP_Read(0, 4, 0xA0, 0x123));
			usb.EEP_Write(0, 4, 0xA0, 0x123, 0x55);
			usb.I2C_Write(0, 0x40, new byte[] { 0x12, 0x34 });
			Assert.Equal(IError.Err_No, usb.GetDeviceError(0));
			usb.ThrowException = false;
			usb.CloseAllDevices();
		}

		[Fact]
		public void FailureThatClosesTheSlot_StaysInGetDeviceError()
		{
			Open(0, out _);
			usb.SetDeviceEnabled(0, MC_Modi.IMode_2);
			usb.PB_Read(0);
			Assert.False(usb.IsOpened(0));
			Assert.Equal(IError.Err_DeviceIOCtl, usb.GetDeviceError(0));

			Open(0, out _);
			Environment.SetEnvironmentVariable("EZUSB_SIM_DEVICES", "");
			usb.SetDeviceEnabled(0, MC_Modi.SimpleMode);
			Assert.False(usb.IsOpened(0));
			Assert.Equal(IError.Err_DeviceIOCtl, usb.GetDeviceError(0));
			usb.CloseAllDevices();
		}

		[Fact]
		public void OpenDevice_WithNoDevice_ReportsNotOpened()
		{
			Environment.SetEnvironmentVariable("EZUSB_SIM_DEVICES", "");

			Assert.Equal(0, Open(1, out _));
			Assert.False(usb.IsOpened(1));
			Assert.Equal(IError.Err_DeviceNotOpened, usb.GetDeviceError(1));
			usb.ThrowException = true;
			var e = Assert.Throws<DeviceException>(() => Open(1, out _));
			Assert.Equal(IError.Err_DeviceNotOpened, e.ErrorNumber);
		}
	}
}
