// Stand-in for Cypress's CyUSB.dll (CyUSB.CyUSBDevice, a device on the Cypress USB driver, and
// CyFX2Device, an EZ-USB FX2 whose RAM and EEPROM can be loaded). 019's BxUsbDeviceBXT48 takes a
// CyUSBDevice as a parameter; 019's BxCypressUSBBridge loads the FX2's RAM and EEPROM.
//
// The simulated FX2: its state folder (see USBDeviceList) holds ram.bin, the 16 KiB of the
// 8051's internal program/data RAM (0x0000-0x3FFF) as LoadRAM left it, and eeprom.bin, the 64 KiB
// serial EEPROM as LoadEEPROM left it (0xFF where nothing was written). Both are read when the
// device is found, so what was loaded stays until the folder is emptied.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;

namespace CyUSB
{
    public abstract class USBDevice
    {
        /// <summary>The name the driver gives the device.</summary>
        public abstract string FriendlyName { get; }
    }

    public class CyUSBDevice : USBDevice
    {
        public override string FriendlyName { get { return "Cypress USB device"; } }
    }

    public class CyFX2Device : CyUSBDevice
    {
        /// <summary>The internal RAM of the FX2 (FX2LP: 16 KiB at 0x0000).</summary>
        public const int RamSize = 0x4000;
        /// <summary>The serial EEPROM on the I2C bus (64 KiB).</summary>
        public const int EepromSize = 0x10000;

        private readonly string _folder;
        private readonly byte[] _ram = new byte[RamSize];
        private readonly byte[] _eeprom = new byte[EepromSize];

        internal CyFX2Device(string folder)
        {
            _folder = folder;
            for (int i = 0; i < _eeprom.Length; i++) _eeprom[i] = 0xFF;
            Restore(RamFile, _ram);
            Restore(EepromFile, _eeprom);
        }

        public override string FriendlyName
        {
            get { return "Cypress EZ-USB FX2 (simulated, " + Path.GetFileName(_folder.TrimEnd(Path.DirectorySeparatorChar)) + ")"; }
        }

        private string RamFile { get { return Path.Combine(_folder, "ram.bin"); } }
        private string EepromFile { get { return Path.Combine(_folder, "eeprom.bin"); } }

        private static void Restore(string file, byte[] memory)
        {
            if (!File.Exists(file)) return;
            byte[] data = File.ReadAllBytes(file);
            Array.Copy(data, memory, Math.Min(data.Length, memory.Length));
        }

        /// <summary>
        /// Downloads an Intel hex file into the internal RAM, as the FX2's built-in loader does
        /// while the 8051 is held in reset, and lets the 8051 run. False when the file cannot be
        /// read, is no valid Intel hex, or writes outside the internal RAM; the RAM is then unchanged.
        /// </summary>
        public bool LoadRAM(string fwFile)
        {
            SortedDictionary<int, byte> bytes = ReadIntelHex(fwFile);
            if (bytes == null) return false;
            foreach (int address in bytes.Keys)
                if (address < 0 || address >= RamSize) return false;
            foreach (KeyValuePair<int, byte> b in bytes) _ram[b.Key] = b.Value;
            File.WriteAllBytes(RamFile, _ram);
            return true;
        }

        /// <summary>
        /// Writes a file byte for byte into the serial EEPROM from address 0 (an IIC image). False
        /// when the file cannot be read, is empty or is larger than the EEPROM.
        /// </summary>
        public bool LoadEEPROM(string fwFile)
        {
            byte[] data;
            try { data = File.ReadAllBytes(fwFile); }
            catch (IOException) { return false; }
            catch (UnauthorizedAccessException) { return false; }
            if (data.Length == 0 || data.Length > EepromSize) return false;
            Array.Copy(data, _eeprom, data.Length);
            File.WriteAllBytes(EepromFile, _eeprom);
            return true;
        }

        /// <summary>The data bytes of an Intel hex file by address; null when it is no valid one.</summary>
        private static SortedDictionary<int, byte> ReadIntelHex(string file)
        {
            string[] lines;
            try { lines = File.ReadAllLines(file); }
            catch (IOException) { return null; }
            catch (UnauthorizedAccessException) { return null; }
            var bytes = new SortedDictionary<int, byte>();
            int upper = 0;
            foreach (string raw in lines)
            {
                string line = raw.Trim();
                if (line.Length == 0) continue;
                if (line[0] != ':' || line.Length < 11 || (line.Length - 1) % 2 != 0) return null;
                byte[] record = new byte[(line.Length - 1) / 2];
                for (int i = 0; i < record.Length; i++)
                    if (!byte.TryParse(line.Substring(1 + 2 * i, 2), NumberStyles.HexNumber, CultureInfo.InvariantCulture, out record[i])) return null;
                if (record.Length != record[0] + 5) return null;
                int sum = 0;
                foreach (byte b in record) sum += b;
                if ((sum & 0xFF) != 0) return null;
                int address = (record[1] << 8) | record[2];
                switch (record[3])
                {
                    case 0x00:
                        for (int i = 0; i < record[0]; i++) bytes[upper + address + i] = record[4 + i];
                        break;
                    case 0x01:
                        return bytes;
                    case 0x02:
                        upper = ((record[4] << 8) | record[5]) << 4;
                        break;
                    case 0x04:
                        upper = ((record[4] << 8) | record[5]) << 16;
                        break;
                }
            }
            return bytes;
        }
    }

    public static class CyConst
    {
        /// <summary>Device mask of USBDeviceList: the devices on the CyUSB driver.</summary>
        public const byte DEVICES_CYUSB = 0x01;
    }

    /// <summary>
    /// The connected devices of the driver classes a mask names. Here: with DEVICES_CYUSB, one
    /// simulated FX2 for each folder that the environment variable CYUSB_SIMULATED_DEVICES names
    /// (several separated by the path separator, ':' on Linux); a named folder is created when
    /// missing. None without the variable.
    /// </summary>
    public class USBDeviceList : IDisposable
    {
        public const string DevicesVariable = "CYUSB_SIMULATED_DEVICES";

        private readonly List<USBDevice> _devices = new List<USBDevice>();

        public USBDeviceList(byte DeviceMask)
        {
            if ((DeviceMask & CyConst.DEVICES_CYUSB) == 0) return;
            string spec = Environment.GetEnvironmentVariable(DevicesVariable);
            if (string.IsNullOrEmpty(spec)) return;
            foreach (string folder in spec.Split(new[] { Path.PathSeparator }, StringSplitOptions.RemoveEmptyEntries))
            {
                Directory.CreateDirectory(folder);
                _devices.Add(new CyFX2Device(Path.GetFullPath(folder)));
            }
        }

        public int Count { get { return _devices.Count; } }

        public USBDevice this[int index] { get { return _devices[index]; } }

        public void Dispose()
        {
            _devices.Clear();
        }
    }
}
