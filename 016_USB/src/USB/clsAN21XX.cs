/*
 * Drives up to 32 USB controller boards through the EZUSB wrapper. Each device number has one slot
 * in a fixed array, holding its handle, open and enabled state, mode, error flags, port shadows
 * and interrupt-poll flags. A slot is opened with OpenDevice, then enabled in a mode by
 * SetDeviceEnabled, which may download firmware and decides which bus, port, EEPROM, RAM and pipe
 * calls are accepted. Calls send control frames on pipe 0x02, move data out on 0x04 and in on
 * 0x03, and read replies on 0x01, folding failures into the slot's Error. A Windows Forms timer
 * polls armed slots and raises InterruptEX0 and InterruptEX1.
 */
using System;
using System.IO;
using System.Text;
using System.Windows.Forms;

namespace USB
{
	/// <summary>
	/// Most public device methods check in the same order: reject a slot number above 31, clear
	/// stale error bits, require Opened, then Enabled, then a mode that allows the call, then
	/// validate arguments. Each failed check ORs one IError flag into the slot and hands it to
	/// DeviceError. The slot structs live in an array and are passed by ref to the helpers, so
	/// changes made by iSetDeviceEnabled and iSetDeviceDisabled land directly in the array element.
	/// </summary>
	public sealed class clsAN21XX
	{
		/// <summary>
		/// State of one slot. DeviceHandle is -1 while closed. Opened is set only after the driver
		/// opened and the descriptor check passed. Enabled is set by iSetDeviceEnabled and cleared
		/// on a transfer timeout or close. MC_Mode records the mode given to SetDeviceEnabled and
		/// is read by the parallel-bus and port methods.
		/// </summary>
		internal struct _Device
		{
			public int DeviceHandle;
			public bool Opened;
			public bool Enabled;
			public byte MC_Mode;
			/// <summary>
			/// Bit set of IError flags. Most calls keep only the Err_InterruptHandling bit on
			/// entry, so a failure seen by the poll timer stays visible until the next tick clears
			/// it. SetInterface, the RAM, bulk and download calls and CloseDevice reset the whole
			/// word to 0 instead.
			/// </summary>
			public int Error;
			public _MethodesFree MethodesFree;
			/// <summary>
			/// Shadow copies of the three port direction and output registers. Every port call
			/// changes one field and then resends all six, so these must match what was last
			/// written to the board. iSetDeviceEnabled zeroes them.
			/// </summary>
			public _ZRegs ZRegs;
			/// <summary>
			/// Set by SetInterrupt and read by OnTimedEvent to decide which enabled slots to poll.
			/// Cleared whenever the slot is enabled or disabled.
			/// </summary>
			public bool ExtInterrupt0;
			public bool ExtInterrupt1;
		}
		/// <summary>
		/// Per-slot permission flags, filled from the mode table in iSetDeviceEnabled and all
		/// cleared by iSetDeviceDisabled. Common_Free gates the RAM, raw bulk, pipe, interface and
		/// download calls. I2C_Free gates the I2C, EEPROM and SetBootEEP calls. PortA/B/C_Free gate
		/// the port calls, and PortC_Free also gates SetInterrupt.
		/// </summary>
		internal struct _MethodesFree
		{
			public bool Common_Free;
			public bool PB_Free;
			public bool I2C_Free;
			public bool PortA_Free;
			public bool PortB_Free;
			public bool PortC_Free;
		}
		internal struct _ZRegs
		{
			public byte ZRegOutA;
			public byte ZRegOutB;
			public byte ZRegOutC;
			public byte ZRegDirA;
			public byte ZRegDirB;
			public byte ZRegDirC;
		}

		/// <summary>
		/// Signature of the interrupt events. The argument is the slot number (0..31) whose poll
		/// reply had the matching bit set.
		/// </summary>
		public delegate void interrupt(byte DevNumber);

		/// <summary>
		/// Handle value meaning no driver is open for a slot. The constructor and both close paths
		/// store it, and OpenDevice compares the iOpenDriver result against it.
		/// </summary>
		private const int InvalideDeviceHandle = -1;

		// Konstanten für Init-Register
		private const byte PBus = 0;
		private const byte Port = 2;
		private const byte I2CBus = 4;
		private const byte EEP1B = 6;
		private const byte EEP2B = 8;
		/// <summary>
		/// These selectors become byte 0 of every control frame. MC addresses the controller's own
		/// functions (clock delay, interrupt set and poll). SetEEP_CrtlArray picks between the two
		/// EEPROM selectors from the device type.
		/// </summary>
		private const byte MC = 10;

		// Konstanten für Control-Bytes für PB
		private const byte ReadByte = 0;
		private const byte ReadBlock = 3;
		private const byte WriteByte = 6;
		private const byte WriteBlock = 9;

		// Konstanten für Control-Bytes für Port
		private const byte ReadPorts = 0;
		private const byte SetPorts = 3;

		// Konstanten für Control-Bytes für EEProm
		private const byte WritePage = 9;

		// Konstanten für Control-Bytes für Common
		private const byte SetCLKStretching = 0;
		/// <summary>
		/// SetInt and GetInt follow the MC selector in the frames built by SetInterrupt and by the
		/// poll in OnTimedEvent.
		/// </summary>
		private const byte SetInt = 3;
		private const byte GetInt = 6;

		/// <summary>
		/// Driver name shared by all slots. The first OpenDevice call that gets past the name check
		/// fixes it, and any later open with a different name fails with Err_DriverName. It is
		/// reset to null when a CloseDevice call finds no slot left open, and by CloseAllDevices.
		/// </summary>
		private string DriverName;
		private bool m_ThrowException;
		/// <summary>
		/// Backing delegates for the InterruptEX0/EX1 events. OnTimedEvent skips polling entirely
		/// while both are null.
		/// </summary>
		private interrupt m_InterruptEX0;
		private interrupt m_InterruptEX1;
		/// <summary>
		/// One slot per device number, indexed directly by DevNum, which is why every public method
		/// rejects numbers above 31 before touching it.
		/// </summary>
		private _Device[] Device = new _Device[32];
		/// <summary>
		/// Poll period in milliseconds. It is changed only through IntRefreshTime, which also
		/// pushes it into Timer.Interval.
		/// </summary>
		private int m_IntRefreshTime = 500;
		/// <summary>
		/// A System.Windows.Forms.Timer raises Tick on the thread running the message loop.
		/// Interrupt handlers therefore run on that thread, and no polling happens without a
		/// running message loop.
		/// </summary>
		private Timer Timer = new Timer();

		/// <summary>
		/// Marks every slot closed with the invalid handle, then hooks and starts the poll timer at
		/// the default 500 ms. The timer ticks from construction on, but OnTimedEvent returns at
		/// once until an interrupt handler is attached.
		/// </summary>
		[CLSCompliant(true)]
		public clsAN21XX()
		{
			// Initialwerte für das interne Device-Array
			for (byte i = 0; i < 32; i++)
			{
				Device[i].DeviceHandle = InvalideDeviceHandle;
				Device[i].Enabled = false;
				Device[i].Opened = false;
			}
			Timer.Tick += OnTimedEvent;
			Timer.Interval = m_IntRefreshTime;
			Timer.Enabled = true;
		}

		/// <summary>
		/// Stops and unhooks the poll timer first, then closes every slot through CloseAllDevices,
		/// which does not touch the timer itself.
		/// </summary>
		~clsAN21XX()
		{
			// Destructor sorgt für freigeben der im Array gesperrten Handels
			// inkl. Gerätestatus

			Timer.Enabled = false;
			Timer.Tick -= OnTimedEvent;
			CloseAllDevices();
		}

		/// <summary>
		/// When true, every error passed to DeviceError is thrown as a DeviceException instead of
		/// only being left in the slot for GetDeviceError.
		/// </summary>
		[CLSCompliant(true)]
		public bool ThrowException
		{
			get { return m_ThrowException; }
			set { m_ThrowException = value; }
		}

		/// <summary>
		/// Returns the slot's accumulated error flags as left by the last call, where 0 means no
		/// flag is set. An out-of-range slot gets Err_DeviceNumber as the return value, since there
		/// is no slot to store it in.
		/// </summary>
		[CLSCompliant(true)]
		public int GetDeviceError(byte DevNum)
		{
			if (DevNum > 31)
			{
				// Parameter "Device Number" unzulässig
				return IError.Err_DeviceNumber;
			}
			// Fehler-Code zurückgeben
			return Device[DevNum].Error;
		}

		/// <summary>
		/// Opens the driver for one slot and returns bcdDevice from the device descriptor, or 0 on
		/// any failure. Any handle already open in the slot is closed first, which also resets the
		/// slot's Error to 0. License.Scan runs before the slot number is checked. On success the
		/// slot is Opened but not yet Enabled.
		/// </summary>
		[CLSCompliant(true)]
		public int OpenDevice(byte DevNum, string DrvName, string ID, string Key)
		{
			UsbDeviceDescriptor usbDD = new UsbDeviceDescriptor();

			Timer.Stop();

			License.Scan(ID, Key, 212);

			if (DevNum > 31)
			{
				// Parameter "Device Number" unzulässig
				DeviceError(DevNum, IError.Err_DeviceNumber);
				Timer.Start();
				return 0;
			}

			// Evtl. angehängte Fehlerbits löschen
			Device[DevNum].Error &= IError.Err_InterruptHandling;

			// Schnittstelle des betreffenden Devices schließen wenn offen
			CloseDevice(DevNum);

			// All slots must share one driver. The name is adopted when none is set; otherwise it
			// must match exactly, since C# string inequality is ordinal and case-sensitive.
			if (DriverName == null)
			{
				DriverName = DrvName;
			}
			else if (DriverName != DrvName)
			{
				Device[DevNum].Error |= IError.Err_DriverName;
				DeviceError(DevNum, Device[DevNum].Error);
				Timer.Start();
				return 0;
			}

			// Öffnen der Schnittstelle
			Device[DevNum].DeviceHandle = EZUSB.iOpenDriver(DriverName, DevNum);

			// A failed open leaves Opened false, so this CloseDevice call only resets the slot's
			// Error to 0 before the not-opened flag is set.
			if (Device[DevNum].DeviceHandle == InvalideDeviceHandle)
			{
				CloseDevice(DevNum);
				Device[DevNum].Error |= IError.Err_DeviceNotOpened;
				DeviceError(DevNum, Device[DevNum].Error);
				Timer.Start();
				return 0;
			}

			// Bulletproof Check welcher Controller dran hängt
			EZUSB.iGetDeviceDecriptor(Device[DevNum].DeviceHandle, ref usbDD, ref Device[DevNum].Error);

			// Beim Treiber "EZUSB" sind Devices mit idProduct == 0x8613
			// oder idProduct == 0x2235 nicht gültig
			if (DriverName == "EZUSB")
			{
				if ((usbDD.idProduct == 0x8613) || (usbDD.idProduct == 0x2235))
				{
					CloseDevice(DevNum);
					Device[DevNum].Error |= IError.Err_DeviceNotOpened;
					DeviceError(DevNum, Device[DevNum].Error);
					Timer.Start();
					return 0;
				}
			}

			// Device ist gültig - Device-Status aktivieren
			Device[DevNum].Opened = true;

			// This is the only path that sets Opened. The data-transfer methods still fail with
			// Err_DeviceNotEnabled until SetDeviceEnabled runs; only the descriptor and close
			// calls work before that.
			Timer.Start();

			return usbDD.bcdDevice;
		}

		/// <summary>
		/// Puts an opened slot into a controller mode. For every mode except CommonMode it calls
		/// iProgReset, writes the 8192-byte image filled by FillBuffer for that mode to RAM address
		/// 0, calls iProgStart and selects setting 1 of interface 0. CommonMode skips this
		/// download. All pipes 0..12 are then aborted and reset. On success, iSetDeviceEnabled
		/// records the mode and its permission flags; any error closes the slot again.
		/// </summary>
		[CLSCompliant(true)]
		public void SetDeviceEnabled(byte DevNum, byte MC_Mode)
		{
			// 8192 bytes, the count written to RAM below.
			var Buffer = new byte[8192 - 1 + 1];

			Timer.Stop();

			if (DevNum > 31)
			{
				// Parameter "Device Number" unzulässig
				DeviceError(DevNum, IError.Err_DeviceNumber);
				Timer.Start();
				return;
			}

			// Evtl. angehängte Fehlerbits löschen
			Device[DevNum].Error &= IError.Err_InterruptHandling;

			if (!Device[DevNum].Opened)
			{
				Device[DevNum].Error |= IError.Err_DeviceNotOpened;
				DeviceError(DevNum, Device[DevNum].Error);
				Timer.Start();
				return;
			}
            
			// Diese Schleife soll etwaige vom Anwender im zurückliegenden Programm oder im EEP
			// des Devices aktivierten Funktionen wie PortA etc. "geradebiegen", da die entsprechenden
			// API-Methoden nach Prüfung auf OpenDevice=true sonst direkt fehlerfrei ausgeführt werden

			// EEP-Boot-Programm
			int iCounter;
			switch (MC_Mode)
			{
				case MC_Modi.IMode_1:
					FillBuffer.ArrayIMode_1(ref Buffer);
					break;
				case MC_Modi.IMode_2:
					FillBuffer.ArrayIMode_2(ref Buffer);
					break;
				case MC_Modi.IMode_3:
					FillBuffer.ArrayIMode_3(ref Buffer);
					break;
				case MC_Modi.IMode_4:
					FillBuffer.ArrayIMode_4(ref Buffer);
					break;
				case MC_Modi.IMode_5:
					FillBuffer.ArrayIMode_5(ref Buffer);
					break;
				case MC_Modi.SimpleMode:
					FillBuffer.ArraySimpleMode(ref Buffer);
					break;
			}

			// Errors from these four calls accumulate in the slot's Error and are examined only
			// after the pipe reset loop.
			if (MC_Mode != MC_Modi.CommonMode)
			{
				EZUSB.iProgReset(Device[DevNum].DeviceHandle, ref Device[DevNum].Error);
				EZUSB.iRAM_Write(Device[DevNum].DeviceHandle, 0, Buffer, 0, 8192, ref Device[DevNum].Error);
				EZUSB.iProgStart(Device[DevNum].DeviceHandle, ref Device[DevNum].Error);
				EZUSB.iSetInterface(Device[DevNum].DeviceHandle, 0, 1, ref Device[DevNum].Error);
			}
			// Pipes 0 through 12 inclusive, the same range CloseDevice resets.
			for (iCounter = 0; iCounter <= 12; iCounter++)
			{
				EZUSB.iAbortPipe(Device[DevNum].DeviceHandle, iCounter);
				EZUSB.iResetPipe(Device[DevNum].DeviceHandle, iCounter);
			}
			if (Device[DevNum].Error != 0)
			{
				// CloseDevice clears Error, so the flags are kept across it for DeviceError.
				int Error = Device[DevNum].Error;
				CloseDevice(DevNum);
				Device[DevNum].Error = Error;
				DeviceError(DevNum, Device[DevNum].Error);
				Timer.Start();
				return;
			}
            
			// The slot struct is passed by ref, so the mode, the permission flags and the zeroed
			// shadows are written straight into Device[DevNum].
			iSetDeviceEnabled(MC_Mode, 0, ref Device[DevNum]);
            
			Timer.Start();
		}

		/// <summary>
		/// Reports Opened only. A slot disabled after a timeout still reports true here until it is
		/// closed.
		/// </summary>
		[CLSCompliant(true)]
		public bool IsOpened(byte DevNum)
		{
			Timer.Stop();

			if (DevNum > 31)
			{
				// Parameter "Device Number" unzulässig
				DeviceError(DevNum, IError.Err_DeviceNumber);
				Timer.Start();
				return false;
			}

			Timer.Start();

			// Gibt zurück ob der Schnittstellentreiber für das Device offen ist
			return Device[DevNum].Opened;
		}

		/// <summary>
		/// Returns true and the stored mode when the slot is enabled, otherwise false with MC_Mode
		/// set to 255. An out-of-range slot returns false and leaves MC_Mode unchanged.
		/// </summary>
		[CLSCompliant(true)]
		public bool IsEnabled(byte DevNum, ref byte MC_Mode)
		{
			Timer.Stop();

			if (DevNum > 31)
			{
				// Parameter "Device Number" unzulässig
				DeviceError(DevNum, IError.Err_DeviceNumber);
				Timer.Start();
				return false;
			}

			if (Device[DevNum].Enabled)
			{
				// Device-Status wird aus dem internen Array gelesen und zurückgegeben
				MC_Mode = Device[DevNum].MC_Mode;
				Timer.Start();
				return true;
			}
			else
			{
				// falls Device nicht aktiv ist, wird für MC_Mode 255 zurückgegeben
				MC_Mode = 255;
				Timer.Start();
				return false;
			}
		}

		/// <summary>
		/// Aborts and resets pipes 0..12, closes the driver handle, disables the slot and marks it
		/// closed. The slot's Error is reset to 0 even when the slot was not open. MC_Mode and the
		/// port shadows are left as they were; the next SetDeviceEnabled overwrites them. Other
		/// methods call this internally to drop a slot after a failure.
		/// </summary>
		[CLSCompliant(true)]
		public void CloseDevice(byte DevNum)
		{
			byte i;
			byte j;
			bool DriverOpen = false;

			Timer.Stop();

			if (DevNum > 31)
			{
				// Parameter "Device Number" unzulässig
				DeviceError(DevNum, IError.Err_DeviceNumber);
				Timer.Start();
				return;
			}

			// evtl. vorhandene Fehlerbits löschen
			Device[DevNum].Error = 0;

			if (Device[DevNum].Opened == false)
			{
				// Schnittstelle ist nicht offen
				Timer.Start();
				return;
			}

			// Schnittstelle Resetten (EndPoints resetten, etc.)

			for (i = 0; i <= 12; i++) // alle EndPoints
			{
				EZUSB.iAbortPipe(Device[DevNum].DeviceHandle, i);
				EZUSB.iResetPipe(Device[DevNum].DeviceHandle, i);
			}

			EZUSB.iCloseDriver(Device[DevNum].DeviceHandle);
            
			iSetDeviceDisabled(DevNum, ref Device[DevNum]);
			Device[DevNum].DeviceHandle = InvalideDeviceHandle;
			Device[DevNum].Opened = false;

			// Prüfen ob noch ein Handle in dem Device-Array offen ist;
			// Falls nicht, kann auf einen anderen Treiber gewechselt werden
			for (j = 0; j < 32; j++)
			{
				if (Device[j].Opened)
				{
					DriverOpen = true;
					break;
				}
			}
			if (DriverOpen == false)
			{
				DriverName = null;
			}

			Timer.Start();
		}

		/// <summary>
		/// Runs the close sequence on all 32 slots without checking Opened, so slots that are not
		/// open pass the handle -1 to the EZUSB calls. It neither stops the timer nor resets Error,
		/// and it clears DriverName unconditionally at the end.
		/// </summary>
		[CLSCompliant(true)]
		public void CloseAllDevices()
		{

			// schließt die Schnittstellentreiber aller Devices
			// inkl. Device-Status
            
			// Destructor ruft diese Methode bei Beendigung auf - aber auch aus der aufrufenden
			// Sprache möglich

			for (byte DevNum = 0; DevNum < 32; DevNum++)
			{

				// Schnittstelle Resetten (EndPoints resetten, etc.)

				for (byte i = 0; i <= 12; i++) // alle EndPoints
				{
					EZUSB.iAbortPipe(Device[DevNum].DeviceHandle, i);
					EZUSB.iResetPipe(Device[DevNum].DeviceHandle, i);
				}

				EZUSB.iCloseDriver(Device[DevNum].DeviceHandle);
                
				iSetDeviceDisabled(DevNum, ref Device[DevNum]);
				Device[DevNum].DeviceHandle = InvalideDeviceHandle;
				Device[DevNum].Opened = false;
			}
			DriverName = null;
		}

		/// <summary>
		/// Fills the caller's descriptor from an opened slot. Only Opened is required, not Enabled,
		/// so it also works between OpenDevice and SetDeviceEnabled and after a timeout has
		/// disabled the slot.
		/// </summary>
		[CLSCompliant(true)]
		public void GetDeviceDescriptor(byte DevNum, ref UsbDeviceDescriptor usbDD)
		{

			Timer.Stop();

			if (DevNum > 31)
			{
				// Parameter "Device Number" unzulässig
				DeviceError(DevNum, IError.Err_DeviceNumber);
				Timer.Start();
				return;
			}

			// Evtl. angehängte Fehlerbits löschen
			Device[DevNum].Error &= IError.Err_InterruptHandling;

			if (Device[DevNum].Opened == false)
			{
				Device[DevNum].Error |= IError.Err_DeviceNotOpened;
				DeviceError(DevNum, Device[DevNum].Error);
				Timer.Start();
				return;
			}

			// Descriptoren holen
			EZUSB.iGetDeviceDecriptor(Device[DevNum].DeviceHandle, ref usbDD, ref Device[DevNum].Error);

			if (Device[DevNum].Error != 0)
			{
				DeviceError(DevNum, Device[DevNum].Error);
			}

			Timer.Start();
		}

		/// <summary>
		/// Writes a 7-byte record to EEPROM addresses 0..6 over I2C, then reads it back to verify
		/// it. The record is five fixed bytes followed by DeviceID as high byte, then low byte.
		/// EEPROM type must be 0..9 and DeviceID 0..0xFFFF. Any status flag during the write stops
		/// the method before the read-back, and a mismatch in any of the seven bytes sets
		/// Err_SetBootEEP.
		/// </summary>
		[CLSCompliant(true)]
		public void SetBootEEP(byte DevNum, byte EEPROM, byte SlaveAddr, int DeviceID)
		{
			var Buffer1 = new byte[10];
			var WriteBuffer = new byte[6 + 1];
			var ReadBuffer = new byte[6 + 1];
			bool AddresseFalsch = false;

			Timer.Stop();

			if (DevNum > 31)
			{
				// Parameter "Device Number" unzulässig
				DeviceError(DevNum, IError.Err_DeviceNumber);
				Timer.Start();
				return;
			}

			// Evtl. angehängte Fehlerbits löschen
			Device[DevNum].Error &= IError.Err_InterruptHandling;

			if (Device[DevNum].Opened == false)
			{
				Device[DevNum].Error |= IError.Err_DeviceNotOpened;
				DeviceError(DevNum, Device[DevNum].Error);
				Timer.Start();
				return;
			}

			if (Device[DevNum].Enabled == false)
			{
				Device[DevNum].Error |= IError.Err_DeviceNotEnabled;
				DeviceError(DevNum, Device[DevNum].Error);
				Timer.Start();
				return;
			}

			if (Device[DevNum].MethodesFree.I2C_Free == false)
			{
				Device[DevNum].Error |= IError.Err_McMode;
				DeviceError(DevNum, Device[DevNum].Error);
				Timer.Start();
				return;
			}

			if (EEPROM > 9)
			{
				Device[DevNum].Error |= IError.Err_EEPType;
				DeviceError(DevNum, Device[DevNum].Error);
				Timer.Start();
				return;
			}

			if ((DeviceID > 0xFFFF) || (DeviceID < 0))
			{
				Device[DevNum].Error |= IError.Err_SetBootEEP;
				DeviceError(DevNum, Device[DevNum].Error);
				Timer.Start();
				return;
			}

			WriteBuffer[0] = 0xB0;
			WriteBuffer[1] = (byte) 'G';
			WriteBuffer[2] = 5;
			WriteBuffer[3] = (byte) '1';
			WriteBuffer[4] = (byte) '!';
			// Example: DeviceID 0x1234 stores 0x12 at offset 5 and 0x34 at offset 6.
			WriteBuffer[5] = (byte) (DeviceID / 256);
			WriteBuffer[6] = (byte) (DeviceID % 256);

			// Type 0 is the one type with a write page size of 0 in GetEEP_Sizes, and here it is
			// written one address per frame. All other types take the seven bytes in one page
			// write whose data goes separately on pipe 0x04.
			if (EEPROM == 0)
			{
				int iCounter;

				// Each pass writes address iCounter. SetEEP_CrtlArray builds a single-byte write
				// frame and returns the index of its count's low byte (4 for type 0), which is
				// then overwritten with the data byte. The 6-byte frame is therefore selector,
				// WriteByte, slave address, EEPROM address, data, 0.
				for (iCounter = 0; iCounter < 7; iCounter++)
				{

					// Controlbuffer mit dem Zugriffscode beschreiben
					byte iPointer = SetEEP_CrtlArray(true, EEPROM, SlaveAddr, iCounter, 1, ref Buffer1);

					// Abzuspeichernden Wert an die aus "SetEEP_CrtlArray" zurückgegebene
					// Stelle schreiben
					Buffer1[iPointer] = WriteBuffer[iCounter];

					// Write-Code + Data schreiben
					EZUSB.iBulk_Write(Device[DevNum].DeviceHandle, 0x02, Buffer1, 0, 6, ref Device[DevNum].Error);

					// ACK/NACK vom Slaves abfragen
					EZUSB.iBulk_Read(Device[DevNum].DeviceHandle, 0x01, ref Buffer1, 0, 2, ref Device[DevNum].Error);

					// auf Timeout-Fehler prüfen
					if ((Device[DevNum].Error & IError.Err_DeviceIOCtl) == IError.Err_DeviceIOCtl)
					{
						// vom Slave kam kein Acknoledge (Timeout) -> API-Fehler -> Device deaktivieren
						// Grund: Fehler kann bei eigener API zu Freeze von Windows führen
						iSetDeviceDisabled(DevNum, ref Device[DevNum]);
						DeviceError(DevNum, Device[DevNum].Error);
						Timer.Start();
						return;
					}

					// CheckSum-Fehler ?
					if ((Buffer1[1] & 0x40) == 0x40)
					{
						// The status reply is two bytes and byte 1 carries the flags: 0x40 maps to
						// Err_I2CBus, 0x02 to Err_AI2CNotAck and 0x01 to Err_DI2CNotAck. Several
						// can be set at once.
						Device[DevNum].Error |= IError.Err_I2CBus;
					}
					// Address-NACK ?
					if ((Buffer1[1] & 0x02) == 0x02)
					{
						Device[DevNum].Error |= IError.Err_AI2CNotAck;
					}
					// Data-NACK ?
					if ((Buffer1[1] & 0x1) == 0x1)
					{
						Device[DevNum].Error |= IError.Err_DI2CNotAck;
					}
					// The first frame with any flag ends the loop, so later addresses are not
					// written.
					if (Device[DevNum].Error != 0)
					{
						break;
					}
				}
			}
			else
			{
				// Controlbuffer mit dem Zugriffscode beschreiben
				SetEEP_CrtlArray(true, EEPROM, SlaveAddr, 0, 7, ref Buffer1);

				// Write-Code schreiben
				EZUSB.iBulk_Write(Device[DevNum].DeviceHandle, 0x02, Buffer1, 0, 6, ref Device[DevNum].Error);

				// DeviceID schreiben
				EZUSB.iBulk_Write(Device[DevNum].DeviceHandle, 0x04, WriteBuffer, 0, 7, ref Device[DevNum].Error);

				// ACK/NACK vom Slaves abfragen
				EZUSB.iBulk_Read(Device[DevNum].DeviceHandle, 0x01, ref Buffer1, 0, 2, ref Device[DevNum].Error);

				// auf Timeout-Fehler prüfen
				if ((Device[DevNum].Error & IError.Err_DeviceIOCtl) == IError.Err_DeviceIOCtl)
				{
					// vom Slave kam kein Acknoledge (Timeout) -> API-Fehler -> Device deaktivieren
					// Grund: Fehler kann bei direktem Code zu Freeze von Windows führen
					iSetDeviceDisabled(DevNum, ref Device[DevNum]);
					DeviceError(DevNum, Device[DevNum].Error);
					Timer.Start();
					return;
				}

				// CheckSum-Fehler ?
				if ((Buffer1[1] & 0x40) == 0x40)
				{
					Device[DevNum].Error |= IError.Err_I2CBus;
				}
				// Address-NACK ?
				if ((Buffer1[1] & 0x2) == 0x2)
				{
					Device[DevNum].Error |= IError.Err_AI2CNotAck;
				}
				// Data-NACK ?
				if ((Buffer1[1] & 0x1) == 0x1)
				{
					Device[DevNum].Error |= IError.Err_DI2CNotAck;
				}
			}

			// The read-back runs only after a clean write. Any flag from either write path is
			// reported here and ends the method.
			if (Device[DevNum].Error != 0)
			{
				DeviceError(DevNum, Device[DevNum].Error);
				Timer.Start();
				return;
			}
            
			// alle 7 Werte wieder auslesen
			// Controlbuffer mit dem Zugriffscode beschreiben
			SetEEP_CrtlArray(false, EEPROM, SlaveAddr, 0, 7, ref Buffer1);

			// Write-Code senden
			EZUSB.iBulk_Write(Device[DevNum].DeviceHandle, 0x02, Buffer1, 0, 7, ref Device[DevNum].Error);

			// Daten lesen
			EZUSB.iBulk_Read(Device[DevNum].DeviceHandle, 0x03, ref ReadBuffer, 0, 7, ref Device[DevNum].Error);

			// evtl. Acknoledge-NACK vom Slaves abfragen
			EZUSB.iBulk_Read(Device[DevNum].DeviceHandle, 0x01, ref Buffer1, 0, 2, ref Device[DevNum].Error);

			// auf Timeout-Fehler prüfen
			if ((Device[DevNum].Error & IError.Err_DeviceIOCtl) == IError.Err_DeviceIOCtl)
			{
				// vom Slave kam kein Acknoledge (Timeout) -> API-Fehler -> Device deaktivieren
				iSetDeviceDisabled(DevNum, ref Device[DevNum]);
				DeviceError(DevNum, Device[DevNum].Error);
				Timer.Start();
				return;
			}

			// CheckSum-Fehler ?
			if ((Buffer1[1] & 0x40) == 0x40)
			{
				Device[DevNum].Error |= IError.Err_I2CBus;
			}
			// Address-NACK ?
			if ((Buffer1[1] & 0x2) == 0x2)
			{
				Device[DevNum].Error |= IError.Err_AI2CNotAck;
			}
			// Data-NACK ?
			if ((Buffer1[1] & 0x1) == 0x1)
			{
				Device[DevNum].Error |= IError.Err_DI2CNotAck;
			}

			if (Device[DevNum].Error != 0)
			{
				DeviceError(DevNum, Device[DevNum].Error);
				Timer.Start();
				return;
			}

			// auf Richtigkeit prüfen 
			for (byte i = 0; i <= 6; i++)
			{
				// All seven bytes are compared, the fixed header included; a single difference
				// flags the whole record.
				if (WriteBuffer[i] != ReadBuffer[i])
				{
					AddresseFalsch = true;
				}
			} // end of next i
			if (AddresseFalsch)
			{
				Device[DevNum].Error |= IError.Err_SetBootEEP;
				DeviceError(DevNum, Device[DevNum].Error);
			}

			Timer.Start();
		}

		/// <summary>
		/// Passes PipeNum unchecked to iAbortPipe. Allowed only when Common_Free is set, which only
		/// CommonMode does. iAbortPipe takes no error reference, so nothing is recorded for the
		/// abort itself.
		/// </summary>
		[CLSCompliant(true)]
		public void AbortPipe(byte DevNum, byte PipeNum)
		{
			Timer.Stop();

			if (DevNum > 31)
			{
				// Parameter "Device Number" unzulässig
				DeviceError(DevNum, IError.Err_DeviceNumber);
				Timer.Start();
				return;
			}

			// Evtl. angehängte Fehlerbits löschen
			Device[DevNum].Error &= IError.Err_InterruptHandling;

			if (Device[DevNum].Opened == false)
			{
				Device[DevNum].Error |= IError.Err_DeviceNotOpened;
				DeviceError(DevNum, Device[DevNum].Error);
				Timer.Start();
				return;
			}

			if (Device[DevNum].Enabled == false)
			{
				Device[DevNum].Error |= IError.Err_DeviceNotEnabled;
				DeviceError(DevNum, Device[DevNum].Error);
				Timer.Start();
				return;
			}

			if (Device[DevNum].MethodesFree.Common_Free == false)
			{
				Device[DevNum].Error |= IError.Err_McMode;
				DeviceError(DevNum, Device[DevNum].Error);
				Timer.Start();
				return;
			}

			EZUSB.iAbortPipe(Device[DevNum].DeviceHandle, PipeNum);

			Timer.Start();
		}

		/// <summary>
		/// Same gate as AbortPipe; iResetPipe likewise records no error into the slot.
		/// </summary>
		[CLSCompliant(true)]
		public void ResetPipe(byte DevNum, byte PipeNum)
		{
			Timer.Stop();

			if (DevNum > 31)
			{
				// Parameter "Device Number" unzulässig
				DeviceError(DevNum, IError.Err_DeviceNumber);
				Timer.Start();
				return;
			}

			// Evtl. angehängte Fehlerbits löschen
			Device[DevNum].Error &= IError.Err_InterruptHandling;

			if (Device[DevNum].Opened == false)
			{
				Device[DevNum].Error |= IError.Err_DeviceNotOpened;
				DeviceError(DevNum, Device[DevNum].Error);
				Timer.Start();
				return;
			}

			if (Device[DevNum].Enabled == false)
			{
				Device[DevNum].Error |= IError.Err_DeviceNotEnabled;
				DeviceError(DevNum, Device[DevNum].Error);
				Timer.Start();
				return;
			}
			
			if (Device[DevNum].MethodesFree.Common_Free == false)
			{
				Device[DevNum].Error |= IError.Err_McMode;
				DeviceError(DevNum, Device[DevNum].Error);
				Timer.Start();
				return;
			}

			EZUSB.iResetPipe(Device[DevNum].DeviceHandle, PipeNum);

			Timer.Start();
		}

		/// <summary>
		/// Selects an alternate setting on an interface in CommonMode. Unlike most calls it clears
		/// the whole Error word on entry, including a pending Err_InterruptHandling bit.
		/// </summary>
		[CLSCompliant(true)]
		public void SetInterface(byte DevNum, byte InterfaceNum, byte Setting)
		{

			Timer.Stop();

			if (DevNum > 31)
			{
				// Parameter "Device Number" unzulässig
				DeviceError(DevNum, IError.Err_DeviceNumber);
				Timer.Start();
				return;
			}

			// Evtl. vorhandene Fehlerbits löschen
			Device[DevNum].Error = 0;

			if (Device[DevNum].Opened == false)
			{
				Device[DevNum].Error |= IError.Err_DeviceNotOpened;
				DeviceError(DevNum, Device[DevNum].Error);
				Timer.Start();
				return;
			}
			
			if (Device[DevNum].Enabled == false)
			{
				Device[DevNum].Error |= IError.Err_DeviceNotEnabled;
				DeviceError(DevNum, Device[DevNum].Error);
				Timer.Start();
				return;
			}

			if (Device[DevNum].MethodesFree.Common_Free == false)
			{
				Device[DevNum].Error |= IError.Err_McMode;
				DeviceError(DevNum, Device[DevNum].Error);
				Timer.Start();
				return;
			}

			EZUSB.iSetInterface(Device[DevNum].DeviceHandle, InterfaceNum, Setting, ref Device[DevNum].Error);
			if (Device[DevNum].Error != 0)
			{
				DeviceError(DevNum, Device[DevNum].Error);
			}

			Timer.Start();
		}

		/// <summary>
		/// Reads one byte of controller RAM at RamAddr (0..0xFFFF) in CommonMode. It returns 0 on
		/// every failure, which a caller can tell from a stored 0 only through GetDeviceError.
		/// </summary>
		[CLSCompliant(true)]
		public byte RAM_Read(byte DevNum, int RamAddr)
		{
			byte Buffer1 = 0;
            
			Timer.Stop();

			if (DevNum > 31)
			{
				// Parameter "Device Number" unzulässig
				DeviceError(DevNum, IError.Err_DeviceNumber);
				Timer.Start();
				return 0;
			}

			Device[DevNum].Error = 0;

			if (Device[DevNum].Opened == false)
			{
				Device[DevNum].Error |= IError.Err_DeviceNotOpened;
				DeviceError(DevNum, Device[DevNum].Error);
				Timer.Start();
				return 0;
			}
			
			if (Device[DevNum].Enabled == false)
			{
				Device[DevNum].Error |= IError.Err_DeviceNotEnabled;
				DeviceError(DevNum, Device[DevNum].Error);
				Timer.Start();
				return 0;
			}
            
			if (Device[DevNum].MethodesFree.Common_Free == false)
			{
				Device[DevNum].Error |= IError.Err_McMode;
				DeviceError(DevNum, Device[DevNum].Error);
				Timer.Start();
				return 0;
			}

			if ((RamAddr < 0) | (RamAddr > 0xFFFF))
			{
				Device[DevNum].Error |= IError.Err_Pointer;
				DeviceError(DevNum, Device[DevNum].Error);
				Timer.Start();
				return 0;
			}

			EZUSB.iRAM_Read(Device[DevNum].DeviceHandle, RamAddr, ref Buffer1, ref Device[DevNum].Error);

			// Only the Err_DeviceIOCtl bit is treated as a failure here. Other bits the call sets
			// stay in Error but are not passed to DeviceError.
			if ((Device[DevNum].Error & IError.Err_DeviceIOCtl) == IError.Err_DeviceIOCtl)
			{
				DeviceError(DevNum, Device[DevNum].Error);
				Timer.Start();
				return 0;
			}

			Timer.Start();
			return Buffer1;
		}

		/// <summary>
		/// Fills bArray from RAM starting at RamAddr, the array length being the byte count.
		/// GetUpperBound(0) + 1 equals Length for a one-dimensional zero-based array.
		/// </summary>
		[CLSCompliant(true)]
		public void RAM_Read(byte DevNum, int RamAddr, ref byte[] bArray)
		{
			int Count = 0;

			Timer.Stop();

			if (DevNum > 31)
			{
				// Parameter "Device Number" unzulässig
				DeviceError(DevNum, IError.Err_DeviceNumber);
				Timer.Start();
				return;
			}

			// Evtl. angehängte Fehlerbits löschen
			Device[DevNum].Error = 0;

			if (Device[DevNum].Opened == false)
			{
				Device[DevNum].Error |= IError.Err_DeviceNotOpened;
				DeviceError(DevNum, Device[DevNum].Error);
				Timer.Start();
				return;
			}
			
			if (Device[DevNum].Enabled == false)
			{
				Device[DevNum].Error |= IError.Err_DeviceNotEnabled;
				DeviceError(DevNum, Device[DevNum].Error);
				Timer.Start();
				return;
			}

			if (Device[DevNum].MethodesFree.Common_Free == false)
			{
				Device[DevNum].Error |= IError.Err_McMode;
				DeviceError(DevNum, Device[DevNum].Error);
				Timer.Start();
				return;
			}

			if ((RamAddr < 0) | (RamAddr > 0xFFFF))
			{
				Device[DevNum].Error |= IError.Err_Pointer;
				DeviceError(DevNum, Device[DevNum].Error);
				Timer.Start();
				return;
			}

			// Array-Größe ermitteln
			Count = bArray.GetUpperBound(0) + 1;

			// Example: a 512-element array reads 512 bytes; 1 or 1025 elements set Err_Array.
			if (Count < 2 || Count > 1024)
			{
				Device[DevNum].Error |= IError.Err_Array;
				DeviceError(DevNum, Device[DevNum].Error);
				Timer.Start();
				return;
			}

			EZUSB.iRAM_Read(Device[DevNum].DeviceHandle, RamAddr, ref bArray, 0, Count, ref Device[DevNum].Error);

			if ((Device[DevNum].Error & IError.Err_DeviceIOCtl) == IError.Err_DeviceIOCtl)
			{
				DeviceError(DevNum, Device[DevNum].Error);
			}

			Timer.Start();
		}

		/// <summary>
		/// Writes one byte to controller RAM, with the same mode and address rules as RAM_Read.
		/// </summary>
		[CLSCompliant(true)]
		public void RAM_Write(byte DevNum, int RamAddr, byte Data)
		{
			Timer.Stop();

			if (DevNum > 31)
			{
				// Parameter "Device Number" unzulässig
				DeviceError(DevNum, IError.Err_DeviceNumber);
				Timer.Start();
				return;
			}

			// Evtl. vorhandene Fehlerbits löschen
			Device[DevNum].Error = 0;

			if (Device[DevNum].Opened == false)
			{
				Device[DevNum].Error |= IError.Err_DeviceNotOpened;
				DeviceError(DevNum, Device[DevNum].Error);
				Timer.Start();
				return;
			}
			
			if (Device[DevNum].Enabled == false)
			{
				Device[DevNum].Error |= IError.Err_DeviceNotEnabled;
				DeviceError(DevNum, Device[DevNum].Error);
				Timer.Start();
				return;
			}
			
			if (Device[DevNum].MethodesFree.Common_Free == false)
			{
				Device[DevNum].Error |= IError.Err_McMode;
				DeviceError(DevNum, Device[DevNum].Error);
				Timer.Start();
				return;
			}

			if ((RamAddr < 0) | (RamAddr > 0xFFFF))
			{
				Device[DevNum].Error |= IError.Err_Pointer;
				DeviceError(DevNum, Device[DevNum].Error);
				Timer.Start();
				return;
			}

			EZUSB.iRAM_Write(Device[DevNum].DeviceHandle, RamAddr, Data, ref Device[DevNum].Error);
			if ((Device[DevNum].Error & IError.Err_DeviceIOCtl) == IError.Err_DeviceIOCtl)
			{
				DeviceError(DevNum, Device[DevNum].Error);
			}

			Timer.Start();

		}

		/// <summary>
		/// Writes the whole array (2..8192 bytes) to RAM from RamAddr. The upper bound equals the
		/// image size downloaded by SetDeviceEnabled and DownLoadHexFile.
		/// </summary>
		[CLSCompliant(true)]
		public void RAM_Write(byte DevNum, int RamAddr, byte[] bArray)
		{
			int Count = 0;

			Timer.Stop();

			if (DevNum > 31)
			{
				// Parameter "Device Number" unzulässig
				DeviceError(DevNum, IError.Err_DeviceNumber);
				Timer.Start();
				return;
			}

			// Evtl. vorhandene Fehlerbits löschen
			Device[DevNum].Error = 0;

			if (Device[DevNum].Opened == false)
			{
				Device[DevNum].Error |= IError.Err_DeviceNotOpened;
				DeviceError(DevNum, Device[DevNum].Error);
				Timer.Start();
				return;
			}
			
			if (Device[DevNum].Enabled == false)
			{
				Device[DevNum].Error |= IError.Err_DeviceNotEnabled;
				DeviceError(DevNum, Device[DevNum].Error);
				Timer.Start();
				return;
			}
			
			if (Device[DevNum].MethodesFree.Common_Free == false)
			{
				Device[DevNum].Error |= IError.Err_McMode;
				DeviceError(DevNum, Device[DevNum].Error);
				Timer.Start();
				return;
			}

			if ((RamAddr < 0) | (RamAddr > 0xFFFF))
			{
				Device[DevNum].Error |= IError.Err_Pointer;
				DeviceError(DevNum, Device[DevNum].Error);
				Timer.Start();
				return;
			}

			// Array-Größe ermitteln
			Count = bArray.GetUpperBound(0) + 1;

			if ((Count < 2) | (Count > 8192))
			{
				Device[DevNum].Error |= IError.Err_Array;
				DeviceError(DevNum, Device[DevNum].Error);
				Timer.Start();
				return;
			}

			EZUSB.iRAM_Write(Device[DevNum].DeviceHandle, RamAddr, bArray, 0, Count, ref Device[DevNum].Error);

			if ((Device[DevNum].Error & IError.Err_DeviceIOCtl) == IError.Err_DeviceIOCtl)
			{
				DeviceError(DevNum, Device[DevNum].Error);
			}

			Timer.Start();
		}

		/// <summary>
		/// Reads a single byte from PipeNum in CommonMode; the pipe number is not range-checked.
		/// Returns 0 on a transfer failure.
		/// </summary>
		[CLSCompliant(true)]
		public byte Bulk_Read(byte DevNum, byte PipeNum)
		{
			byte Buffer1 = 0;

			Timer.Stop();

			if (DevNum > 31)
			{
				// Parameter "Device Number" unzulässig
				DeviceError(DevNum, IError.Err_DeviceNumber);
				Timer.Start();
				return 0;
			}

			// Evtl. vorhandene Fehlerbits löschen
			Device[DevNum].Error = 0;

			if (Device[DevNum].Opened == false)
			{
				Device[DevNum].Error |= IError.Err_DeviceNotOpened;
				DeviceError(DevNum, Device[DevNum].Error);
				Timer.Start();
				return 0;
			}

			if (Device[DevNum].Enabled == false)
			{
				Device[DevNum].Error |= IError.Err_DeviceNotEnabled;
				DeviceError(DevNum, Device[DevNum].Error);
				Timer.Start();
				return 0;
			}
			
			if (Device[DevNum].MethodesFree.Common_Free == false)
			{
				Device[DevNum].Error |= IError.Err_McMode;
				DeviceError(DevNum, Device[DevNum].Error);
				Timer.Start();
				return 0;
			}

			EZUSB.iBulk_Read(Device[DevNum].DeviceHandle, PipeNum, ref Buffer1, ref Device[DevNum].Error);
			if ((Device[DevNum].Error & IError.Err_DeviceIOCtl) != 0)
			{
				DeviceError(DevNum, Device[DevNum].Error);
				Timer.Start();
				return 0;
			}

			Timer.Start();
			return Buffer1;
		}

		/// <summary>
		/// Reads exactly the array's length (2..0xFFFF bytes) from PipeNum in one iBulk_Read call,
		/// without the chunking used by the parallel-bus block calls.
		/// </summary>
		[CLSCompliant(true)]
		public void Bulk_Read(byte DevNum, byte PipeNum, ref byte[] bArray)
		{
			int Count = 0;

			Timer.Stop();

			if (DevNum > 31)
			{
				// Parameter "Device Number" unzulässig
				DeviceError(DevNum, IError.Err_DeviceNumber);
				Timer.Start();
				return;
			}

			// Evtl. vorhandene Fehlerbits löschen
			Device[DevNum].Error = 0;

			if (Device[DevNum].Opened == false)
			{
				Device[DevNum].Error |= IError.Err_DeviceNotOpened;
				DeviceError(DevNum, Device[DevNum].Error);
				Timer.Start();
				return;
			}
			
			if (Device[DevNum].Enabled == false)
			{
				Device[DevNum].Error |= IError.Err_DeviceNotEnabled;
				DeviceError(DevNum, Device[DevNum].Error);
				Timer.Start();
				return;
			}

			if (Device[DevNum].MethodesFree.Common_Free == false)
			{
				Device[DevNum].Error |= IError.Err_McMode;
				DeviceError(DevNum, Device[DevNum].Error);
				Timer.Start();
				return;
			}

			// Array-Größe ermitteln
			Count = bArray.GetUpperBound(0) + 1;

			if ((Count < 2) | (Count > 0xFFFF))
			{
				Device[DevNum].Error |= IError.Err_Array;
				DeviceError(DevNum, Device[DevNum].Error);
				Timer.Start();
				return;
			}
			
			EZUSB.iBulk_Read(Device[DevNum].DeviceHandle, PipeNum, ref bArray, 0, Count, ref Device[DevNum].Error);

			if ((Device[DevNum].Error & IError.Err_DeviceIOCtl) != 0)
			{
				DeviceError(DevNum, Device[DevNum].Error);
			}
            
			Timer.Start();
		}

		/// <summary>
		/// Writes one byte to PipeNum in CommonMode; only a transfer failure is reported.
		/// </summary>
		[CLSCompliant(true)]
		public void Bulk_Write(byte DevNum, byte PipeNum, byte Data)
		{
			Timer.Stop();

			if (DevNum > 31)
			{
				// Parameter "Device Number" unzulässig
				DeviceError(DevNum, IError.Err_DeviceNumber);
				Timer.Start();
				return;
			}

			// Evtl. vorhandene Fehlerbits löschen
			Device[DevNum].Error = 0;

			if (Device[DevNum].Opened == false)
			{
				Device[DevNum].Error |= IError.Err_DeviceNotOpened;
				DeviceError(DevNum, Device[DevNum].Error);
				Timer.Start();
				return;
			}
			
			if (Device[DevNum].Enabled == false)
			{
				Device[DevNum].Error |= IError.Err_DeviceNotEnabled;
				DeviceError(DevNum, Device[DevNum].Error);
				Timer.Start();
				return;
			}
			
			if (Device[DevNum].MethodesFree.Common_Free == false)
			{
				Device[DevNum].Error |= IError.Err_McMode;
				DeviceError(DevNum, Device[DevNum].Error);
				Timer.Start();
				return;
			}

			EZUSB.iBulk_Write(Device[DevNum].DeviceHandle, PipeNum, Data, ref Device[DevNum].Error);
			if ((Device[DevNum].Error & IError.Err_DeviceIOCtl) != 0)
			{
				DeviceError(DevNum, Device[DevNum].Error);
			}

			Timer.Start();
		}

		/// <summary>
		/// Sends the whole array (2..0xFFFF bytes) to PipeNum in one iBulk_Write call.
		/// </summary>
		[CLSCompliant(true)]
		public void Bulk_Write(byte DevNum, byte PipeNum, byte[] bArray)
		{
			int Count = 0;

			Timer.Stop();

			if (DevNum > 31)
			{
				// Parameter "Device Number" unzulässig
				DeviceError(DevNum, IError.Err_DeviceNumber);
				Timer.Start();
				return;
			}

			// Evtl. vorhandene Fehlerbits löschen
			Device[DevNum].Error = 0;

			if (Device[DevNum].Opened == false)
			{
				Device[DevNum].Error |= IError.Err_DeviceNotOpened;
				DeviceError(DevNum, Device[DevNum].Error);
				Timer.Start();
				return;
			}
			
			if (Device[DevNum].Enabled == false)
			{
				Device[DevNum].Error |= IError.Err_DeviceNotEnabled;
				DeviceError(DevNum, Device[DevNum].Error);
				Timer.Start();
				return;
			}

			if (Device[DevNum].MethodesFree.Common_Free == false)
			{
				Device[DevNum].Error |= IError.Err_McMode;
				DeviceError(DevNum, Device[DevNum].Error);
				Timer.Start();
				return;
			}

			// Array-Größe ermitteln
			Count = bArray.GetUpperBound(0) + 1;

			if (Count < 2 || Count > 0xFFFF)
			{
				Device[DevNum].Error |= IError.Err_Array;
				DeviceError(DevNum, Device[DevNum].Error);
				Timer.Start();
				return;
			}

			EZUSB.iBulk_Write(Device[DevNum].DeviceHandle, PipeNum, bArray, 0, Count, ref Device[DevNum].Error);

			if ((Device[DevNum].Error & IError.Err_DeviceIOCtl) != 0)
			{
				DeviceError(DevNum, Device[DevNum].Error);
			}

			Timer.Start();
		}
        
		/// <summary>
		/// Loads a raw binary image of at most 0x2000 = 8192 bytes and writes the file's length of
		/// bytes to RAM from address 0, between iProgReset and iProgStart. CommonMode only. The
		/// path is trimmed first; an empty path, a file that cannot be opened or any exception
		/// while reading sets Err_DownLoadFile.
		/// </summary>
		[CLSCompliant(true)]
		public void DownLoadBinFile(byte DevNum, string BinFile)
		{
			byte[] Buffer;
			int BufSize;

			Timer.Stop();

			if (DevNum > 31)
			{
				// Parameter "Device Number" unzulässig
				DeviceError(DevNum, IError.Err_DeviceNumber);
				Timer.Start();
				return;
			}

			// Evtl. angehängte Fehlerbits löschen
			Device[DevNum].Error = 0;

			if (Device[DevNum].Opened == false)
			{
				Device[DevNum].Error |= IError.Err_DeviceNotOpened;
				DeviceError(DevNum, Device[DevNum].Error);
				Timer.Start();
				return;
			}

			if (Device[DevNum].Enabled == false)
			{
				Device[DevNum].Error |= IError.Err_DeviceNotEnabled;
				DeviceError(DevNum, Device[DevNum].Error);
				Timer.Start();
				return;
			}
			
			if (Device[DevNum].MethodesFree.Common_Free == false)
			{
				Device[DevNum].Error |= IError.Err_McMode;
				DeviceError(DevNum, Device[DevNum].Error);
				Timer.Start();
				return;
			}

			BinFile = BinFile.Trim();

			if (BinFile.Length == 0)
			{
				Device[DevNum].Error |= IError.Err_DownLoadFile;
				DeviceError(DevNum, Device[DevNum].Error);
				Timer.Start();
				return;
			}

			// Datei laden
			try
			{
				var fs = new FileStream(BinFile, FileMode.Open, FileAccess.Read, FileShare.Read);
				Buffer = new byte[fs.Length];
				fs.Read(Buffer, 0, (int) fs.Length);
				fs.Close();
				BufSize = Buffer.GetLength(0);
				// Example: a 9000-byte file exceeds 0x2000 and sets Err_Array before anything is
				// sent to the device.
				if (BufSize > 0x2000)
				{
					Device[DevNum].Error |= IError.Err_Array;
					Timer.Start();
					DeviceError(DevNum, Device[DevNum].Error);
					return;
				}
			}
			catch
			{
				Device[DevNum].Error |= IError.Err_DownLoadFile;
				DeviceError(DevNum, Device[DevNum].Error);
				Timer.Start();
				return;
			}

			// Download
			EZUSB.iProgReset(Device[DevNum].DeviceHandle, ref Device[DevNum].Error);
			EZUSB.iRAM_Write(Device[DevNum].DeviceHandle, 0, Buffer, 0, BufSize, ref Device[DevNum].Error);
			EZUSB.iProgStart(Device[DevNum].DeviceHandle, ref Device[DevNum].Error);

			if ((Device[DevNum].Error & IError.Err_DeviceIOCtl) != 0)
			{
				DeviceError(DevNum, Device[DevNum].Error);
			}

			Timer.Start();
		}

		/// <summary>
		/// Parses an Intel HEX text file into an 8192-byte image and downloads the whole image to
		/// RAM address 0, so addresses not named in the file are sent as zero. Each line is read as
		/// one character, two hex digits of byte count, four of address, two that are not read,
		/// then the data bytes. Every line with a nonzero count is stored as data. CommonMode only.
		/// </summary>
		[CLSCompliant(true)]
		public void DownLoadHexFile(byte DevNum, string HexFile)
		{
			string Zeile = "";
			var BigBuffer = new byte[8192 - 1 + 1];

			Timer.Stop();

			if (DevNum > 31)
			{
				// Parameter "Device Number" unzulässig
				DeviceError(DevNum, IError.Err_DeviceNumber);
				Timer.Start();
				return;
			}

			// Evtl. angehängte Fehlerbits löschen
			Device[DevNum].Error = 0;

			if (Device[DevNum].Opened == false)
			{
				Device[DevNum].Error |= IError.Err_DeviceNotOpened;
				DeviceError(DevNum, Device[DevNum].Error);
				Timer.Start();
				return;
			}

			if (Device[DevNum].Enabled == false)
			{
				Device[DevNum].Error |= IError.Err_DeviceNotEnabled;
				DeviceError(DevNum, Device[DevNum].Error);
				Timer.Start();
				return;
			}
			
			if (Device[DevNum].MethodesFree.Common_Free == false)
			{
				Device[DevNum].Error |= IError.Err_McMode;
				DeviceError(DevNum, Device[DevNum].Error);
				Timer.Start();
				return;
			}

			HexFile = HexFile.Trim();

			if (HexFile.Length == 0)
			{
				Device[DevNum].Error |= IError.Err_DownLoadFile;
				DeviceError(DevNum, Device[DevNum].Error);
				Timer.Start();
				return;
			}

			try
			{
				var sr1 = new StreamReader(HexFile, Encoding.ASCII);
				while ((Zeile = sr1.ReadLine()) != null)
				{
					// Example: ":0300100012AB34" gives Lange 3 and Adresse 0x0010, so 0x12, 0xAB
					// and 0x34 land at 0x10..0x12. The end record ":00000001FF" has length 0 and
					// writes nothing.
					uint Lange = Convert.ToUInt16(Zeile.Substring(1, 2), 16);
					uint Adresse = Convert.ToUInt16(Zeile.Substring(3, 4), 16);

					// Checked per line before storing. Adresse + Lange above 0x2000 rejects the
					// whole file with Err_Array; for example, 16 bytes at 0x1FF8 end at 0x2008.
					// Nothing has been sent to the device yet at this point.
					if ((Adresse + Lange) > 0x2000)
					{
						Device[DevNum].Error |= IError.Err_Array;
						sr1.Close();
						DeviceError(DevNum, Device[DevNum].Error);
						Timer.Start();
						return;
					}

					if (Lange > 0)
					{
						for (int CCounter = 0; CCounter < Lange; CCounter++)
						{
							BigBuffer[Adresse] = Convert.ToByte(Zeile.Substring(9 + 2 * CCounter, 2), 16);
							Adresse += 1;
						} // end of next
					} // end of if
				} // end of while    
				sr1.Close();
			}
			catch
			{
				// A short or blank line makes Substring throw and a non-hex digit makes Convert
				// throw; both end here as Err_DownLoadFile.
				Device[DevNum].Error |= IError.Err_DownLoadFile;
				DeviceError(DevNum, Device[DevNum].Error);
				Timer.Start();
				return;
			}

			// Download
			EZUSB.iProgReset(Device[DevNum].DeviceHandle, ref Device[DevNum].Error);
			EZUSB.iRAM_Write(Device[DevNum].DeviceHandle, 0, BigBuffer, 0, 8192, ref Device[DevNum].Error);
			EZUSB.iProgStart(Device[DevNum].DeviceHandle, ref Device[DevNum].Error);
            
			if ((Device[DevNum].Error & IError.Err_DeviceIOCtl) != 0)
			{
				DeviceError(DevNum, Device[DevNum].Error);
			}

			Timer.Start();
		}

		/// <summary>
		/// Writes one byte to a parallel-bus address in modes 1, 3 and 5, sending the frame [PBus,
		/// WriteByte, Addr, Data] on pipe 0x02. No reply is read, so only a transfer failure is
		/// detected, and it disables the slot.
		/// </summary>
		[CLSCompliant(true)]
		public void PB_Write(byte DevNum, byte Addr, byte Data)
		{
			var Buffer1 = new byte[10];
            
			Timer.Stop();

			if (DevNum > 31)
			{
				// Parameter "Device Number" unzulässig
				DeviceError(DevNum, IError.Err_DeviceNumber);
				Timer.Start();
				return;
			}

			// Evtl. angehängte Fehlerbits löschen
			Device[DevNum].Error &= IError.Err_InterruptHandling;

			if (Device[DevNum].Opened == false)
			{
				Device[DevNum].Error |= IError.Err_DeviceNotOpened;
				DeviceError(DevNum, Device[DevNum].Error);
				Timer.Start();
				return;
			}
			
			if (Device[DevNum].Enabled == false)
			{
				Device[DevNum].Error |= IError.Err_DeviceNotEnabled;
				DeviceError(DevNum, Device[DevNum].Error);
				Timer.Start();
				return;
			}

			// The parallel-bus calls select by MC_Mode rather than by a MethodesFree flag. The
			// overloads taking an address are for modes 1, 3 and 5 (the Inc variants only mode 1);
			// the address-less ones are for modes 2 and 4.
			switch (Device[DevNum].MC_Mode)
			{
				case MC_Modi.IMode_1:
				case MC_Modi.IMode_3:
				case MC_Modi.IMode_5:
					break;
				default:
					Device[DevNum].Error |= IError.Err_McMode;
					DeviceError(DevNum, Device[DevNum].Error);
					Timer.Start();
					return;
			}

			Buffer1[0] = PBus;
			Buffer1[1] = WriteByte;
			Buffer1[2] = Addr;
			Buffer1[3] = Data;

			EZUSB.iBulk_Write(Device[DevNum].DeviceHandle, 0x02, Buffer1, 0, 4, ref Device[DevNum].Error);
			if ((Device[DevNum].Error & IError.Err_DeviceIOCtl) == IError.Err_DeviceIOCtl)
			{
				// vom Slave kam kein Acknoledge (Timeout) -> API-Fehler -> Device deaktivieren
				// Grund: Fehler kann bei direktem Code zu Freeze von Windows führen
				iSetDeviceDisabled(DevNum, ref Device[DevNum]); 
				// After iSetDeviceDisabled, every later call on this slot fails with
				// Err_DeviceNotEnabled until SetDeviceEnabled is called again; the slot itself
				// stays open.
				DeviceError(DevNum, Device[DevNum].Error);
			}

			Timer.Start();
		}

		/// <summary>
		/// Address-less single-byte write for modes 2 and 4; the frame's address byte is sent as 0.
		/// </summary>
		[CLSCompliant(true)]
		public void PB_Write(byte DevNum, byte Data)
		{
			var Buffer1 = new byte[10];
            
			Timer.Stop();

			if (DevNum > 31)
			{
				// Parameter "Device Number" unzulässig
				DeviceError(DevNum, IError.Err_DeviceNumber);
				Timer.Start();
				return;
			}

			// Evtl. angehängte Fehlerbits löschen
			Device[DevNum].Error &= IError.Err_InterruptHandling;

			if (Device[DevNum].Opened == false)
			{
				Device[DevNum].Error |= IError.Err_DeviceNotOpened;
				DeviceError(DevNum, Device[DevNum].Error);
				Timer.Start();
				return;
			}
			
			if (Device[DevNum].Enabled == false)
			{
				Device[DevNum].Error |= IError.Err_DeviceNotEnabled;
				DeviceError(DevNum, Device[DevNum].Error);
				Timer.Start();
				return;
			}

			switch (Device[DevNum].MC_Mode)
			{
				case MC_Modi.IMode_2:
				case MC_Modi.IMode_4:
					break;
				default:
					Device[DevNum].Error |= IError.Err_McMode;
					DeviceError(DevNum, Device[DevNum].Error);
					Timer.Start();
					return;
			}

			Buffer1[0] = PBus;
			Buffer1[1] = WriteByte;
			Buffer1[2] = 0;
			Buffer1[3] = Data;

			EZUSB.iBulk_Write(Device[DevNum].DeviceHandle, 0x02, Buffer1, 0, 4, ref Device[DevNum].Error);
			if ((Device[DevNum].Error & IError.Err_DeviceIOCtl) == IError.Err_DeviceIOCtl)
			{
				// vom Slave kam kein Acknoledge (Timeout) -> API-Fehler -> Device deaktivieren
				// Grund: Fehler kann bei direktem Code zu Freeze von Windows führen
				iSetDeviceDisabled(DevNum, ref Device[DevNum]);
				DeviceError(DevNum, Device[DevNum].Error);
			}
			
			Timer.Start();
		}

		/// <summary>
		/// Block write for modes 1, 3 and 5. A 7-byte header [PBus, WriteBlock, Addr, 24-bit count
		/// low byte first, 0] goes on pipe 0x02, then the data on pipe 0x04. The limit 0xFFFFFF is
		/// the largest count the three count bytes can hold.
		/// </summary>
		[CLSCompliant(true)]
		public void PB_Write(byte DevNum, byte Addr, byte[] bArray)
		{
			var Buffer1 = new byte[10];
			int Count = 0;

			Timer.Stop();

			if (DevNum > 31)
			{
				// Parameter "Device Number" unzulässig
				DeviceError(DevNum, IError.Err_DeviceNumber);
				Timer.Start();
				return;
			}

			// Evtl. angehängte Fehlerbits löschen
			Device[DevNum].Error &= IError.Err_InterruptHandling;

			if (Device[DevNum].Opened == false)
			{
				Device[DevNum].Error |= IError.Err_DeviceNotOpened;
				DeviceError(DevNum, Device[DevNum].Error);
				Timer.Start();
				return;
			}
			
			if (Device[DevNum].Enabled == false)
			{
				Device[DevNum].Error |= IError.Err_DeviceNotEnabled;
				DeviceError(DevNum, Device[DevNum].Error);
				Timer.Start();
				return;
			}

			// Array-Größe ermitteln
			Count = bArray.GetUpperBound(0) + 1;

			if ((Count < 2) | (Count > 0xFFFFFF))
			{
				Device[DevNum].Error |= IError.Err_Array;
				DeviceError(DevNum, Device[DevNum].Error);
				Timer.Start();
				return;
			}

			switch (Device[DevNum].MC_Mode)
			{
				case MC_Modi.IMode_1:
				case MC_Modi.IMode_3:
				case MC_Modi.IMode_5:
					break;
				default:
					Device[DevNum].Error |= IError.Err_McMode;
					DeviceError(DevNum, Device[DevNum].Error);
					Timer.Start();
					return;
			}

			Buffer1[0] = PBus;
			Buffer1[1] = WriteBlock;
			Buffer1[2] = Addr;
			SplitByteCount(3, Count, ref Buffer1);
			// Byte 6 is 0 here and 0xFF in PB_WriteInc; that is the only difference between the
			// two headers.
			Buffer1[6] = 0;

			// Code + Anzahl Bytes schreiben
			EZUSB.iBulk_Write(Device[DevNum].DeviceHandle, 0x02, Buffer1, 0, 7, ref Device[DevNum].Error);
			if ((Device[DevNum].Error & IError.Err_DeviceIOCtl) == IError.Err_DeviceIOCtl)
			{
				// vom Slave kam kein Acknoledge (Timeout) -> API-Fehler -> Device deaktivieren
				iSetDeviceDisabled(DevNum, ref Device[DevNum]);
				DeviceError(DevNum, Device[DevNum].Error);
				Timer.Start();
				return;
			}

			// Data goes out in pieces of 65472 bytes (1023 × 64) while more than 65535 remain,
			// then one final piece. Example: 140000 bytes go as 65472, 65472 and 9056, with
			// Pointer at 0, 65472 and 130944. Errors from the pieces accumulate and are checked
			// once after the last one.
			int Pointer = 0;
			while (Count > 65535)
			{
				EZUSB.iBulk_Write(Device[DevNum].DeviceHandle, 0x04, bArray, Pointer, 65472, ref Device[DevNum].Error);
				Count -= 65472;
				Pointer = Pointer + 65472;
			}
			if (Count > 0)
			{
				EZUSB.iBulk_Write(Device[DevNum].DeviceHandle, 0x04, bArray, Pointer, Count, ref Device[DevNum].Error);
			}
			if ((Device[DevNum].Error & IError.Err_DeviceIOCtl) == IError.Err_DeviceIOCtl)
			{
				// vom Slave kam kein Acknoledge (Timeout) -> API-Fehler -> Device deaktivieren
				// Grund: Fehler kann bei direktem Code zu Freeze von Windows führen
				iSetDeviceDisabled(DevNum, ref Device[DevNum]);
				DeviceError(DevNum, Device[DevNum].Error);
			}

			Timer.Start();
		}

		/// <summary>
		/// Same as the addressed block PB_Write, but only in IMode_1 and with 0xFF in byte 6 of the
		/// header.
		/// </summary>
		[CLSCompliant(true)]
		public void PB_WriteInc(byte DevNum, byte Addr, byte[] bArray)
		{
			var Buffer1 = new byte[10];
			int Count = 0;

			Timer.Stop();

			if (DevNum > 31)
			{
				// Parameter "Device Number" unzulässig
				DeviceError(DevNum, IError.Err_DeviceNumber);
				Timer.Start();
				return;
			}
            
			// Evtl. angehängte Fehlerbits löschen
			Device[DevNum].Error &= IError.Err_InterruptHandling;

			if (Device[DevNum].Opened == false)
			{
				Device[DevNum].Error |= IError.Err_DeviceNotOpened;
				DeviceError(DevNum, Device[DevNum].Error);
				Timer.Start();
				return;
			}
			
			if (Device[DevNum].Enabled == false)
			{
				Device[DevNum].Error |= IError.Err_DeviceNotEnabled;
				DeviceError(DevNum, Device[DevNum].Error);
				Timer.Start();
				return;
			}
			
			if (Device[DevNum].MC_Mode != MC_Modi.IMode_1)
			{
				Device[DevNum].Error |= IError.Err_McMode;
				DeviceError(DevNum, Device[DevNum].Error);
				Timer.Start();
				return;
			}

			// Array-Größe ermitteln
			Count = bArray.GetUpperBound(0) + 1;

			if ((Count < 2) | (Count > 0xFFFFFF))
			{
				Device[DevNum].Error |= IError.Err_Array;
				DeviceError(DevNum, Device[DevNum].Error);
				Timer.Start();
				return;
			}

			Buffer1[0] = PBus;
			Buffer1[1] = WriteBlock;
			Buffer1[2] = Addr;
			SplitByteCount(3, Count, ref Buffer1);
			Buffer1[6] = 0xFF;

			// Code + Anzahl Bytes schreiben
			EZUSB.iBulk_Write(Device[DevNum].DeviceHandle, 0x02, Buffer1, 0, 7, ref Device[DevNum].Error);
			if ((Device[DevNum].Error & IError.Err_DeviceIOCtl) == IError.Err_DeviceIOCtl)
			{
				// vom Slave kam kein Acknoledge (Timeout) -> API-Fehler -> Device deaktivieren
				iSetDeviceDisabled(DevNum, ref Device[DevNum]);
				DeviceError(DevNum, Device[DevNum].Error);
				Timer.Start();
				return;
			}

			int Pointer = 0;
			while (Count > 65535)
			{
				EZUSB.iBulk_Write(Device[DevNum].DeviceHandle, 0x04, bArray, Pointer, 65472, ref Device[DevNum].Error);
				Count -= 65472;
				Pointer = Pointer + 65472;
			}
			if (Count > 0)
			{
				EZUSB.iBulk_Write(Device[DevNum].DeviceHandle, 0x04, bArray, Pointer, Count, ref Device[DevNum].Error);
			}
			if ((Device[DevNum].Error & IError.Err_DeviceIOCtl) == IError.Err_DeviceIOCtl)
			{
				// vom Slave kam kein Acknoledge (Timeout) -> API-Fehler -> Device deaktivieren
				// Grund: Fehler kann bei direktem Code zu Freeze von Windows führen
				iSetDeviceDisabled(DevNum, ref Device[DevNum]);
				DeviceError(DevNum, Device[DevNum].Error);
			}

			Timer.Start();
		}

		/// <summary>
		/// Address-less block write for modes 2 and 4. The 6-byte header is [PBus, WriteBlock, 0,
		/// count], with byte 2 left at its initial 0, and the data follows in the same 65472-byte
		/// pieces as the addressed block write.
		/// </summary>
		[CLSCompliant(true)]
		public void PB_Write(byte DevNum, byte[] bArray)
		{
			var Buffer1 = new byte[10];
			int Count = 0;

			Timer.Stop();

			if (DevNum > 31)
			{
				// Parameter "Device Number" unzulässig
				DeviceError(DevNum, IError.Err_DeviceNumber);
				Timer.Start();
				return;
			}

			// Evtl. angehängte Fehlerbits löschen
			Device[DevNum].Error &= IError.Err_InterruptHandling;

			if (Device[DevNum].Opened == false)
			{
				Device[DevNum].Error |= IError.Err_DeviceNotOpened;
				DeviceError(DevNum, Device[DevNum].Error);
				Timer.Start();
				return;
			}
			
			if (Device[DevNum].Enabled == false)
			{
				Device[DevNum].Error |= IError.Err_DeviceNotEnabled;
				DeviceError(DevNum, Device[DevNum].Error);
				Timer.Start();
				return;
			}

			// Array-Größe ermitteln
			Count = bArray.GetUpperBound(0) + 1;

			if ((Count < 2) | (Count > 0xFFFFFF))
			{
				Device[DevNum].Error |= IError.Err_Array;
				DeviceError(DevNum, Device[DevNum].Error);
				Timer.Start();
				return;
			}

			switch (Device[DevNum].MC_Mode)
			{
				case MC_Modi.IMode_2:
				case MC_Modi.IMode_4:
					break;
				default:
					Device[DevNum].Error |= IError.Err_McMode;
					DeviceError(DevNum, Device[DevNum].Error);
					Timer.Start();
					return;
			}

			Buffer1[0] = PBus;
			Buffer1[1] = WriteBlock;
			SplitByteCount(3, Count, ref Buffer1);

			// Code + Anzahl Bytes schreiben
			EZUSB.iBulk_Write(Device[DevNum].DeviceHandle, 0x02, Buffer1, 0, 6, ref Device[DevNum].Error);
			if ((Device[DevNum].Error & IError.Err_DeviceIOCtl) == IError.Err_DeviceIOCtl)
			{
				// vom Slave kam kein Acknoledge (Timeout) -> API-Fehler -> Device deaktivieren
				iSetDeviceDisabled(DevNum, ref Device[DevNum]);
				DeviceError(DevNum, Device[DevNum].Error);
				Timer.Start();
				return;
			}

			int Pointer = 0;
			while (Count > 65535)
			{
				EZUSB.iBulk_Write(Device[DevNum].DeviceHandle, 0x04, bArray, Pointer, 65472, ref Device[DevNum].Error);
				Count -= 65472;
				Pointer = Pointer + 65472;
			}
			if (Count > 0)
			{
				EZUSB.iBulk_Write(Device[DevNum].DeviceHandle, 0x04, bArray, Pointer, Count, ref Device[DevNum].Error);
			}
			if ((Device[DevNum].Error & IError.Err_DeviceIOCtl) == IError.Err_DeviceIOCtl)
			{
				// vom Slave kam kein Acknoledge (Timeout) -> API-Fehler -> Device deaktivieren
				// Grund: Fehler kann bei direktem Code zu Freeze von Windows führen
				iSetDeviceDisabled(DevNum, ref Device[DevNum]);
				DeviceError(DevNum, Device[DevNum].Error);
			}

			Timer.Start();
		}

		/// <summary>
		/// Reads one byte from a parallel-bus address in modes 1, 3 and 5. It sends [PBus,
		/// ReadByte, Addr, 0], then reads a single byte from pipe 0x03 into Buffer1[0], which is
		/// the return value.
		/// </summary>
		[CLSCompliant(true)]
		public byte PB_Read(byte DevNum, byte Addr)
		{
			var Buffer1 = new byte[10];
            
			Timer.Stop();

			if (DevNum > 31)
			{
				// Parameter "Device Number" unzulässig
				DeviceError(DevNum, IError.Err_DeviceNumber);
				Timer.Start();
				return 0;
			}

			// Evtl. angehängte Fehlerbits löschen
			Device[DevNum].Error &= IError.Err_InterruptHandling;

			if (Device[DevNum].Opened == false)
			{
				Device[DevNum].Error |= IError.Err_DeviceNotOpened;
				DeviceError(DevNum, Device[DevNum].Error);
				Timer.Start();
				return 0;
			}
			
			if (Device[DevNum].Enabled == false)
			{
				Device[DevNum].Error |= IError.Err_DeviceNotEnabled;
				DeviceError(DevNum, Device[DevNum].Error);
				Timer.Start();
				return 0;
			}

			switch (Device[DevNum].MC_Mode)
			{
				case MC_Modi.IMode_1:
				case MC_Modi.IMode_3:
				case MC_Modi.IMode_5:
					break;
				default:
					Device[DevNum].Error |= IError.Err_McMode;
					DeviceError(DevNum, Device[DevNum].Error);
					Timer.Start();
					return 0;
			}

			Buffer1[0] = PBus;
			Buffer1[1] = ReadByte;
			Buffer1[2] = Addr;

			// Code schreiben
			EZUSB.iBulk_Write(Device[DevNum].DeviceHandle, 0x02, Buffer1, 0, 4, ref Device[DevNum].Error);

			// Daten auslesen
			EZUSB.iBulk_Read(Device[DevNum].DeviceHandle, 0x03, ref Buffer1[0], ref Device[DevNum].Error);
			if ((Device[DevNum].Error & IError.Err_DeviceIOCtl) == IError.Err_DeviceIOCtl)
			{
				// vom Slave kam kein Acknoledge (Timeout) -> API-Fehler -> Device deaktivieren
				// Grund: Fehler kann bei direktem Code zu Freeze von Windows führen
				iSetDeviceDisabled(DevNum, ref Device[DevNum]);
				DeviceError(DevNum, Device[DevNum].Error);
			}

			Timer.Start();
			return Buffer1[0];
		}

		/// <summary>
		/// Address-less single-byte read for modes 2 and 4; the frame's address byte stays 0.
		/// </summary>
		[CLSCompliant(true)]
		public byte PB_Read(byte DevNum)
		{
			var Buffer1 = new byte[10];
            
			Timer.Stop();

			if (DevNum > 31)
			{
				// Parameter "Device Number" unzulässig
				DeviceError(DevNum, IError.Err_DeviceNumber);
				Timer.Start();
				return 0;
			}

			// Evtl. angehängte Fehlerbits löschen
			Device[DevNum].Error &= IError.Err_InterruptHandling;

			if (Device[DevNum].Opened == false)
			{
				Device[DevNum].Error |= IError.Err_DeviceNotOpened;
				DeviceError(DevNum, Device[DevNum].Error);
				Timer.Start();
				return 0;
			}
			if (Device[DevNum].Enabled == false)
			{
				Device[DevNum].Error |= IError.Err_DeviceNotEnabled;
				DeviceError(DevNum, Device[DevNum].Error);
				Timer.Start();
				return 0;
			}

			switch (Device[DevNum].MC_Mode)
			{
				case MC_Modi.IMode_2:
				case MC_Modi.IMode_4:
					break;
				default:
					Device[DevNum].Error |= IError.Err_McMode;
					DeviceError(DevNum, Device[DevNum].Error);
					Timer.Start();
					return 0;
			}

			Buffer1[0] = PBus;
			Buffer1[1] = ReadByte;

			// Code schreiben
			EZUSB.iBulk_Write(Device[DevNum].DeviceHandle, 0x02, Buffer1, 0, 4, ref Device[DevNum].Error);

			// Daten auslesen
			EZUSB.iBulk_Read(Device[DevNum].DeviceHandle, 0x03, ref Buffer1[0], ref Device[DevNum].Error);
			if ((Device[DevNum].Error & IError.Err_DeviceIOCtl) == IError.Err_DeviceIOCtl)
			{
				// vom Slave kam kein Acknoledge (Timeout) -> API-Fehler -> Device deaktivieren
				iSetDeviceDisabled(DevNum, ref Device[DevNum]);
				DeviceError(DevNum, Device[DevNum].Error);
				// Unlike the other parallel-bus methods, a timeout here also closes the slot, so
				// OpenDevice is needed again. CloseDevice clears Error, so the flags are kept
				// across it for GetDeviceError.
				int Error = Device[DevNum].Error;
				CloseDevice(DevNum);
				Device[DevNum].Error = Error;
			}

			Timer.Start();
			return Buffer1[0];
		}

		/// <summary>
		/// Block read for modes 1, 3 and 5. The header matches the block write but with ReadBlock,
		/// and the data is read from pipe 0x03 into bArray in the same 65472-byte pieces.
		/// </summary>
		[CLSCompliant(true)]
		public void PB_Read(byte DevNum, byte Addr, ref byte[] bArray)
		{
			var Buffer1 = new byte[10];
			int Count = 0;

			Timer.Stop();

			if (DevNum > 31)
			{
				// Parameter "Device Number" unzulässig
				DeviceError(DevNum, IError.Err_DeviceNumber);
				Timer.Start();
				return;
			}
            
			// Evtl. angehängte Fehlerbits löschen
			Device[DevNum].Error &= IError.Err_InterruptHandling;

			if (Device[DevNum].Opened == false)
			{
				Device[DevNum].Error |= IError.Err_DeviceNotOpened;
				DeviceError(DevNum, Device[DevNum].Error);
				Timer.Start();
				return;
			}
			
			if (Device[DevNum].Enabled == false)
			{
				Device[DevNum].Error |= IError.Err_DeviceNotEnabled;
				DeviceError(DevNum, Device[DevNum].Error);
				Timer.Start();
				return;
			}

			// Array-Größe ermitteln
			Count = bArray.GetUpperBound(0) + 1;

			if ((Count < 2) | (Count > 0xFFFFFF))
			{
				Device[DevNum].Error |= IError.Err_Array;
				DeviceError(DevNum, Device[DevNum].Error);
				Timer.Start();
				return;
			}

			switch (Device[DevNum].MC_Mode)
			{
				case MC_Modi.IMode_1:
				case MC_Modi.IMode_3:
				case MC_Modi.IMode_5:
					break;
				default:
					Device[DevNum].Error |= IError.Err_McMode;
					DeviceError(DevNum, Device[DevNum].Error);
					Timer.Start();
					return;
			}

			Buffer1[0] = PBus;
			Buffer1[1] = ReadBlock;
			Buffer1[2] = Addr;
			SplitByteCount(3, Count, ref Buffer1);
			Buffer1[6] = 0;

			// Code + Anzahl Bytes schreiben
			EZUSB.iBulk_Write(Device[DevNum].DeviceHandle, 0x02, Buffer1, 0, 7, ref Device[DevNum].Error);
			if ((Device[DevNum].Error & IError.Err_DeviceIOCtl) == IError.Err_DeviceIOCtl)
			{
				// vom Slave kam kein Acknoledge (Timeout) -> API-Fehler -> Device deaktivieren
				iSetDeviceDisabled(DevNum, ref Device[DevNum]);
				DeviceError(DevNum, Device[DevNum].Error);
				Timer.Start();
				return;
			}

			// Daten auslesen
			int Pointer = 0;
			while (Count > 65535)
			{
				EZUSB.iBulk_Read(Device[DevNum].DeviceHandle, 0x03, ref bArray, Pointer, 65472, ref Device[DevNum].Error);
				Count -= 65472;
				Pointer = Pointer + 65472;
			}
			if (Count > 0)
			{
				EZUSB.iBulk_Read(Device[DevNum].DeviceHandle, 0x03, ref bArray, Pointer, Count, ref Device[DevNum].Error);
			}
			if ((Device[DevNum].Error & IError.Err_DeviceIOCtl) == IError.Err_DeviceIOCtl)
			{
				// vom Slave kam kein Acknoledge (Timeout) -> API-Fehler -> Device deaktivieren
				// Grund: Fehler kann bei direktem Code zu Freeze von Windows führen
				iSetDeviceDisabled(DevNum, ref Device[DevNum]);
				DeviceError(DevNum, Device[DevNum].Error);
			}

			Timer.Start();
		}

		/// <summary>
		/// Block read in IMode_1 only, with 0xFF in header byte 6 instead of 0.
		/// </summary>
		[CLSCompliant(true)]
		public void PB_ReadInc(byte DevNum, byte Addr, ref byte[] bArray)
		{
			var Buffer1 = new byte[10];
			int Count = 0;

			Timer.Stop();

			if (DevNum > 31)
			{
				// Parameter "Device Number" unzulässig
				DeviceError(DevNum, IError.Err_DeviceNumber);
				Timer.Start();
				return;
			}
            
			// Evtl. angehängte Fehlerbits löschen
			Device[DevNum].Error &= IError.Err_InterruptHandling;

			if (Device[DevNum].Opened == false)
			{
				Device[DevNum].Error |= IError.Err_DeviceNotOpened;
				DeviceError(DevNum, Device[DevNum].Error);
				Timer.Start();
				return;
			}
			
			if (Device[DevNum].Enabled == false)
			{
				Device[DevNum].Error |= IError.Err_DeviceNotEnabled;
				DeviceError(DevNum, Device[DevNum].Error);
				Timer.Start();
				return;
			}
			
			if (Device[DevNum].MC_Mode != MC_Modi.IMode_1)
			{
				Device[DevNum].Error |= IError.Err_McMode;
				DeviceError(DevNum, Device[DevNum].Error);
				Timer.Start();
				return;
			}

			// Array-Größe ermitteln
			Count = bArray.GetUpperBound(0) + 1;

			if ((Count < 2) | (Count > 0xFFFFFF))
			{
				Device[DevNum].Error |= IError.Err_Array;
				DeviceError(DevNum, Device[DevNum].Error);
				Timer.Start();
				return;
			}

			Buffer1[0] = PBus;
			Buffer1[1] = ReadBlock;
			Buffer1[2] = Addr;
			SplitByteCount(3, Count, ref Buffer1);
			Buffer1[6] = 0xFF;

			// Code + Anzahl Bytes schreiben
			EZUSB.iBulk_Write(Device[DevNum].DeviceHandle, 0x02, Buffer1, 0, 7, ref Device[DevNum].Error);
			if ((Device[DevNum].Error & IError.Err_DeviceIOCtl) == IError.Err_DeviceIOCtl)
			{
				// vom Slave kam kein Acknoledge (Timeout) -> API-Fehler -> Device deaktivieren
				iSetDeviceDisabled(DevNum, ref Device[DevNum]);
				DeviceError(DevNum, Device[DevNum].Error);
				Timer.Start();
				return;
			}

			// Daten auslesen
			int Pointer = 0;
			while (Count > 65535)
			{
				EZUSB.iBulk_Read(Device[DevNum].DeviceHandle, 0x03, ref bArray, Pointer, 65472, ref Device[DevNum].Error);
				Count -= 65472;
				Pointer = Pointer + 65472;
			}
			if (Count > 0)
			{
				EZUSB.iBulk_Read(Device[DevNum].DeviceHandle, 0x03, ref bArray, Pointer, Count, ref Device[DevNum].Error);
			}
			if ((Device[DevNum].Error & IError.Err_DeviceIOCtl) == IError.Err_DeviceIOCtl)
			{
				// vom Slave kam kein Acknoledge (Timeout) -> API-Fehler -> Device deaktivieren
				// Grund: Fehler kann bei direktem Code zu Freeze von Windows führen
				iSetDeviceDisabled(DevNum, ref Device[DevNum]);
				DeviceError(DevNum, Device[DevNum].Error);
			}

			Timer.Start();
		}
        
		/// <summary>
		/// Address-less block read for modes 2 and 4 with a 6-byte header. It checks Enabled but
		/// not Opened; Enabled is set only on an opened slot and cleared by every close path, so a
		/// closed slot still fails here with Err_DeviceNotEnabled.
		/// </summary>
		public void PB_Read(byte DevNum, ref byte[] bArray)
		{
			var Buffer1 = new byte[10];
			int Count = 0;

			Timer.Stop();

			if (DevNum > 31)
			{
				// Parameter "Device Number" unzulässig
				DeviceError(DevNum, IError.Err_DeviceNumber);
				Timer.Start();
				return;
			}

			// Evtl. angehängte Fehlerbits löschen
			Device[DevNum].Error &= IError.Err_InterruptHandling;

			if (Device[DevNum].Enabled == false)
			{
				Device[DevNum].Error |= IError.Err_DeviceNotEnabled;
				DeviceError(DevNum, Device[DevNum].Error);
				Timer.Start();
				return;
			}

			// Array-Größe ermitteln
			Count = bArray.GetUpperBound(0) + 1;

			if ((Count < 2) | (Count > 0xFFFFFF))
			{
				Device[DevNum].Error |= IError.Err_Array;
				DeviceError(DevNum, Device[DevNum].Error);
				Timer.Start();
				return;
			}

			switch (Device[DevNum].MC_Mode)
			{
				case MC_Modi.IMode_2:
				case MC_Modi.IMode_4:
					break;
				default:
					Device[DevNum].Error |= IError.Err_McMode;
					DeviceError(DevNum, Device[DevNum].Error);
					Timer.Start();
					return;
			}

			Buffer1[0] = PBus;
			Buffer1[1] = ReadBlock;
			SplitByteCount(3, Count, ref Buffer1);

			// Code + Anzahl Bytes schreiben
			EZUSB.iBulk_Write(Device[DevNum].DeviceHandle, 0x02, Buffer1, 0, 6, ref Device[DevNum].Error);
			if ((Device[DevNum].Error & IError.Err_DeviceIOCtl) == IError.Err_DeviceIOCtl)
			{
				// vom Slave kam kein Acknoledge (Timeout) -> API-Fehler -> Device deaktivieren
				iSetDeviceDisabled(DevNum, ref Device[DevNum]);
				DeviceError(DevNum, Device[DevNum].Error);
				Timer.Start();
				return;
			}

			// Daten auslesen
			int Pointer = 0;
			while (Count > 65535)
			{
				EZUSB.iBulk_Read(Device[DevNum].DeviceHandle, 0x03, ref bArray, Pointer, 65472, ref Device[DevNum].Error);
				Count -= 65472;
				Pointer = Pointer + 65472;
			}
			if (Count > 0)
			{
				EZUSB.iBulk_Read(Device[DevNum].DeviceHandle, 0x03, ref bArray, Pointer, Count, ref Device[DevNum].Error);
			}
			if ((Device[DevNum].Error & IError.Err_DeviceIOCtl) == IError.Err_DeviceIOCtl)
			{
				// vom Slave kam kein Acknoledge (Timeout) -> API-Fehler -> Device deaktivieren
				// Grund: Fehler kann bei direktem Code zu Freeze von Windows führen
				iSetDeviceDisabled(DevNum, ref Device[DevNum]);
				DeviceError(DevNum, Device[DevNum].Error);
			}

			Timer.Start();
		}

		/// <summary>
		/// Sends [MC, SetCLKStretching, Delay] with Delay 0..7. Allowed in any enabled mode except
		/// CommonMode. No reply is read, so only a transfer failure is detected.
		/// </summary>
		[CLSCompliant(true)]
		public void SetClockDelay(byte DevNum, byte Delay)
		{
			var Buffer1 = new byte[10];

			Timer.Stop();

			if (DevNum > 31)
			{
				// Parameter "Device Number" unzulässig
				DeviceError(DevNum, IError.Err_DeviceNumber);
				Timer.Start();
				return;
			}
			// Evtl. angehängte Fehlerbits löschen
			Device[DevNum].Error &= IError.Err_InterruptHandling;

			if (Device[DevNum].Opened == false)
			{
				Device[DevNum].Error |= IError.Err_DeviceNotOpened;
				DeviceError(DevNum, Device[DevNum].Error);
				Timer.Start();
				return;
			}
			
			if (Device[DevNum].Enabled == false)
			{
				Device[DevNum].Error |= IError.Err_DeviceNotEnabled;
				DeviceError(DevNum, Device[DevNum].Error);
				Timer.Start();
				return;
			}

			if (Device[DevNum].MC_Mode == MC_Modi.CommonMode)
			{
				Device[DevNum].Error |= IError.Err_McMode;
				DeviceError(DevNum, Device[DevNum].Error);
				Timer.Start();
				return;
			}

			if (Delay > 7)
			{
				Device[DevNum].Error |= IError.Err_ClockDelay;
				DeviceError(DevNum, Device[DevNum].Error);
				Timer.Start();
				return;
			}

			Buffer1[0] = MC;
			Buffer1[1] = SetCLKStretching;
			Buffer1[2] = (byte) Delay;

			EZUSB.iBulk_Write(Device[DevNum].DeviceHandle, 0x02, Buffer1, 0, 3, ref Device[DevNum].Error);
			if ((Device[DevNum].Error & IError.Err_DeviceIOCtl) == IError.Err_DeviceIOCtl)
			{
				// vom Slave kam kein Acknoledge (Timeout) -> API-Fehler -> Device deaktivieren
				// Grund: Fehler kann bei direktem Code zu Freeze von Windows führen
				iSetDeviceDisabled(DevNum, ref Device[DevNum]);
				DeviceError(DevNum, Device[DevNum].Error);
			}

			Timer.Start();
		}

		/// <summary>
		/// Reads one byte from an I2C slave. It sends [I2CBus, ReadByte, SlaveAddr | 1] and reads
		/// two bytes from pipe 0x01: data in byte 0, status flags in byte 1. Status flags are
		/// stored in Error but not passed to DeviceError, so with ThrowException set a NACK still
		/// returns normally; check GetDeviceError.
		/// </summary>
		[CLSCompliant(true)]
		public byte I2C_Read(byte DevNum, byte SlaveAddr)
		{
			var Buffer1 = new byte[10];

			Timer.Start();

			if (DevNum > 31)
			{
				// Parameter "Device Number" unzulässig
				DeviceError(DevNum, IError.Err_DeviceNumber);
				Timer.Start();
				return 0;
			}

			// Evtl. angehängte Fehlerbits löschen
			Device[DevNum].Error &= IError.Err_InterruptHandling;

			if (Device[DevNum].Opened == false)
			{
				Device[DevNum].Error |= IError.Err_DeviceNotOpened;
				DeviceError(DevNum, Device[DevNum].Error);
				Timer.Start();
				return 0;
			}

			if (Device[DevNum].Enabled == false)
			{
				Device[DevNum].Error |= IError.Err_DeviceNotEnabled;
				DeviceError(DevNum, Device[DevNum].Error);
				Timer.Start();
				return 0;
			}
			
			if (Device[DevNum].MethodesFree.I2C_Free == false)
			{
				Device[DevNum].Error |= IError.Err_McMode;
				DeviceError(DevNum, Device[DevNum].Error);
				Timer.Start();
				return 0;
			}

			Buffer1[0] = I2CBus;
			Buffer1[1] = ReadByte;
			// Bit 0 of the slave address is forced to 1 in every I2C and EEPROM frame in this
			// class, for reads and writes alike, whatever the caller passed in that bit.
			Buffer1[2] = (byte) (SlaveAddr | 0x1);

			// Code schreiben
			EZUSB.iBulk_Write(Device[DevNum].DeviceHandle, 0x02, Buffer1, 0, 3, ref Device[DevNum].Error);
                        
			// evtl. I2C-NACK abfragen
			EZUSB.iBulk_Read(Device[DevNum].DeviceHandle, 0x01, ref Buffer1, 0, 2, ref Device[DevNum].Error);

			// auf Timeout-Fehler prüfen
			if ((Device[DevNum].Error & IError.Err_DeviceIOCtl) == IError.Err_DeviceIOCtl)
			{
				// vom Slave kam kein Acknoledge (Timeout) -> API-Fehler -> Device deaktivieren
				// Grund: Fehler kann bei Ausgabe in MsgBox zu Freeze von Windows führen
				iSetDeviceDisabled(DevNum, ref Device[DevNum]);
				DeviceError(DevNum, Device[DevNum].Error);
				Timer.Start();
				return 0;
			}

			// CheckSum-Fehler
			if ((Buffer1[1] & 0x40) == 0x40)
			{
				Device[DevNum].Error |= IError.Err_I2CBus;
			}
			// Address-NACK
			if ((Buffer1[1] & 0x2) == 0x2)
			{
				Device[DevNum].Error |= IError.Err_AI2CNotAck;
			}
			// Data-NACK
			if ((Buffer1[1] & 0x1) == 0x1)
			{
				Device[DevNum].Error |= IError.Err_DI2CNotAck;
			}

			Timer.Start();
			return Buffer1[0];
		}

		/// <summary>
		/// Reads bArray.Length bytes (2..0xFFFF). A 6-byte header with the 24-bit count goes on
		/// pipe 0x02, the data comes from pipe 0x03, then the two-byte status from pipe 0x01. As in
		/// the single-byte read, status flags are stored but not raised.
		/// </summary>
		[CLSCompliant(true)]
		public void I2C_Read(byte DevNum, byte SlaveAddr, ref byte[] bArray)
		{
			var Buffer1 = new byte[10];
			int Count = 0;

			Timer.Stop();

			if (DevNum > 31)
			{
				// Parameter "Device Number" unzulässig
				DeviceError(DevNum, IError.Err_DeviceNumber);
				Timer.Start();
				return;
			}

			// Evtl. angehängte Fehlerbits löschen
			Device[DevNum].Error &= IError.Err_InterruptHandling;

			if (Device[DevNum].Opened == false)
			{
				Device[DevNum].Error |= IError.Err_DeviceNotOpened;
				DeviceError(DevNum, Device[DevNum].Error);
				Timer.Start();
				return;
			}
			
			if (Device[DevNum].Enabled == false)
			{
				Device[DevNum].Error |= IError.Err_DeviceNotEnabled;
				DeviceError(DevNum, Device[DevNum].Error);
				Timer.Start();
				return;
			}
			
			if (Device[DevNum].MethodesFree.I2C_Free == false)
			{
				Device[DevNum].Error |= IError.Err_McMode;
				DeviceError(DevNum, Device[DevNum].Error);
				Timer.Start();
				return;
			}

			Count = bArray.GetUpperBound(0) + 1;

			if (Count > 0xFFFF | Count < 2)
			{
				Device[DevNum].Error |= IError.Err_Array;
				DeviceError(DevNum, Device[DevNum].Error);
				Timer.Start();
				return;
			}

			Buffer1[0] = I2CBus;
			Buffer1[1] = ReadBlock;
			Buffer1[2] = (byte) (SlaveAddr | 0x1);
			SplitByteCount(3, Count, ref Buffer1);

			// Code schreiben
			EZUSB.iBulk_Write(Device[DevNum].DeviceHandle, 0x02, Buffer1, 0, 6, ref Device[DevNum].Error);

			// Array lesen
			EZUSB.iBulk_Read(Device[DevNum].DeviceHandle, 0x03, ref bArray, 0, Count, ref Device[DevNum].Error);

			// I2C-NACK abfragen
			EZUSB.iBulk_Read(Device[DevNum].DeviceHandle, 0x01, ref Buffer1, 0, 2, ref Device[DevNum].Error);

			// auf Timeout-Fehler prüfen
			if ((Device[DevNum].Error & IError.Err_DeviceIOCtl) == IError.Err_DeviceIOCtl)
			{
				// vom Slave kam kein Acknoledge (Timeout) -> API-Fehler -> Device deaktivieren
				// Grund: Fehler kann bei Ausgabe in MsgBox zu Freeze von Windows führen
				iSetDeviceDisabled(DevNum, ref Device[DevNum]);
				DeviceError(DevNum, Device[DevNum].Error);
				Timer.Start();
				return;
			}

			// CheckSum-Fehler
			if ((Buffer1[1] & 0x40) == 0x40)
			{
				Device[DevNum].Error |= IError.Err_I2CBus;
			}
			// Address-NACK
			if ((Buffer1[1] & 0x2) == 0x2)
			{
				Device[DevNum].Error |= IError.Err_AI2CNotAck;
			}
			// Data-NACK
			if ((Buffer1[1] & 0x1) == 0x1)
			{
				Device[DevNum].Error |= IError.Err_DI2CNotAck;
			}

			Timer.Start();
		}

		/// <summary>
		/// Sends [I2CBus, WriteByte, SlaveAddr | 1, Data] and reads the two-byte status; its flags
		/// are stored but not raised.
		/// </summary>
		[CLSCompliant(true)]
		public void I2C_Write(byte DevNum, byte SlaveAddr, byte Data)
		{
			var Buffer1 = new byte[10];

			Timer.Stop();

			if (DevNum > 31)
			{
				// Parameter "Device Number" unzulässig
				DeviceError(DevNum, IError.Err_DeviceNumber);
				Timer.Start();
				return;
			}

			// Evtl. angehängte Fehlerbits löschen
			Device[DevNum].Error &= IError.Err_InterruptHandling;

			if (Device[DevNum].Opened == false)
			{
				Device[DevNum].Error |= IError.Err_DeviceNotOpened;
				DeviceError(DevNum, Device[DevNum].Error);
				Timer.Start();
				return;
			}

			if (Device[DevNum].Enabled == false)
			{
				Device[DevNum].Error |= IError.Err_DeviceNotEnabled;
				DeviceError(DevNum, Device[DevNum].Error);
				Timer.Start();
				return;
			}
			
			if (Device[DevNum].MethodesFree.I2C_Free == false)
			{
				Device[DevNum].Error |= IError.Err_McMode;
				DeviceError(DevNum, Device[DevNum].Error);
				Timer.Start();
				return;
			}

			Buffer1[0] = I2CBus;
			Buffer1[1] = WriteByte;
			Buffer1[2] = (byte) (SlaveAddr | 0x1);
			Buffer1[3] = Data;

			// Code schreiben
			EZUSB.iBulk_Write(Device[DevNum].DeviceHandle, 0x02, Buffer1, 0, 4, ref Device[DevNum].Error);

			// evtl. I2C-NACK abfragen
			EZUSB.iBulk_Read(Device[DevNum].DeviceHandle, 0x01, ref Buffer1, 0, 2, ref Device[DevNum].Error);

			// auf Timeout-Fehler prüfen
			if ((Device[DevNum].Error & IError.Err_DeviceIOCtl) == IError.Err_DeviceIOCtl)
			{
				// vom Slave kam kein Acknoledge (Timeout) -> API-Fehler -> Device deaktivieren
				// Grund: Fehler kann bei Ausgabe in MsgBox zu Freeze von Windows führen
				iSetDeviceDisabled(DevNum, ref Device[DevNum]);
				DeviceError(DevNum, Device[DevNum].Error);
				Timer.Start();
				return;
			}

			// CheckSum-Fehler
			if ((Buffer1[1] & 0x40) == 0x40)
			{
				Device[DevNum].Error |= IError.Err_I2CBus;
			}
			// Address-NACK
			if ((Buffer1[1] & 0x2) == 0x2)
			{
				Device[DevNum].Error |= IError.Err_AI2CNotAck;
			}
			// Data-NACK
			if ((Buffer1[1] & 0x1) == 0x1)
			{
				Device[DevNum].Error |= IError.Err_DI2CNotAck;
			}

			Timer.Start();
		}

		/// <summary>
		/// The header goes on pipe 0x02, the array on pipe 0x04, then the status is read. Unlike
		/// the other I2C calls, this one passes any resulting flag to DeviceError.
		/// </summary>
		[CLSCompliant(true)]
		public void I2C_Write(byte DevNum, byte SlaveAddr, byte[] bArray)
		{
			var Buffer1 = new byte[10];
			int Count = 0;

			Timer.Stop();

			if (DevNum > 31)
			{
				// Parameter "Device Number" unzulässig
				DeviceError(DevNum, IError.Err_DeviceNumber);
				Timer.Start();
				return;
			}

			// Evtl. angehängte Fehlerbits löschen
			Device[DevNum].Error &= IError.Err_InterruptHandling;

			if (Device[DevNum].Opened == false)
			{
				Device[DevNum].Error |= IError.Err_DeviceNotOpened;
				DeviceError(DevNum, Device[DevNum].Error);
				Timer.Start();
				return;
			}

			if (Device[DevNum].Enabled == false)
			{
				Device[DevNum].Error |= IError.Err_DeviceNotEnabled;
				DeviceError(DevNum, Device[DevNum].Error);
				Timer.Start();
				return;
			}

			if (Device[DevNum].MethodesFree.I2C_Free == false)
			{
				Device[DevNum].Error |= IError.Err_McMode;
				DeviceError(DevNum, Device[DevNum].Error);
				Timer.Start();
				return;
			}

			Count = bArray.GetUpperBound(0) + 1;

			if (Count > 0xFFFF | Count < 2)
			{
				Device[DevNum].Error |= IError.Err_Array;
				DeviceError(DevNum, Device[DevNum].Error);
				Timer.Start();
				return;
			}

			Buffer1[0] = I2CBus;
			Buffer1[1] = WriteBlock;
			Buffer1[2] = (byte) (SlaveAddr | 0x1);
			SplitByteCount(3, Count, ref Buffer1);

			// Code schreiben
			EZUSB.iBulk_Write(Device[DevNum].DeviceHandle, 0x02, Buffer1, 0, 6, ref Device[DevNum].Error);

			// Array schreiben
			EZUSB.iBulk_Write(Device[DevNum].DeviceHandle, 0x04, bArray, 0, Count, ref Device[DevNum].Error);

			// I2C-NACK abfragen
			EZUSB.iBulk_Read(Device[DevNum].DeviceHandle, 0x01, ref Buffer1, 0, 2, ref Device[DevNum].Error);

			// auf Timeout-Fehler prüfen
			if ((Device[DevNum].Error & IError.Err_DeviceIOCtl) == IError.Err_DeviceIOCtl)
			{
				// vom Slave kam kein Acknoledge (Timeout) -> API-Fehler -> Device deaktivieren
				// Grund: Fehler kann bei Ausgabe in MsgBox zu Freeze von Windows führen
				iSetDeviceDisabled(DevNum, ref Device[DevNum]);
				DeviceError(DevNum, Device[DevNum].Error);
				Timer.Start();
				return;
			}

			// CheckSum-Fehler
			if ((Buffer1[1] & 0x40) == 0x40)
			{
				Device[DevNum].Error |= IError.Err_I2CBus;
			}
			// Address-NACK
			if ((Buffer1[1] & 0x2) == 0x2)
			{
				Device[DevNum].Error |= IError.Err_AI2CNotAck;
			}
			// Data-NACK
			if ((Buffer1[1] & 0x1) == 0x1)
			{
				Device[DevNum].Error |= IError.Err_DI2CNotAck;
			}

			if (Device[DevNum].Error != 0)
			{
				DeviceError(DevNum, Device[DevNum].Error);
			}
			Timer.Start();
		}

		/// <summary>
		/// Reads one EEPROM byte. EEPROM selects the device type 0..9, which fixes the size (16 to
		/// 32768 bytes) and the address format. The first five frame bytes go on pipe 0x02, and the
		/// reply on pipe 0x01 carries the data byte in position 0 and the status flags in position
		/// 1.
		/// </summary>
		[CLSCompliant(true)]
		public byte EEP_Read(byte DevNum, byte EEPROM, byte SlaveAddr, int EEPPointer)
		{
			var Buffer1 = new byte[10];
			int EEPSize = 0;
			int PageSize = 0;

			Timer.Stop();

			if (DevNum > 31)
			{
				// Parameter "Device Number" unzulässig
				DeviceError(DevNum, IError.Err_DeviceNumber);
				Timer.Start();
				return 0;
			}

			// Evtl. angehängte Fehlerbits löschen
			Device[DevNum].Error &= IError.Err_InterruptHandling;

			if (Device[DevNum].Opened == false)
			{
				Device[DevNum].Error |= IError.Err_DeviceNotOpened;
				DeviceError(DevNum, Device[DevNum].Error);
				Timer.Start();
				return 0;
			}

			if (Device[DevNum].Enabled == false)
			{
				Device[DevNum].Error |= IError.Err_DeviceNotEnabled;
				DeviceError(DevNum, Device[DevNum].Error);
				Timer.Start();
				return 0;
			}
			
			if (Device[DevNum].MethodesFree.I2C_Free == false)
			{
				Device[DevNum].Error |= IError.Err_McMode;
				DeviceError(DevNum, Device[DevNum].Error);
				Timer.Start();
				return 0;
			}

			if (EEPROM > 9)
			{
				Device[DevNum].Error |= IError.Err_EEPType;
				DeviceError(DevNum, Device[DevNum].Error);
				Timer.Start();
				return 0;
			}

			// Eckdaten für EEP-Devices ermitteln
			GetEEP_Sizes(EEPROM, false, ref EEPSize, ref PageSize);

			// Valid pointers run from 0 to size - 1; for type 2 (256 bytes), 256 is already
			// rejected.
			if (EEPPointer < 0 || EEPPointer > EEPSize - 1)
			{
				Device[DevNum].Error |= IError.Err_Pointer;
				DeviceError(DevNum, Device[DevNum].Error);
				Timer.Start();
				return 0;
			}

			// Controlbuffer mit dem Zugriffscode beschreiben
			SetEEP_CrtlArray(false, EEPROM, SlaveAddr, EEPPointer, 1, ref Buffer1);

			// Code schreiben
			EZUSB.iBulk_Write(Device[DevNum].DeviceHandle, 0x02, Buffer1, 0, 5, ref Device[DevNum].Error);

			// evtl. Acknoledge/Hold-NACK abfragen
			EZUSB.iBulk_Read(Device[DevNum].DeviceHandle, 0x01, ref Buffer1, 0, 2, ref Device[DevNum].Error);

			// auf Timeout-Fehler prüfen
			if ((Device[DevNum].Error & IError.Err_DeviceIOCtl) == IError.Err_DeviceIOCtl)
			{
				// vom Slave kam kein Acknoledge (Timeout) -> API-Fehler -> Device deaktivieren
				// Grund: Fehler kann bei Ausgabe in MsgBox zu Freeze von Windows führen
				iSetDeviceDisabled(DevNum, ref Device[DevNum]);
				DeviceError(DevNum, Device[DevNum].Error);
				Timer.Start();
				return 0;
			}

			// Hold-NACK ?
			if ((Buffer1[1] & 0x40) == 0x40)
			{
				Device[DevNum].Error |= IError.Err_I2CBus;
			}
			// Address-NACK ?
			if ((Buffer1[1] & 0x2) == 0x2)
			{
				Device[DevNum].Error |= IError.Err_AI2CNotAck;
			}
			// Data-NACK ?
			if ((Buffer1[1] & 0x1) == 0x1)
			{
				Device[DevNum].Error |= IError.Err_DI2CNotAck;
			}
            
			if (Device[DevNum].Error != 0)
			{
				DeviceError(DevNum, Device[DevNum].Error);
			}
			Timer.Start();
			return Buffer1[0];
		}

		/// <summary>
		/// Reads bArray.Length bytes starting at EEPPointer, and the whole range must fit in the
		/// device. Types with a read page size of 0 take one block transfer. Types 4 to 6 are read
		/// in pieces that do not cross a 256-byte boundary: SetEEP_CrtlArray puts their high
		/// address bits into the slave-address byte, so one frame reaches only one 256-byte block.
		/// </summary>
		[CLSCompliant(true)]
		public void EEP_Read(byte DevNum, byte EEPROM, byte SlaveAddr, int EEPPointer, ref byte[] bArray)
		{
			var Buffer1 = new byte[10];
			int EEPSize = 0;
			int PageSize = 0;
			int Count = 0;

			Timer.Stop();

			if (DevNum > 31)
			{
				// Parameter "Device Number" unzulässig
				DeviceError(DevNum, IError.Err_DeviceNumber);
				Timer.Start();
				return;
			}

			// Evtl. angehängte Fehlerbits löschen
			Device[DevNum].Error &= IError.Err_InterruptHandling;

			if (Device[DevNum].Opened == false)
			{
				Device[DevNum].Error |= IError.Err_DeviceNotOpened;
				DeviceError(DevNum, Device[DevNum].Error);
				Timer.Start();
				return;
			}

			if (Device[DevNum].Enabled == false)
			{
				Device[DevNum].Error |= IError.Err_DeviceNotEnabled;
				DeviceError(DevNum, Device[DevNum].Error);
				Timer.Start();
				return;
			}
			
			if (Device[DevNum].MethodesFree.I2C_Free == false)
			{
				Device[DevNum].Error |= IError.Err_McMode;
				DeviceError(DevNum, Device[DevNum].Error);
				Timer.Start();
				return;
			}

			if (EEPROM > 9)
			{
				Device[DevNum].Error |= IError.Err_EEPType;
				DeviceError(DevNum, Device[DevNum].Error);
				Timer.Start();
				return;
			}
            
			// Eckdaten für EEP-Devices ermitteln
			GetEEP_Sizes(EEPROM, false, ref EEPSize, ref PageSize);

			if (EEPPointer < 0 || EEPPointer > EEPSize - 1)
			{
				Device[DevNum].Error |= IError.Err_Pointer;
				DeviceError(DevNum, Device[DevNum].Error);
				Timer.Start();
				return;
			}
            
			Count = bArray.GetUpperBound(0) + 1;
			// Example: type 3 (512 bytes) with EEPPointer 500 accepts at most 12 elements; 13 sets
			// Err_Array.
			if (EEPPointer + Count > EEPSize | Count < 2)
			{
				Device[DevNum].Error |= IError.Err_Array;
				DeviceError(DevNum, Device[DevNum].Error);
				Timer.Start();
				return;
			}
            
			int CountRest = Count;
			int IntLokCounter = 0;
			int Counter = 0;
			int EEPPointerRest = EEPPointer;

			// falls das EEP in keine Seiten unterteilt ist - direkt behandeln, ansonsten
			// die Anzahl Bytes auf die einzelnen Seiten aufteilen
			if (PageSize == 0)
			{
				// Controlbuffer mit dem Zugriffscode beschreiben
				SetEEP_CrtlArray(false, EEPROM, SlaveAddr, EEPPointer, Count, ref Buffer1);
					
				// Code schreiben
				EZUSB.iBulk_Write(Device[DevNum].DeviceHandle, 0x02, Buffer1, 0, 7, ref Device[DevNum].Error);

				// Array lesen
				EZUSB.iBulk_Read(Device[DevNum].DeviceHandle, 0x03, ref bArray, 0, Count, ref Device[DevNum].Error);
			
				// evtl. Acknoledge-NACK abfragen
				EZUSB.iBulk_Read(Device[DevNum].DeviceHandle, 0x01, ref Buffer1, 0, 2, ref Device[DevNum].Error);

				// auf Timeout-Fehler prüfen
				if ((Device[DevNum].Error & IError.Err_DeviceIOCtl) == IError.Err_DeviceIOCtl)
				{
					// vom Slave kam kein Acknoledge (Timeout) -> API-Fehler -> Device deaktivieren
					// Grund: Fehler kann bei Ausgabe in MsgBox zu Freeze von Windows führen
					iSetDeviceDisabled(DevNum, ref Device[DevNum]);
					DeviceError(DevNum, Device[DevNum].Error);
					Timer.Start();
					return;
				}

				// CheckSum-Fehler ?
				if ((Buffer1[1] & 0x40) == 0x40)
				{
					Device[DevNum].Error |= IError.Err_I2CBus;
				}
				// Address-NACK ?
				if ((Buffer1[1] & 0x2) == 0x2)
				{
					Device[DevNum].Error |= IError.Err_AI2CNotAck;
				}
				// Data-NACK ?
				if ((Buffer1[1] & 0x1) == 0x1)
				{
					Device[DevNum].Error |= IError.Err_DI2CNotAck;
				}
			}
			else
			{
				// IntLokCounter becomes the start of the page holding EEPPointerRest, e.g. 256 for
				// pointer 300 with 256-byte pages.
				while (EEPPointerRest >= (IntLokCounter + PageSize))
				{
					IntLokCounter = IntLokCounter + PageSize;
				}

				while (CountRest > 0)
				{
					// Each piece ends at the page end or at the last requested byte. Example:
					// pointer 250, 20 bytes, 256-byte pages. The first piece is 256 - 250 = 6
					// bytes into bArray[0..5], then 14 bytes from address 256 into bArray[6..19].
					if ((EEPPointerRest + CountRest) > (IntLokCounter + PageSize))
					{
						Count = IntLokCounter + PageSize - EEPPointerRest;
					}
					else
					{
						Count = CountRest;
					}
					// A one-byte piece uses the single-byte read, whose data comes back in byte 0
					// of the status reply rather than on pipe 0x03.
					if (Count == 1)
					{
						// Controlbuffer mit dem Zugriffscode beschreiben
						SetEEP_CrtlArray(false, EEPROM, SlaveAddr, EEPPointerRest, Count, ref Buffer1);
					
						// Code schreiben
						EZUSB.iBulk_Write(Device[DevNum].DeviceHandle, 0x02, Buffer1, 0, 5, ref Device[DevNum].Error);

						// evtl. Acknoledge/Hold-NACK abfragen
						EZUSB.iBulk_Read(Device[DevNum].DeviceHandle, 0x01, ref Buffer1, 0, 2, ref Device[DevNum].Error);

						// auf Timeout-Fehler prüfen
						if ((Device[DevNum].Error & IError.Err_DeviceIOCtl) == IError.Err_DeviceIOCtl)
						{
							// vom Slave kam kein Acknoledge (Timeout) -> API-Fehler -> Device deaktivieren
							// Grund: Fehler kann bei Ausgabe in MsgBox zu Freeze von Windows führen
							iSetDeviceDisabled(DevNum, ref Device[DevNum]);
							DeviceError(DevNum, Device[DevNum].Error);
							Timer.Start();
							return;
						}
						
						bArray[Counter] = Buffer1[0];

						// Hold-NACK ?
						if ((Buffer1[1] & 0x40) == 0x40)
						{
							Device[DevNum].Error |= IError.Err_I2CBus;
						}
						// Address-NACK ?
						if ((Buffer1[1] & 0x2) == 0x2)
						{
							Device[DevNum].Error |= IError.Err_AI2CNotAck;
						}
						// Data-NACK ?
						if ((Buffer1[1] & 0x1) == 0x1)
						{
							Device[DevNum].Error |= IError.Err_DI2CNotAck;
						}

						if (Device[DevNum].Error != 0)
						{
							break;
						}
					}
					else
					{
						// Controlbuffer mit dem Zugriffscode beschreiben
						SetEEP_CrtlArray(false, EEPROM, SlaveAddr, EEPPointerRest, Count, ref Buffer1);
						
						// Code schreiben
						EZUSB.iBulk_Write(Device[DevNum].DeviceHandle, 0x02, Buffer1, 0, 5, ref Device[DevNum].Error);

						// Array lesen
						EZUSB.iBulk_Read(Device[DevNum].DeviceHandle, 0x03, ref bArray, Counter, Count, ref Device[DevNum].Error);
						
						// evtl. Acknoledge-NACK abfragen
						EZUSB.iBulk_Read(Device[DevNum].DeviceHandle, 0x01, ref Buffer1, 0, 2, ref Device[DevNum].Error);

						// auf Timeout-Fehler prüfen
						if ((Device[DevNum].Error & IError.Err_DeviceIOCtl) == IError.Err_DeviceIOCtl)
						{
							// vom Slave kam kein Acknoledge (Timeout) -> API-Fehler -> Device deaktivieren
							// Grund: Fehler kann bei Ausgabe in MsgBox zu Freeze von Windows führen
							iSetDeviceDisabled(DevNum, ref Device[DevNum]);
							DeviceError(DevNum, Device[DevNum].Error);
							Timer.Start();
							return;
						}

						// CheckSum-Fehler ?
						if ((Buffer1[1] & 0x40) == 0x40)
						{
							Device[DevNum].Error |= IError.Err_I2CBus;
						}
						// Address-NACK ?
						if ((Buffer1[1] & 0x2) == 0x2)
						{
							Device[DevNum].Error |= IError.Err_AI2CNotAck;
						}
						// Data-NACK ?
						if ((Buffer1[1] & 0x1) == 0x1)
						{
							Device[DevNum].Error |= IError.Err_DI2CNotAck;
						}

						if (Device[DevNum].Error != 0)
						{
							break;
						}
					}

					// After the first piece the pointer is page-aligned, so advancing
					// IntLokCounter by one page keeps it at the start of the current page.
					IntLokCounter = IntLokCounter + PageSize;
					EEPPointerRest = EEPPointerRest + Count;
					CountRest = CountRest - Count;
					Counter = Counter + Count;
				}
			}

			if (Device[DevNum].Error != 0)
			{
				DeviceError(DevNum, Device[DevNum].Error);
			}

			Timer.Start();
		}

		/// <summary>
		/// Writes one EEPROM byte with the single-byte write frame, in which the data byte takes
		/// the place of the count's low byte (see SetEEP_CrtlArray), then reads the two-byte
		/// status. Type, pointer and mode rules match EEP_Read.
		/// </summary>
		[CLSCompliant(true)]
		public void EEP_Write(byte DevNum, byte EEPROM, byte SlaveAddr, int EEPPointer, byte Data)
		{
			var Buffer1 = new byte[10];
			int EEPSize = 0;
			int PageSize = 0;

			Timer.Stop();

			if (DevNum > 31)
			{
				// Parameter "Device Number" unzulässig
				DeviceError(DevNum, IError.Err_DeviceNumber);
				Timer.Start();
				return;
			}

			// Evtl. angehängte Fehlerbits löschen
			Device[DevNum].Error &= IError.Err_InterruptHandling;

			if (Device[DevNum].Opened == false)
			{
				Device[DevNum].Error |= IError.Err_DeviceNotOpened;
				DeviceError(DevNum, Device[DevNum].Error);
				Timer.Start();
				return;
			}

			if (Device[DevNum].Enabled == false)
			{
				Device[DevNum].Error |= IError.Err_DeviceNotEnabled;
				DeviceError(DevNum, Device[DevNum].Error);
				Timer.Start();
				return;
			}
			
			if (Device[DevNum].MethodesFree.I2C_Free == false)
			{
				Device[DevNum].Error |= IError.Err_McMode;
				DeviceError(DevNum, Device[DevNum].Error);
				Timer.Start();
				return;
			}

			if (EEPROM > 9)
			{
				Device[DevNum].Error |= IError.Err_EEPType;
				DeviceError(DevNum, Device[DevNum].Error);
				Timer.Start();
				return;
			}
            
			// Eckdaten für EEP-Devices ermitteln
			GetEEP_Sizes(EEPROM, true, ref EEPSize, ref PageSize);

			if (EEPPointer < 0 || EEPPointer > EEPSize - 1)
			{
				Device[DevNum].Error |= IError.Err_Pointer;
				DeviceError(DevNum, Device[DevNum].Error);
				Timer.Start();
				return;
			}

			// Controlbuffer mit dem Zugriffscode beschreiben
			byte iPointer = SetEEP_CrtlArray(true, EEPROM, SlaveAddr, EEPPointer, 1, ref Buffer1);

			// Abzuspeichernden Wert an die aus "SetEEP_CrtlArray" zurückgegebene
			// Stelle schreiben
			Buffer1[iPointer] = Data;

			// Write-Code + EEP-Adresse + Datenbyte schreiben
			EZUSB.iBulk_Write(Device[DevNum].DeviceHandle, 0x02, Buffer1, 0, 6, ref Device[DevNum].Error);

			// evtl. ACK/NACK vom Slaves abfragen
			EZUSB.iBulk_Read(Device[DevNum].DeviceHandle, 0x01, ref Buffer1, 0, 2, ref Device[DevNum].Error);

			// auf Timeout-Fehler prüfen
			if ((Device[DevNum].Error & IError.Err_DeviceIOCtl) == IError.Err_DeviceIOCtl)
			{
				// vom Slave kam kein Acknoledge (Timeout) -> API-Fehler -> Device deaktivieren
				// Grund: Fehler kann bei Ausgabe in MsgBox zu Freeze von Windows führen
				iSetDeviceDisabled(DevNum, ref Device[DevNum]);
			}

			// CheckSum-Fehler
			if ((Buffer1[1] & 0x40) == 0x40)
			{
				Device[DevNum].Error |= IError.Err_I2CBus;
			}
			// Address-NACK
			if ((Buffer1[1] & 0x2) == 0x2)
			{
				Device[DevNum].Error |= IError.Err_AI2CNotAck;
			}
			// Data-NACK
			if ((Buffer1[1] & 0x1) == 0x1)
			{
				Device[DevNum].Error |= IError.Err_DI2CNotAck;
			}

			if (Device[DevNum].Error != 0)
			{
				DeviceError(DevNum, Device[DevNum].Error);
			}
			Timer.Start();
		}

		/// <summary>
		/// Writes bArray starting at EEPPointer, split on the write-page size from GetEEP_Sizes:
		/// type 0 one byte per frame, types 1 to 5 16-byte pages, 6 and 7 32-byte pages, 8 and 9
		/// 64-byte pages. Each multi-byte piece is a header on pipe 0x02, the data slice on pipe
		/// 0x04 and a status read. The first flagged piece stops the loop, leaving later bytes
		/// unwritten.
		/// </summary>
		[CLSCompliant(true)]
		public void EEP_Write(byte DevNum, byte EEPROM, byte SlaveAddr, int EEPPointer, byte[] bArray)
		{
			var Buffer1 = new byte[10];
			int EEPSize = 0;
			int PageSize = 0;
			int Count = 0;

			Timer.Stop();

			if (DevNum > 31)
			{
				// Parameter "Device Number" unzulässig
				DeviceError(DevNum, IError.Err_DeviceNumber);
				Timer.Start();
				return;
			}

			// Evtl. angehängte Fehlerbits löschen
			Device[DevNum].Error &= IError.Err_InterruptHandling;

			if (Device[DevNum].Opened == false)
			{
				Device[DevNum].Error |= IError.Err_DeviceNotOpened;
				DeviceError(DevNum, Device[DevNum].Error);
				Timer.Start();
				return;
			}

			if (Device[DevNum].Enabled == false)
			{
				Device[DevNum].Error |= IError.Err_DeviceNotEnabled;
				DeviceError(DevNum, Device[DevNum].Error);
				Timer.Start();
				return;
			}
			
			if (Device[DevNum].MethodesFree.I2C_Free == false)
			{
				Device[DevNum].Error |= IError.Err_McMode;
				DeviceError(DevNum, Device[DevNum].Error);
				Timer.Start();
				return;
			}

			if (EEPROM > 9)
			{
				Device[DevNum].Error |= IError.Err_EEPType;
				DeviceError(DevNum, Device[DevNum].Error);
				Timer.Start();
				return;
			}
            
			// Eckdaten für EEP-Devices ermitteln
			GetEEP_Sizes(EEPROM, true, ref EEPSize, ref PageSize);

			if (EEPPointer < 0 || EEPPointer > EEPSize - 1)
			{
				Device[DevNum].Error |= IError.Err_Pointer;
				DeviceError(DevNum, Device[DevNum].Error);
				Timer.Start();
				return;
			}
            
			Count = bArray.GetUpperBound(0) + 1;
			if (EEPPointer + Count > EEPSize | Count < 2)
			{
				Device[DevNum].Error |= IError.Err_Array;
				DeviceError(DevNum, Device[DevNum].Error);
				Timer.Start();
				return;
			}

			int CountRest = Count;
			int IntLokCounter = 0;
			int Counter = 0;
			int EEPPointerRest = EEPPointer;

			// falls das EEP in keine Seiten unterteilt ist - Anzahl Bytes = 1 und direkt behandeln
			if (PageSize == 0)
			{
				// Type 0 path: each byte gets its own frame at address EEPPointer + iCounter.
				for (int iCounter = 0; iCounter < Count; iCounter++)
				{
					// Controlbuffer mit dem Zugriffscode beschreiben
					byte iPointer = SetEEP_CrtlArray(true, EEPROM, SlaveAddr, EEPPointer + iCounter, 1, ref Buffer1);

					// Abzuspeichernden Wert an die aus "SetEEP_CrtlArray" zurückgegebene
					// Stelle schreiben
					Buffer1[iPointer] = bArray[iCounter];

					// Write-Code + EEP-Adresse + Datenbyte schreiben
					EZUSB.iBulk_Write(Device[DevNum].DeviceHandle, 0x02, Buffer1, 0, 6, ref Device[DevNum].Error);

					// evtl. ACK/NACK vom Slaves abfragen
					EZUSB.iBulk_Read(Device[DevNum].DeviceHandle, 0x01, ref Buffer1, 0, 2, ref Device[DevNum].Error);

					// auf Timeout-Fehler prüfen
					if ((Device[DevNum].Error & IError.Err_DeviceIOCtl) == IError.Err_DeviceIOCtl)
					{
						// vom Slave kam kein Acknoledge (Timeout) -> API-Fehler -> Device deaktivieren
						// Grund: Fehler kann bei Ausgabe in MsgBox zu Freeze von Windows führen
						iSetDeviceDisabled(DevNum, ref Device[DevNum]);
						DeviceError(DevNum, Device[DevNum].Error);
						Timer.Start();
						return;
					}

					// CheckSum-Fehler ?
					if ((Buffer1[1] & 0x40) == 0x40)
					{
						Device[DevNum].Error |= IError.Err_I2CBus;
					}
					// Address-NACK ?
					if ((Buffer1[1] & 0x2) == 0x2)
					{
						Device[DevNum].Error |= IError.Err_AI2CNotAck;
					}
					// Data-NACK ?
					if ((Buffer1[1] & 0x1) == 0x1)
					{
						Device[DevNum].Error |= IError.Err_DI2CNotAck;
					}

					if (Device[DevNum].Error != 0)
					{
						break;
					}
				}
			}
			else
			{
				while (EEPPointerRest >= (IntLokCounter + PageSize))
				{
					IntLokCounter = IntLokCounter + PageSize;
				}

				while (CountRest > 0)
				{
					// Example: type 8 (64-byte pages), pointer 100, 50 bytes. IntLokCounter starts
					// at 64, so the first piece is 128 - 100 = 28 bytes and the second is the
					// remaining 22 from address 128.
					if ((EEPPointerRest + CountRest) > (IntLokCounter + PageSize))
					{
						Count = IntLokCounter + PageSize - EEPPointerRest;
					}
					else
					{
						Count = CountRest;
					}
					// A one-byte piece uses the single-byte frame, carrying the data inside the
					// frame instead of on pipe 0x04.
					if (Count == 1)
					{
						// Controlbuffer mit dem Zugriffscode beschreiben
						int iPointer = SetEEP_CrtlArray(true, EEPROM, SlaveAddr, EEPPointerRest, Count, ref Buffer1);

						// Abzuspeichernden Wert an die aus "SetEEP_CrtlArray" zurückgegebene
						// Stelle schreiben
						Buffer1[iPointer] = bArray[Counter];

						// Write-Code + EEP-Adresse + Datenbyte schreiben
						EZUSB.iBulk_Write(Device[DevNum].DeviceHandle, 0x02, Buffer1, 0, 7, ref Device[DevNum].Error);

						// evtl. ACK/NACK vom Slaves abfragen
						EZUSB.iBulk_Read(Device[DevNum].DeviceHandle, 0x01, ref Buffer1, 0, 2, ref Device[DevNum].Error);

						// auf Timeout-Fehler prüfen
						if ((Device[DevNum].Error & IError.Err_DeviceIOCtl) == IError.Err_DeviceIOCtl)
						{
							// vom Slave kam kein Acknoledge (Timeout) -> API-Fehler -> Device deaktivieren
							// Grund: Fehler kann bei Ausgabe in MsgBox zu Freeze von Windows führen
							iSetDeviceDisabled(DevNum, ref Device[DevNum]);
							DeviceError(DevNum, Device[DevNum].Error);
							Timer.Start();
							return;
						}

						// CheckSum-Fehler ?
						if ((Buffer1[1] & 0x40) == 0x40)
						{
							Device[DevNum].Error |= IError.Err_I2CBus;
						}
						// Address-NACK ?
						if ((Buffer1[1] & 0x2) == 0x2)
						{
							Device[DevNum].Error |= IError.Err_AI2CNotAck;
						}
						// Data-NACK ?
						if ((Buffer1[1] & 0x1) == 0x1)
						{
							Device[DevNum].Error |= IError.Err_DI2CNotAck;
						}

						if (Device[DevNum].Error != 0)
						{
							break;
						}
					}
					else
					{
						// Controlbuffer mit dem Zugriffscode beschreiben
						SetEEP_CrtlArray(true, EEPROM, SlaveAddr, EEPPointerRest, Count, ref Buffer1);
						
						// Write-Code + EEP-Adresse schreiben
						EZUSB.iBulk_Write(Device[DevNum].DeviceHandle, 0x02, Buffer1, 0, 6, ref Device[DevNum].Error);

						// Variable schreiben
						EZUSB.iBulk_Write(Device[DevNum].DeviceHandle, 0x04, bArray, Counter, Count, ref Device[DevNum].Error);
                    
						// evtl. ACK/NACK vom Slaves abfragen
						EZUSB.iBulk_Read(Device[DevNum].DeviceHandle, 0x01, ref Buffer1, 0, 2, ref Device[DevNum].Error);

						// auf Timeout-Fehler prüfen
						if ((Device[DevNum].Error & IError.Err_DeviceIOCtl) == IError.Err_DeviceIOCtl)
						{
							// vom Slave kam kein Acknoledge (Timeout) -> API-Fehler -> Device deaktivieren
							// Grund: Fehler kann bei Ausgabe in MsgBox zu Freeze von Windows führen
							iSetDeviceDisabled(DevNum, ref Device[DevNum]);
							DeviceError(DevNum, Device[DevNum].Error);
							Timer.Start();
							return;
						}

						// CheckSum-Fehler ?
						if ((Buffer1[1] & 0x40) == 0x40)
						{
							Device[DevNum].Error |= IError.Err_I2CBus;
						}
						// Address-NACK ?
						if ((Buffer1[1] & 0x2) == 0x2)
						{
							Device[DevNum].Error |= IError.Err_AI2CNotAck;
						}
						// Data-NACK ?
						if ((Buffer1[1] & 0x1) == 0x1)
						{
							Device[DevNum].Error |= IError.Err_DI2CNotAck;
						}

						if (Device[DevNum].Error != 0)
						{
							break;
						}
					}

					IntLokCounter = IntLokCounter + PageSize;
					EEPPointerRest = EEPPointerRest + Count;
					CountRest = CountRest - Count;
					Counter = Counter + Count;
				}
			}

			if (Device[DevNum].Error != 0)
			{
				DeviceError(DevNum, Device[DevNum].Error);
			}
			Timer.Start();
		}

		/// <summary>
		/// Stores the direction byte for one port in its shadow register, then sends all three
		/// directions and outputs in one 8-byte frame [Port, SetPorts, DirA, DirB, DirC, OutA,
		/// OutB, OutC]. Each port is accepted only when the slot's mode frees it. A PortName
		/// matching none of the three cases changes no shadow value, but the frame is still sent.
		/// </summary>
		[CLSCompliant(true)]
		public void SetPortDir(byte DevNum, byte PortName, byte Pins)
		{
			var Buffer1 = new byte[10];

			Timer.Stop();

			if (DevNum > 31)
			{
				// Parameter "Device Number" unzulässig
				DeviceError(DevNum, IError.Err_DeviceNumber);
				Timer.Start();
				return;
			}
			
			// Evtl. angehängte Fehlerbits löschen
			Device[DevNum].Error &= IError.Err_InterruptHandling;
			
			if (Device[DevNum].Opened == false)
			{
				Device[DevNum].Error |= IError.Err_DeviceNotOpened;
				DeviceError(DevNum, Device[DevNum].Error);
				Timer.Start();
				return;
			}
			
			if (Device[DevNum].Enabled == false)
			{
				Device[DevNum].Error |= IError.Err_DeviceNotEnabled;
				DeviceError(DevNum, Device[DevNum].Error);
				Timer.Start();
				return;
			}

			switch (PortName)
			{
				case Ports.PortA:
					if (Device[DevNum].MethodesFree.PortA_Free == false)
					{
						Device[DevNum].Error |= IError.Err_McMode;
						DeviceError(DevNum, Device[DevNum].Error);
						Timer.Start();
						return;
					}
					break;
				case Ports.PortB:
					if (Device[DevNum].MethodesFree.PortB_Free == false)
					{
						Device[DevNum].Error |= IError.Err_McMode;
						DeviceError(DevNum, Device[DevNum].Error);
						Timer.Start();
						return;
					}
					break;
				case Ports.PortC:
					if (Device[DevNum].MethodesFree.PortC_Free == false)
					{
						Device[DevNum].Error |= IError.Err_McMode;
						DeviceError(DevNum, Device[DevNum].Error);
						Timer.Start();
						return;
					}
					break;
			}

			switch (PortName)
			{
				case Ports.PortA:
					Device[DevNum].ZRegs.ZRegDirA = Pins;
					break;
				case Ports.PortB:
					Device[DevNum].ZRegs.ZRegDirB = Pins;
					break;
				case Ports.PortC:
					if (Device[DevNum].MC_Mode == MC_Modi.IMode_5)
					{
						// In IMode_5, only bits 0..5 of port C come from the caller; bit 6 is
						// forced to 0 and bit 7 to 1. Example: Pins 0xFF gives 0x3F + 0x80 = 0xBF.
						Device[DevNum].ZRegs.ZRegDirC = (byte) ((Pins & 0x3F) + 128);
					}
					else
					{
						Device[DevNum].ZRegs.ZRegDirC = Pins;
					}
					break;
			}

			Buffer1[0] = Port;
			Buffer1[1] = SetPorts;
			Buffer1[2] = Device[DevNum].ZRegs.ZRegDirA;
			Buffer1[3] = Device[DevNum].ZRegs.ZRegDirB;
			Buffer1[4] = Device[DevNum].ZRegs.ZRegDirC;
			Buffer1[5] = Device[DevNum].ZRegs.ZRegOutA;
			Buffer1[6] = Device[DevNum].ZRegs.ZRegOutB;
			Buffer1[7] = Device[DevNum].ZRegs.ZRegOutC;

			EZUSB.iBulk_Write(Device[DevNum].DeviceHandle, 0x02, Buffer1, 0, 8, ref Device[DevNum].Error);

			if ((Device[DevNum].Error & IError.Err_DeviceIOCtl) == IError.Err_DeviceIOCtl)
			{
				// vom Slave kam kein Acknoledge (Timeout) -> API-Fehler -> Device deaktivieren
				// Grund: Fehler kann bei Ausgabe in MsgBox zu Freeze von Windows führen
				iSetDeviceDisabled(DevNum, ref Device[DevNum]);
				DeviceError(DevNum, Device[DevNum].Error);
			}

			Timer.Start();
		}

		/// <summary>
		/// Stores a whole output byte in one port's shadow register and resends the full port
		/// frame. In IMode_5, port C keeps only bits 0..5, so 0xFF becomes 0x3F.
		/// </summary>
		[CLSCompliant(true)]
		public void SetPort(byte DevNum, byte PortName, byte PortValue)
		{
			var Buffer1 = new byte[10];

			Timer.Stop();

			if (DevNum > 31)
			{
				// Parameter "Device Number" unzulässig
				DeviceError(DevNum, IError.Err_DeviceNumber);
				Timer.Start();
				return;
			}
            
			// Evtl. angehängte Fehlerbits löschen
			Device[DevNum].Error &= IError.Err_InterruptHandling;

			if (Device[DevNum].Opened == false)
			{
				Device[DevNum].Error |= IError.Err_DeviceNotOpened;
				DeviceError(DevNum, Device[DevNum].Error);
				Timer.Start();
				return;
			}

			if (Device[DevNum].Enabled == false)
			{
				Device[DevNum].Error |= IError.Err_DeviceNotEnabled;
				DeviceError(DevNum, Device[DevNum].Error);
				Timer.Start();
				return;
			}

			switch (PortName)
			{
				case Ports.PortA:
					if (Device[DevNum].MethodesFree.PortA_Free == false)
					{
						Device[DevNum].Error |= IError.Err_McMode;
						DeviceError(DevNum, Device[DevNum].Error);
						Timer.Start();
						return;
					}
					break;
				case Ports.PortB:
					if (Device[DevNum].MethodesFree.PortB_Free == false)
					{
						Device[DevNum].Error |= IError.Err_McMode;
						DeviceError(DevNum, Device[DevNum].Error);
						Timer.Start();
						return;
					}
					break;
				case Ports.PortC:
					if (Device[DevNum].MethodesFree.PortC_Free == false)
					{
						Device[DevNum].Error |= IError.Err_McMode;
						DeviceError(DevNum, Device[DevNum].Error);
						Timer.Start();
						return;
					}
					break;
			}

			switch (PortName)
			{
				case Ports.PortA:
					Device[DevNum].ZRegs.ZRegOutA = PortValue;
					break;
				case Ports.PortB:
					Device[DevNum].ZRegs.ZRegOutB = PortValue;
					break;
				case Ports.PortC:
					if (Device[DevNum].MC_Mode == MC_Modi.IMode_5)
					{
						Device[DevNum].ZRegs.ZRegOutC = (byte) (PortValue & 0x3F);
					}
					else
					{
						Device[DevNum].ZRegs.ZRegOutC = PortValue;
					}
					break;
			}

			Buffer1[0] = Port;
			Buffer1[1] = SetPorts;
			Buffer1[2] = Device[DevNum].ZRegs.ZRegDirA;
			Buffer1[3] = Device[DevNum].ZRegs.ZRegDirB;
			Buffer1[4] = Device[DevNum].ZRegs.ZRegDirC;
			Buffer1[5] = Device[DevNum].ZRegs.ZRegOutA;
			Buffer1[6] = Device[DevNum].ZRegs.ZRegOutB;
			Buffer1[7] = Device[DevNum].ZRegs.ZRegOutC;

			EZUSB.iBulk_Write(Device[DevNum].DeviceHandle, 0x02, Buffer1, 0, 8, ref Device[DevNum].Error);

			if ((Device[DevNum].Error & IError.Err_DeviceIOCtl) == IError.Err_DeviceIOCtl)
			{
				// vom Slave kam kein Acknoledge (Timeout) -> API-Fehler -> Device deaktivieren
				// Grund: Fehler kann bei Ausgabe in MsgBox zu Freeze von Windows führen
				iSetDeviceDisabled(DevNum, ref Device[DevNum]);
				DeviceError(DevNum, Device[DevNum].Error);
			}

			Timer.Start();
		}

		/// <summary>
		/// Sends the read-ports frame (selector and ReadPorts, remaining bytes 0) and reads three
		/// bytes from pipe 0x01, one per port in the order A, B, C. It returns the byte for
		/// PortName; an unknown PortName returns 0.
		/// </summary>
		[CLSCompliant(true)]
		public byte ReadPort(byte DevNum, byte PortName)
		{
			var Buffer1 = new byte[10];

			Timer.Stop();

			if (DevNum > 31)
			{
				// Parameter "Device Number" unzulässig
				DeviceError(DevNum, IError.Err_DeviceNumber);
				Timer.Start();
				return 0;
			}

			// Evtl. angehängte Fehlerbits löschen
			Device[DevNum].Error &= IError.Err_InterruptHandling;

			if (Device[DevNum].Opened == false)
			{
				Device[DevNum].Error |= IError.Err_DeviceNotOpened;
				DeviceError(DevNum, Device[DevNum].Error);
				Timer.Start();
				return 0;
			}

			if (Device[DevNum].Enabled == false)
			{
				Device[DevNum].Error |= IError.Err_DeviceNotEnabled;
				DeviceError(DevNum, Device[DevNum].Error);
				Timer.Start();
				return 0;
			}

			switch (PortName)
			{
				case Ports.PortA:
					if (Device[DevNum].MethodesFree.PortA_Free == false)
					{
						Device[DevNum].Error |= IError.Err_McMode;
						DeviceError(DevNum, Device[DevNum].Error);
						Timer.Start();
						return 0;
					}
					break;
				case Ports.PortB:
					if (Device[DevNum].MethodesFree.PortB_Free == false)
					{
						Device[DevNum].Error |= IError.Err_McMode;
						DeviceError(DevNum, Device[DevNum].Error);
						Timer.Start();
						return 0;
					}
					break;
				case Ports.PortC:
					if (Device[DevNum].MethodesFree.PortC_Free == false)
					{
						Device[DevNum].Error |= IError.Err_McMode;
						DeviceError(DevNum, Device[DevNum].Error);
						Timer.Start();
						return 0;
					}
					break;
			}

			Buffer1[0] = Port;
			Buffer1[1] = ReadPorts;

			EZUSB.iBulk_Write(Device[DevNum].DeviceHandle, 0x02, Buffer1, 0, 8, ref Device[DevNum].Error);
			EZUSB.iBulk_Read(Device[DevNum].DeviceHandle, 0x01, ref Buffer1, 0, 3, ref Device[DevNum].Error);

			if ((Device[DevNum].Error & IError.Err_DeviceIOCtl) == IError.Err_DeviceIOCtl)
			{
				// vom Slave kam kein Acknoledge (Timeout) -> API-Fehler -> Device deaktivieren
				// Grund: Fehler kann bei Ausgabe in MsgBox zu Freeze von Windows führen
				iSetDeviceDisabled(DevNum, ref Device[DevNum]);
				DeviceError(DevNum, Device[DevNum].Error);
				Timer.Start();
				return 0;
			}

			Timer.Start();

			switch (PortName)
			{
				case Ports.PortA:
					return Buffer1[0];
				case Ports.PortB:
					return Buffer1[1];
				case Ports.PortC:
					return Buffer1[2];
			}

			return 0;
		}

		/// <summary>
		/// Sets the bits of Pin in one port's output shadow and resends the frame. Pin must equal
		/// one of the Pins.Pin0..Pin7 constants and is then used as a bit mask.
		/// </summary>
		[CLSCompliant(true)]
		public void SetPortPin(byte DevNum, byte PortName, byte Pin)
		{
			var Buffer1 = new byte[10];

			Timer.Stop();

			if (DevNum > 31)
			{
				// Parameter "Device Number" unzulässig
				DeviceError(DevNum, IError.Err_DeviceNumber);
				Timer.Start();
				return;
			}
            
			// Evtl. angehängte Fehlerbits löschen
			Device[DevNum].Error &= IError.Err_InterruptHandling;

			if (Device[DevNum].Opened == false)
			{
				Device[DevNum].Error |= IError.Err_DeviceNotOpened;
				DeviceError(DevNum, Device[DevNum].Error);
				Timer.Start();
				return;
			}
			if (Device[DevNum].Enabled == false)
			{
				Device[DevNum].Error |= IError.Err_DeviceNotEnabled;
				DeviceError(DevNum, Device[DevNum].Error);
				Timer.Start();
				return;
			}

			switch (PortName)
			{
				case Ports.PortA:
					if (Device[DevNum].MethodesFree.PortA_Free == false)
					{
						Device[DevNum].Error |= IError.Err_McMode;
						DeviceError(DevNum, Device[DevNum].Error);
						Timer.Start();
						return;
					}
					break;
				case Ports.PortB:
					if (Device[DevNum].MethodesFree.PortB_Free == false)
					{
						Device[DevNum].Error |= IError.Err_McMode;
						DeviceError(DevNum, Device[DevNum].Error);
						Timer.Start();
						return;
					}
					break;
				case Ports.PortC:
					if (Device[DevNum].MethodesFree.PortC_Free == false)
					{
						Device[DevNum].Error |= IError.Err_McMode;
						DeviceError(DevNum, Device[DevNum].Error);
						Timer.Start();
						return;
					}
					break;
			}
			
			switch (Pin)
			{
				case Pins.Pin0:
				case Pins.Pin1:
				case Pins.Pin2:
				case Pins.Pin3:
				case Pins.Pin4:
				case Pins.Pin5:
				case Pins.Pin6:
				case Pins.Pin7:
					break;
				default:
					Device[DevNum].Error |= IError.Err_PinNumber;
					DeviceError(DevNum, Device[DevNum].Error);
					Timer.Start();
					return;
			}

			switch (PortName)
			{
				case Ports.PortA:
					Device[DevNum].ZRegs.ZRegOutA = (byte) (Device[DevNum].ZRegs.ZRegOutA | Pin);
					break;
				case Ports.PortB:
					Device[DevNum].ZRegs.ZRegOutB = (byte) (Device[DevNum].ZRegs.ZRegOutB | Pin);
					break;
				case Ports.PortC:
					Device[DevNum].ZRegs.ZRegOutC = (byte) (Device[DevNum].ZRegs.ZRegOutC | Pin);
					if (Device[DevNum].MC_Mode == MC_Modi.IMode_5)
					{
						// Ignore if Mode 5 = OpenCollector - Bit 6+7 must be 0
						Device[DevNum].ZRegs.ZRegOutC = (byte) (Device[DevNum].ZRegs.ZRegOutC & 0x3F);
					}
					break;
			}

			Buffer1[0] = Port;
			Buffer1[1] = SetPorts;
			Buffer1[2] = Device[DevNum].ZRegs.ZRegDirA;
			Buffer1[3] = Device[DevNum].ZRegs.ZRegDirB;
			Buffer1[4] = Device[DevNum].ZRegs.ZRegDirC;
			Buffer1[5] = Device[DevNum].ZRegs.ZRegOutA;
			Buffer1[6] = Device[DevNum].ZRegs.ZRegOutB;
			Buffer1[7] = Device[DevNum].ZRegs.ZRegOutC;

			EZUSB.iBulk_Write(Device[DevNum].DeviceHandle, 0x02, Buffer1, 0, 8, ref Device[DevNum].Error);

			if ((Device[DevNum].Error & IError.Err_DeviceIOCtl) == IError.Err_DeviceIOCtl)
			{
				// vom Slave kam kein Acknoledge (Timeout) -> API-Fehler -> Device deaktivieren
				// Grund: Fehler kann bei Ausgabe in MsgBox zu Freeze von Windows führen
				iSetDeviceDisabled(DevNum, ref Device[DevNum]);
				DeviceError(DevNum, Device[DevNum].Error);
			}

			Timer.Start();
		}

		/// <summary>
		/// Clears the bits of Pin in one port's output shadow and resends the full port frame. The
		/// port and pin checks match SetPortPin.
		/// </summary>
		[CLSCompliant(true)]
		public void ClearPortPin(byte DevNum, byte PortName, byte Pin)
		{
			var Buffer1 = new byte[10];

			Timer.Stop();

			if (DevNum > 31)
			{
				// Parameter "Device Number" unzulässig
				DeviceError(DevNum, IError.Err_DeviceNumber);
				Timer.Start();
				return;
			}
            
			// Evtl. angehängte Fehlerbits löschen
			Device[DevNum].Error &= IError.Err_InterruptHandling;

			if (Device[DevNum].Opened == false)
			{
				Device[DevNum].Error |= IError.Err_DeviceNotOpened;
				DeviceError(DevNum, Device[DevNum].Error);
				Timer.Start();
				return;
			}

			if (Device[DevNum].Enabled == false)
			{
				Device[DevNum].Error |= IError.Err_DeviceNotEnabled;
				DeviceError(DevNum, Device[DevNum].Error);
				Timer.Start();
				return;
			}

			switch (PortName)
			{
				case Ports.PortA:
					if (Device[DevNum].MethodesFree.PortA_Free == false)
					{
						Device[DevNum].Error |= IError.Err_McMode;
						DeviceError(DevNum, Device[DevNum].Error);
						Timer.Start();
						return;
					}
					break;
				case Ports.PortB:
					if (Device[DevNum].MethodesFree.PortB_Free == false)
					{
						Device[DevNum].Error |= IError.Err_McMode;
						DeviceError(DevNum, Device[DevNum].Error);
						Timer.Start();
						return;
					}
					break;
				case Ports.PortC:
					if (Device[DevNum].MethodesFree.PortC_Free == false)
					{
						Device[DevNum].Error |= IError.Err_McMode;
						DeviceError(DevNum, Device[DevNum].Error);
						Timer.Start();
						return;
					}
					break;
			}

			switch (Pin)
			{
				case Pins.Pin0:
				case Pins.Pin1:
				case Pins.Pin2:
				case Pins.Pin3:
				case Pins.Pin4:
				case Pins.Pin5:
				case Pins.Pin6:
				case Pins.Pin7:
					break;
				default:
					Device[DevNum].Error |= IError.Err_PinNumber;
					DeviceError(DevNum, Device[DevNum].Error);
					Timer.Start();
					return;
			}

			switch (PortName)
			{
				case Ports.PortA:
					// For any value 0..255, 255 - Pin is the byte complement of Pin, so the AND
					// clears exactly Pin's bits; e.g. Pin 0x04 gives the mask 0xFB.
					Device[DevNum].ZRegs.ZRegOutA = (byte) (Device[DevNum].ZRegs.ZRegOutA & (255 - Pin));
					break;
				case Ports.PortB:
					Device[DevNum].ZRegs.ZRegOutB = (byte) (Device[DevNum].ZRegs.ZRegOutB & (255 - Pin));
					break;
				case Ports.PortC:
					Device[DevNum].ZRegs.ZRegOutC = (byte) (Device[DevNum].ZRegs.ZRegOutC & (255 - Pin));
					break;
			}

			Buffer1[0] = Port;
			Buffer1[1] = SetPorts;
			Buffer1[2] = Device[DevNum].ZRegs.ZRegDirA;
			Buffer1[3] = Device[DevNum].ZRegs.ZRegDirB;
			Buffer1[4] = Device[DevNum].ZRegs.ZRegDirC;
			Buffer1[5] = Device[DevNum].ZRegs.ZRegOutA;
			Buffer1[6] = Device[DevNum].ZRegs.ZRegOutB;
			Buffer1[7] = Device[DevNum].ZRegs.ZRegOutC;

			EZUSB.iBulk_Write(Device[DevNum].DeviceHandle, 0x02, Buffer1, 0, 8, ref Device[DevNum].Error);

			if ((Device[DevNum].Error & IError.Err_DeviceIOCtl) == IError.Err_DeviceIOCtl)
			{
				// vom Slave kam kein Acknoledge (Timeout) -> API-Fehler -> Device deaktivieren
				// Grund: Fehler kann bei Ausgabe in MsgBox zu Freeze von Windows führen
				iSetDeviceDisabled(DevNum, ref Device[DevNum]);
				DeviceError(DevNum, Device[DevNum].Error);
			}

			Timer.Start();
		}

		/// <summary>
		/// Reads all three ports as ReadPort does and returns 1 if any bit of Pin is set in the
		/// chosen port's byte, 0 otherwise. Error paths also return 0, so telling a low pin from a
		/// failure needs GetDeviceError.
		/// </summary>
		[CLSCompliant(true)]
		public byte ReadPortPin(byte DevNum, byte PortName, byte Pin)
		{
			var Buffer1 = new byte[10];
			byte RetVal = 1;

			Timer.Stop();

			if (DevNum > 31)
			{
				// Parameter "Device Number" unzulässig
				DeviceError(DevNum, IError.Err_DeviceNumber);
				Timer.Start();
				return 0;
			}

			// Evtl. angehängte Fehlerbits löschen
			Device[DevNum].Error &= IError.Err_InterruptHandling;

			if (Device[DevNum].Opened == false)
			{
				Device[DevNum].Error |= IError.Err_DeviceNotOpened;
				DeviceError(DevNum, Device[DevNum].Error);
				Timer.Start();
				return 0;
			}

			if (Device[DevNum].Enabled == false)
			{
				Device[DevNum].Error |= IError.Err_DeviceNotEnabled;
				DeviceError(DevNum, Device[DevNum].Error);
				Timer.Start();
				return 0;
			}

			switch (PortName)
			{
				case Ports.PortA:
					if (Device[DevNum].MethodesFree.PortA_Free == false)
					{
						Device[DevNum].Error |= IError.Err_McMode;
						DeviceError(DevNum, Device[DevNum].Error);
						Timer.Start();
						return 0;
					}
					break;
				case Ports.PortB:
					if (Device[DevNum].MethodesFree.PortB_Free == false)
					{
						Device[DevNum].Error |= IError.Err_McMode;
						Timer.Start();
						DeviceError(DevNum, Device[DevNum].Error);
						return 0;
					}
					break;
				case Ports.PortC:
					if (Device[DevNum].MethodesFree.PortC_Free == false)
					{
						Device[DevNum].Error |= IError.Err_McMode;
						DeviceError(DevNum, Device[DevNum].Error);
						Timer.Start();
						return 0;
					}
					break;
			}

			switch (Pin)
			{
				case Pins.Pin0:
				case Pins.Pin1:
				case Pins.Pin2:
				case Pins.Pin3:
				case Pins.Pin4:
				case Pins.Pin5:
				case Pins.Pin6:
				case Pins.Pin7:
					break;
				default:
					Device[DevNum].Error |= IError.Err_PinNumber;
					DeviceError(DevNum, Device[DevNum].Error);
					Timer.Start();
					return 0;
			}

			Buffer1[0] = Port;
			Buffer1[1] = ReadPorts;

			EZUSB.iBulk_Write(Device[DevNum].DeviceHandle, 0x02, Buffer1, 0, 8, ref Device[DevNum].Error);
			if ((Device[DevNum].Error & IError.Err_DeviceIOCtl) == IError.Err_DeviceIOCtl)
			{
				// vom Slave kam kein Acknoledge (Timeout) -> API-Fehler -> Device deaktivieren
				// Grund: Fehler kann bei Ausgabe in MsgBox zu Freeze von Windows führen
				iSetDeviceDisabled(DevNum, ref Device[DevNum]);
			}
            
			EZUSB.iBulk_Read(Device[DevNum].DeviceHandle, 0x01, ref Buffer1, 0, 3, ref Device[DevNum].Error);

			if ((Device[DevNum].Error & IError.Err_DeviceIOCtl) == IError.Err_DeviceIOCtl)
			{
				// vom Slave kam kein Acknoledge (Timeout) -> API-Fehler -> Device deaktivieren
				// Grund: Fehler kann bei Ausgabe in MsgBox zu Freeze von Windows führen
				iSetDeviceDisabled(DevNum, ref Device[DevNum]);
				DeviceError(DevNum, Device[DevNum].Error);
				Timer.Start();
				return 0;
			}

			switch (PortName)
			{
				case Ports.PortA:
					if ((Buffer1[0] & Pin) == 0)
					{
						RetVal = 0;
					}
					break;
				case Ports.PortB:
					if ((Buffer1[1] & Pin) == 0)
					{
						RetVal = 0;
					}
					break;
				case Ports.PortC:
					if ((Buffer1[2] & Pin) == 0)
					{
						RetVal = 0;
					}
					break;
			}

			Timer.Start();
			return RetVal;
		}

		/// <summary>
		/// Poll period in milliseconds. Values outside 20..10000 are replaced by 100 rather than
		/// clamped to the nearer limit, so 15000 gives 100. The new value is applied to the timer
		/// at once.
		/// </summary>
		[CLSCompliant(true)]
		public int IntRefreshTime
		{
			get
			{
				return m_IntRefreshTime;
			}
			set
			{
				if (value < 20 || value > 10000)
				{
					m_IntRefreshTime = 100;
				}
				else
				{
					m_IntRefreshTime = value;
				}
				Timer.Interval = m_IntRefreshTime;
			}
		}

		/// <summary>
		/// Arms or disarms external interrupt EX0 or EX1 on the controller and marks the slot for
		/// polling. It needs a mode that sets PortC_Free: modes 2, 4, 5 or SimpleMode.
		/// </summary>
		[CLSCompliant(true)]
		public void SetInterrupt(byte DevNum, byte IntNum, bool State)
		{
			var Buffer1 = new byte[10];

			Timer.Stop();

			if (DevNum > 31)
			{
				// Parameter "Device Number" unzulässig
				DeviceError(DevNum, IError.Err_DeviceNumber);
				Timer.Start();
				return;
			}
            
			// Evtl. angehängte Fehlerbits löschen
			Device[DevNum].Error &= IError.Err_InterruptHandling;

			if (Device[DevNum].Opened == false)
			{
				Device[DevNum].Error |= IError.Err_DeviceNotOpened;
				DeviceError(DevNum, Device[DevNum].Error);
				Timer.Start();
				return;
			}

			if (Device[DevNum].Enabled == false)
			{
				Device[DevNum].Error |= IError.Err_DeviceNotEnabled;
				DeviceError(DevNum, Device[DevNum].Error);
				Timer.Start();
				return;
			}

			if (Device[DevNum].MethodesFree.PortC_Free == false)
			{
				// Portregister C ist bei I2C-Betrieb pflicht
				Device[DevNum].Error |= IError.Err_McMode;
				DeviceError(DevNum, Device[DevNum].Error);
				Timer.Start();
				return;
			}

			if (IntNum > Interrupt.EX1)
			{
				Device[DevNum].Error |= IError.Err_InterruptNumber;
				DeviceError(DevNum, Device[DevNum].Error);
				Timer.Start();
				return;
			}

			Buffer1[0] = MC;
			Buffer1[1] = SetInt;
			// Byte 2 of the frame: bit 1 selects EX1 (clear for EX0), and bit 0 is State. Example:
			// EX1 on gives 0x03; EX0 off gives 0x00.
			if (IntNum == Interrupt.EX1)
			{
				Buffer1[2] = 0x2;
			}
			if (State)
			{
				Buffer1[2] = (byte) (Buffer1[2] | 0x1);
			}

			EZUSB.iBulk_Write(Device[DevNum].DeviceHandle, 0x02, Buffer1, 0, 3, ref Device[DevNum].Error);

			// The poll flag is set for both State values, so a disarmed interrupt is still polled.
			// The flag is cleared only when the slot is enabled again or disabled.
			if (IntNum == Interrupt.EX0)
			{
				Device[DevNum].ExtInterrupt0 = true;
			}
			else
			{
				Device[DevNum].ExtInterrupt1 = true;
			}

			if ((Device[DevNum].Error & IError.Err_DeviceIOCtl) == IError.Err_DeviceIOCtl)
			{
				// vom Slave kam kein Acknoledge (Timeout) -> API-Fehler -> Device deaktivieren
				// Grund: Fehler kann bei Ausgabe in MsgBox zu Freeze von Windows führen
				iSetDeviceDisabled(DevNum, ref Device[DevNum]);
				DeviceError(DevNum, Device[DevNum].Error);
			}

			Timer.Start();
            
		}

		/// <summary>
		/// Timer handler that polls every enabled slot marked by SetInterrupt and raises the
		/// interrupt events; it returns at once while neither event has a subscriber. For each slot
		/// it clears the Err_InterruptHandling bit, sends [MC, GetInt] and reads one reply byte
		/// from pipe 0x01. Bit 0 raises InterruptEX0 and bit 1 InterruptEX1, each with the slot
		/// number. A transfer failure instead sets Err_InterruptHandling and disables the slot.
		/// </summary>
		private void OnTimedEvent(object sender, System.EventArgs e)
		{
			var Buffer1 = new byte[10];
			bool HandlerExtInt0 = false;
			bool HandlerExtInt1 = false;

			Timer.Stop();

			if (m_InterruptEX0 != null)
			{
				HandlerExtInt0 = true;
			}
			if (m_InterruptEX1 != null)
			{
				HandlerExtInt1 = true;
			}
			if (!(HandlerExtInt0) & !(HandlerExtInt1))
			{
				// kein Handler aktiv, also Routine verlassen
				Timer.Start();
				return;
			}

			for (byte DevNum = 0; DevNum < 32; DevNum++)
			{
				// evtl. angehängte Fehlerbits löschen
				Device[DevNum].Error &= ~IError.Err_InterruptHandling; // WICHTIG wird sonst nicht gelöscht sondern wächst weiter an !!!

				if (Device[DevNum].Enabled)
				{
					if (Device[DevNum].ExtInterrupt0 || Device[DevNum].ExtInterrupt1)
					{
						Buffer1[0] = MC;
						Buffer1[1] = GetInt;
						// Buffer1 is shared across slots. Bytes 0 and 1 are set again for each
						// slot because the previous slot's read overwrote byte 0.
						EZUSB.iBulk_Write(Device[DevNum].DeviceHandle, 0x02, Buffer1, 0, 8, ref Device[DevNum].Error);

						// Daten auslesen
						EZUSB.iBulk_Read(Device[DevNum].DeviceHandle, 0x1, ref Buffer1[0], ref Device[DevNum].Error);

						if ((Device[DevNum].Error & IError.Err_DeviceIOCtl) == IError.Err_DeviceIOCtl)
						{
							Device[DevNum].Error |= IError.Err_InterruptHandling;
							iSetDeviceDisabled(DevNum, ref Device[DevNum]);
							DeviceError(DevNum, Device[DevNum].Error);
						}
						else
						{
							if ((Buffer1[0] & 1) == 1 && m_InterruptEX0 != null)
							{
								m_InterruptEX0.Invoke(DevNum);
							}
							if ((Buffer1[0] & 2) == 2 && m_InterruptEX1 != null)
							{
								m_InterruptEX1.Invoke(DevNum);
							}
						}
					}
				}
			}
			Timer.Start();
		}

		/// <summary>
		/// Applies the mode table to the slot's permission flags. CommonMode sets only Common_Free;
		/// modes 1 and 3 set PB_Free and I2C_Free; modes 2, 4 and 5 add PortC_Free. SimpleMode sets
		/// I2C_Free and all three port flags but not PB_Free. It then zeroes the port shadows,
		/// clears the poll flags, sets Enabled and stores the mode.
		/// </summary>
		private void iSetDeviceEnabled(byte Mode, byte DevNum, ref _Device Device)
		{
			switch (Mode)
			{
				case MC_Modi.CommonMode:
					Device.MethodesFree.Common_Free = true;
					Device.MethodesFree.PB_Free = false;
					Device.MethodesFree.I2C_Free = false;
					Device.MethodesFree.PortA_Free = false;
					Device.MethodesFree.PortB_Free = false;
					Device.MethodesFree.PortC_Free = false;
					break;
				case MC_Modi.IMode_1:
					Device.MethodesFree.Common_Free = false;
					Device.MethodesFree.PB_Free = true;
					Device.MethodesFree.I2C_Free = true;
					Device.MethodesFree.PortA_Free = false;
					Device.MethodesFree.PortB_Free = false;
					Device.MethodesFree.PortC_Free = false;
					break;
				case MC_Modi.IMode_2:
					Device.MethodesFree.Common_Free = false;
					Device.MethodesFree.PB_Free = true;
					Device.MethodesFree.I2C_Free = true;
					Device.MethodesFree.PortA_Free = false;
					Device.MethodesFree.PortB_Free = false;
					Device.MethodesFree.PortC_Free = true;
					break;
				case MC_Modi.IMode_3:
					Device.MethodesFree.Common_Free = false;
					Device.MethodesFree.PB_Free = true;
					Device.MethodesFree.I2C_Free = true;
					Device.MethodesFree.PortA_Free = false;
					Device.MethodesFree.PortB_Free = false;
					Device.MethodesFree.PortC_Free = false;
					break;
				case MC_Modi.IMode_4:
					Device.MethodesFree.Common_Free = false;
					Device.MethodesFree.PB_Free = true;
					Device.MethodesFree.I2C_Free = true;
					Device.MethodesFree.PortA_Free = false;
					Device.MethodesFree.PortB_Free = false;
					Device.MethodesFree.PortC_Free = true;
					break;
				case MC_Modi.IMode_5:
					Device.MethodesFree.Common_Free = false;
					Device.MethodesFree.PB_Free = true;
					Device.MethodesFree.I2C_Free = true;
					Device.MethodesFree.PortA_Free = false;
					Device.MethodesFree.PortB_Free = false;
					Device.MethodesFree.PortC_Free = true;
					break;
				case MC_Modi.SimpleMode:
					Device.MethodesFree.Common_Free = false;
					Device.MethodesFree.PB_Free = false;
					Device.MethodesFree.I2C_Free = true;
					Device.MethodesFree.PortA_Free = true;
					Device.MethodesFree.PortB_Free = true;
					Device.MethodesFree.PortC_Free = true;
					break;
			}

			// Zeroed shadows mean no direction or output bit set. The first port call after
			// enabling sends these zeros for every port it does not change.
			Device.ZRegs.ZRegOutA = 0;
			Device.ZRegs.ZRegOutB = 0;
			Device.ZRegs.ZRegOutC = 0;
			Device.ZRegs.ZRegDirA = 0;
			Device.ZRegs.ZRegDirB = 0;
			Device.ZRegs.ZRegDirC = 0;
			Device.ExtInterrupt0 = false;
			Device.ExtInterrupt1 = false;
			Device.Enabled = true;
			Device.MC_Mode = Mode;
		}
		/// <summary>
		/// Clears all permission and poll flags and Enabled. Opened, the handle, MC_Mode and the
		/// port shadows are left as they were, so the slot stays open and can be re-enabled with
		/// SetDeviceEnabled.
		/// </summary>
		private void iSetDeviceDisabled(byte DevNum, ref _Device Device)
		{
			Device.MethodesFree.Common_Free = false;
			Device.MethodesFree.PB_Free = false;
			Device.MethodesFree.I2C_Free = false;
			Device.MethodesFree.PortA_Free = false;
			Device.MethodesFree.PortB_Free = false;
			Device.MethodesFree.PortC_Free = false;
			Device.ExtInterrupt0 = false;
			Device.ExtInterrupt1 = false;
			Device.Enabled = false;
		}
		/// <summary>
		/// Writes ByteCount as three bytes, least significant first, at Index..Index+2. Example:
		/// 70000 (0x011170) gives 0x70, 0x11, 0x01. Counts of 2^24 or more lose their top bits in
		/// the byte casts, and the block callers accept at most 0xFFFFFF.
		/// </summary>
		private void SplitByteCount(byte Index, int ByteCount, ref byte[] Buffer)
		{
			Buffer[Index + 2] = (byte) (ByteCount / 65536);
			Buffer[Index + 1] = (byte) ((ByteCount - 65536 * Buffer[Index + 2]) / 256);
			Buffer[Index] = (byte) (ByteCount % 256);

		}
		/// <summary>
		/// Builds an EEPROM control frame in Buffer and returns the index where the 16-bit count
		/// starts, low byte first. Byte 0 is the selector (EEP1B for types below 5, else EEP2B),
		/// byte 1 the operation code from Write and ByteCnt, byte 2 the slave address with bit 0
		/// set, and byte 3 the low address byte. Types 7 to 9 add a high address byte at 4, with
		/// the count at 5 and 6. Types 0 to 6 put the count at 4 and 5.
		/// </summary>
		private byte SetEEP_CrtlArray(bool Write, byte DevType, byte SlaveAddr, int EEPPointer, int ByteCnt, ref byte[] Buffer)
		{
			// ein Zeiger der Routine gibt auf die Position im Array zurück, in der der abzulegende
			// Wert stehen soll - siehe z.B. PB_Write

			byte Pointer = 0;

			//= = = = = Control-Byte für EEP-device setzen

			if (DevType < 5)
			// EEP1B
			{
				Buffer[0] = EEP1B;
			}
			else
			// EEP2B
			{
				Buffer[0] = EEP2B;
			}

			//= = = Write-Code setzen
            
			if (Write)
			{
				if (ByteCnt == 1)
				{
					Buffer[1] = WriteByte;
				}
				else
				{
					Buffer[1] = WritePage;
				}
			}
			else if (ByteCnt == 1)
			{
				Buffer[1] = ReadByte;
			}
			else
			{
				Buffer[1] = ReadBlock;
			}

			//= = = Slave-Adresse korrigieren = = =

			Buffer[2] = (byte) (SlaveAddr | 0x1);

			//= = = Controlbuffer auf EEP-Zugriffscode einstellen
            
			Pointer = 4;

			//---Page-Startbyte setzen
			Buffer[3] = (byte) (EEPPointer % 256);
			switch (DevType)
			{
				// Types 4 to 6 carry the address bits from bit 8 up in the slave-address byte, as
				// 2 × (EEPPointer / 256). Example: type 4, SlaveAddr 0xA0, EEPPointer 0x150 gives
				// 0xA1 & 0xFD = 0xA1, plus 2 × 1 = 0xA3, with 0x50 in byte 3.
				case 4:
					// 24LC08
					Buffer[2] = (byte) ((Buffer[2] & 0xFD) + 2 * (EEPPointer / 256));
					break;
				case 5:
					Buffer[2] = (byte) ((Buffer[2] & 0xF9) + 2 * (EEPPointer / 256));
					break;
				case 6:
					Buffer[2] = (byte) ((Buffer[2] & 0xF1) + 2 * (EEPPointer / 256));
					break;
				case 0:
				case 1:
				case 2:
				case 3:
					break;
				default:
					// Types 7 to 9 get the high address byte here, which moves the count one
					// position later.
					Buffer[4] = (byte) (EEPPointer / 256);
					Pointer = 5;
					break;
			}
			Buffer[Pointer] = (byte) (ByteCnt % 256);
			Buffer[Pointer + 1] = (byte) (ByteCnt / 256);

			return Pointer;
		}
		/// <summary>
		/// Returns the byte size of EEPROM type 0..9 (16 up to 32768) and the page size used to
		/// split transfers, which differs by direction. Write pages are 0 for type 0, 16 for types
		/// 1 to 5, 32 for 6 and 7, and 64 for 8 and 9. Read pages are 256 for types 4 to 6 and 0
		/// otherwise. A page size of 0 means the caller does not split at page boundaries. Types
		/// above 9 leave EEPSize unchanged; the callers reject them first.
		/// </summary>
		private void GetEEP_Sizes(byte DevType, bool DirWrite, ref int EEPSize, ref int PageSize)
		{
			// ermittelt Eckdaten des eingesetzten EEPS

			if (DirWrite)
			{
				PageSize = 32;
				if (DevType > 7)
				{
					PageSize = 64;
				}
				if (DevType < 6)
				{
					PageSize = 16;
				}
				if (DevType < 1)
				{
					PageSize = 0;
				}
			}
			else
			{
				// lesender Zugriff auf das EEP
				PageSize = 0;
				if (DevType < 7)
				{
					PageSize = 256;
				}
				if (DevType < 4)
				{
					PageSize = 0;
				}
			}

			switch (DevType)
			{
				case 0:
					EEPSize = 16;
					break;
				case 1:
					EEPSize = 128;
					break;
				case 2:
					EEPSize = 256;
					break;
				case 3:
					EEPSize = 512;
					break;
				case 4:
					EEPSize = 1024;
					break;
				case 5:
					EEPSize = 2048;
					break;
				case 6:
					EEPSize = 4096;
					break;
				case 7:
					EEPSize = 8192;
					break;
				case 8:
					EEPSize = 16384;
					break;
				case 9:
					EEPSize = 32768; // Size of 24LC256 or 32KByte
					break;
			}
		}

		/// <summary>
		/// Does nothing unless ThrowException is set. Then it throws a DeviceException with the
		/// slot number, the error value and a German message chosen by exact match on that value. A
		/// value combining several flags, such as a kept Err_InterruptHandling bit plus a new flag,
		/// matches no case and carries an empty message.
		/// </summary>
		private void DeviceError(byte DevNum, int ErrorNumber)
		{
			// wird Throw-Exceptionhandling eingesetzt ?
			if (m_ThrowException)
			{
				string ExceptionMessage = "";
				var MyException = new Exception();
				switch (ErrorNumber)
				{
					case IError.Err_DeviceNotOpened:
						ExceptionMessage = "Das Öffnen des Treibers ist fehlgeschlagen ! / konstant = 0x0001";
						break;
					case IError.Err_DeviceNumber:
						ExceptionMessage = "Es wurde eine unzulässige Device-Nummer übergeben ! " + "(zulässig 0 .. 31)";
						break;
					case IError.Err_DriverName:
						ExceptionMessage = "Unzulässiger Treibername ! - Alle Devices müssen über den selben Treiber angesprochen werden " + "(z.B.: 'EZUSB') / konstant = 0x0004";
						break;
					case IError.Err_DeviceNotEnabled:
						ExceptionMessage = "Aufgerufene Methode bei inaktivem Controller nicht ausführbar ! / konstant = 0x0008";
						break;
					case IError.Err_DeviceIOCtl:
						ExceptionMessage = "API-Routine 'DeviceIoControl' ist fehlgeschlagen ! / konstant = 0x0010";
						break;
					case IError.Err_AI2CNotAck:
						ExceptionMessage = "Der I2C-Slave mit der angegebenen " + "Adresse hat kein Acknoledge gesendet ! / konstant = 0x0020";
						break;
					case IError.Err_DI2CNotAck:
						ExceptionMessage = "Beim Datentransfer wurde vom Slave kein " + "Acknoledge gesendet ! / konstant = 0x0040";
						break;
					case IError.Err_I2CBus:
						ExceptionMessage = "Fehler auf dem I2C-Bus aufgetreten ! " + "/ konstant = 0x0080";
						break;
					case IError.Err_Array:
						ExceptionMessage = "Array hat unzulässige Dimension ! (z.B. kleiner 2 Elemente) " + "/ konstant = 0x0100";
						break;
					case IError.Err_McMode:
						ExceptionMessage = "Die aufgerufene Methode ist im gewählten Controllermodus nicht verfügbar ! / konstant = 0x0200";
						break;
					case IError.Err_Pointer:
						ExceptionMessage = "Übergebene RAM- oder EEP-Adresse ist unzulässig ! " + "/ konstant = 0x0400";
						break;
					case IError.Err_DownLoadFile:
						ExceptionMessage = "Übergebener Pfad oder Datei existiert nicht / " + "hat falsches Format / lässt sich nicht öffnen / konstant = 0x0800";
						break;
					case IError.Err_EEPType:
						ExceptionMessage = "Übergebener Parameter für EEP_Type ist unzulässig ! " + "(Konstanten siehe Klasse EEPType) / konstant = 0x2000";
						break;
					case IError.Err_ClockDelay:
						ExceptionMessage = "Parameter für 'ClockDelay' ist grösser 7 ! " + "/ konstant = 0x4000";
						break;
					case IError.Err_InterruptNumber:
						ExceptionMessage = "Interruptnummer ist unzulässig" + " / konstant = 0x8000";
						break;
					case IError.Err_InterruptHandling:
						ExceptionMessage = "Fehler bei Interrupt-Routine" + " / konstant = 0x16000";
						break;
					case IError.Err_SetBootEEP:
						ExceptionMessage = "Übergebene Device-ID unzulässig bzw. gelesenes Array stimmt mit zurück Geschriebenem nicht überein" + " / konstant = 0x020000";
						break;
				}

				throw new DeviceException(MyException, DevNum, ErrorNumber, ExceptionMessage);
			}
		}
		/// <summary>
		/// Custom accessors marked MethodImplOptions.Synchronized, which locks the instance for
		/// each add or remove. Subscribing is what makes OnTimedEvent start polling; handlers
		/// receive the slot number.
		/// </summary>
		public event interrupt InterruptEX0
		{
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
			add
			{
				m_InterruptEX0 = ((interrupt) System.Delegate.Combine(m_InterruptEX0, value));
			}
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
			remove
			{
				m_InterruptEX0 = ((interrupt) System.Delegate.Remove(m_InterruptEX0, value));
			}
		}
		/// <summary>
		/// Same as InterruptEX0, raised for bit 1 of the poll reply.
		/// </summary>
		public event interrupt InterruptEX1
		{
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
			add
			{
				m_InterruptEX1 = ((interrupt) System.Delegate.Combine(m_InterruptEX1, value));
			}
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
			remove
			{
				m_InterruptEX1 = ((interrupt) System.Delegate.Remove(m_InterruptEX1, value));
			}
		}
	}
}
