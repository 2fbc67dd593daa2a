/*
 * Decodes a license key and checks it against its own text. ValidateKey resets all fields, strips
 * dashes, and requires 19 characters and a fixed resource suffix. DecodeKey then packs characters
 * 5 to 17 into nine bytes at five bits each, verifies an 8-bit checksum stored among those bits,
 * and reads the date, serial, product, version, sequence and origin from scattered bit positions.
 * Range checks and VerifyPrefix then match the leading characters against the decoded product and
 * version. Results stay in instance fields read by the accessors. A check that returns early
 * leaves whatever was set so far.
 */
using System;
using System.Globalization;
using System.Text;
using System.Windows.Forms;
using System.Runtime.CompilerServices;
using LicenseExceptions;

namespace LicenseKeys
{
	// Decodes and verifies a product license key.
	internal class ProductKey
	{

		#region "Product names"

		/// <summary>
		/// Indexed by the LicenseType value. Entry 0 is empty, entries 1–37 are resource strings
		/// and the last is null, matching the 1–37 range ValidateKey accepts. A larger index throws
		/// IndexOutOfRangeException.
		/// </summary>
		private static readonly string[] ProductNames = new String[] {"", Resources2.StringTable.GetString(23406), Resources2.StringTable.GetString(23416), Resources2.StringTable.GetString(23426), Resources2.StringTable.GetString(23436), Resources2.StringTable.GetString(23446), Resources2.StringTable.GetString(23456), Resources2.StringTable.GetString(23466), Resources2.StringTable.GetString(23476), Resources2.StringTable.GetString(23486), Resources2.StringTable.GetString(23496), Resources2.StringTable.GetString(23506), Resources2.StringTable.GetString(23516), Resources2.StringTable.GetString(23526), Resources2.StringTable.GetString(23536), Resources2.StringTable.GetString(23546), Resources2.StringTable.GetString(23556), Resources2.StringTable.GetString(23566), Resources2.StringTable.GetString(23576), Resources2.StringTable.GetString(23586), Resources2.StringTable.GetString(23596), Resources2.StringTable.GetString(23606), Resources2.StringTable.GetString(23616), Resources2.StringTable.GetString(23626), Resources2.StringTable.GetString(23636), Resources2.StringTable.GetString(23646), Resources2.StringTable.GetString(23656), Resources2.StringTable.GetString(23666), Resources2.StringTable.GetString(23676), Resources2.StringTable.GetString(23686), Resources2.StringTable.GetString(23696), Resources2.StringTable.GetString(23706), Resources2.StringTable.GetString(23716), Resources2.StringTable.GetString(23726), Resources2.StringTable.GetString(23736), Resources2.StringTable.GetString(23746), Resources2.StringTable.GetString(23756), Resources2.StringTable.GetString(23766), null};
		#endregion

		#region "Constants"
		/// <summary>
		/// This is the key length after dashes are removed. The same value, 19, also serves as a
		/// bit position in SerialBits.
		/// </summary>
		private const int KeyLength = 19;

		#region "Key char array base definition"

		private const string AlphabetBase = "A";
		private const byte ByteMask = 255;
		/// <summary>
		/// FillKeyBytes unpacks this many bits: 13 characters at 5 bits each, enough for the
		/// positions 0–64 the bit tables use.
		/// </summary>
		private const uint MaxKeyBits = 65;

		#endregion

		#region "Key semantics definition"

		// Base year to which the day count stored in the key is added.
		private const int BaseYear = 2001;
		private const int MainVersion = 1;
		private const int SecondaryVersion = 1;

		#endregion

		#region "Constant data required to decode / verify the key"

		// Number of characters in the base-32 alphabet
		private const int AlphabetSize = 32;
		// Constants for the Adler-32 checksum algorithm
		private const uint AdlerBlockSize = 5552;
		private const uint AdlerModulus = 65521;

		// String representation of base-32 values
		private const string Base32Alphabet = "ABJCKTDL4UEMW71FNX52YGP98Z63HRS0";
		#endregion

		#endregion

		#region "Private Variables"

		/// <summary>
		/// DecodeKey fills these fields, and Reset clears them before every validation.
		/// </summary>
		private LicenseModels.LicenseType product;
		private byte versionMajor;
		private byte versionMinor;
		private OriginCode originCode;
		private ushort serialNumber;
		private byte sequence;
		private string keyText;
		private DateTime creationDate;

		#endregion

		#region "Constructors"

		#region "Known Key Bit patterns"

		// Used to get the Creation Date
		private static byte[] DateBits = new Byte[] {2, 7, 12, 17, 22, 26, 31, 37, 42, 47, 51, 55, 59, 62, 255};
		// Used to get the serial number
		private static byte[] SerialBits = new Byte[] {64, 60, 56, 52, 48, 44, 39, 35, AlphabetSize, 28, 23, KeyLength, 14, 10, 5, 1, 255};
		// Used to get the Product Code
		private static byte[] ProductBits = new Byte[] {3, 16, 29, 41, 53, 61, 255};
		// Used to get the major / minor versions
		private static byte[] VersionBits = new Byte[] {4, 15, 25, 34, 43, 50, 58, 255};
		// Used to get the sequence value
		private static byte[] SequenceBits = new Byte[] {6, 13, 20, 30, 38, 40, 46, 57, 255};
		// Used to get the OriginCode
		private static byte[] OriginBits = new Byte[] {8, 11, 21, 24, 33, 49, 255};
		// Used to get the checksum
		private static byte[] ChecksumBits = new Byte[] {0, 9, 18, 27, 36, 45, 54, 63, 255};
		#endregion

		// Creates an empty key.
		[MethodImpl(MethodImplOptions.NoInlining)]
		public ProductKey()
		{
			this.Reset();
			product = default(LicenseModels.LicenseType);
			originCode = OriginCode.Unknown;
		}

		#endregion

		#region "Accessors"

		// The product for this license
		[MethodImpl(MethodImplOptions.NoInlining)]
		public LicenseModels.LicenseType GetProductCode()
		{
			var ret = product;
			return ret;
		}

		// The product for this license as string
		[MethodImpl(MethodImplOptions.NoInlining)]
		public string GetProductName()
		{
			var ret = ProductNames[(int) product];
			return ret;
		}

		// The major version the key is valid for.
		[MethodImpl(MethodImplOptions.NoInlining)]
		public byte GetVersionMajor()
		{
			var ret = versionMajor;
			return ret;
		}

		// The minor version the key is valid for.
		[MethodImpl(MethodImplOptions.NoInlining)]
		public byte GetVersionMinor()
		{
			var ret = versionMinor;
			return ret;
		}

		// Tells where the key came from.
		[MethodImpl(MethodImplOptions.NoInlining)]
		public OriginCode GetOriginCode()
		{
			var ret = originCode;
			return ret;
		}

		// The Creation date of the key.
		public DateTime Date { [MethodImpl(MethodImplOptions.NoInlining)] get { return this.creationDate; } }

		// The serial number stored in the key.
		[MethodImpl(MethodImplOptions.NoInlining)]
		public ushort GetSerialNumber()
		{
			var ret = serialNumber;
			return ret;
		}

		// The sequence value stored in the key.
		[MethodImpl(MethodImplOptions.NoInlining)]
		public byte GetSequence()
		{
			var ret = sequence;
			return ret;
		}

		// Specifies if the sequence value is unset.
		[MethodImpl(MethodImplOptions.NoInlining)]
		public bool IsSequenceUnset()
		{
			// 255 is all eight sequence bits set and marks an unset sequence.
			var ret = (sequence == 255);
			return ret;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public static string GetProductNameOf(LicenseModels.LicenseType productType)
		{
			return ProductNames[(int) productType];
		}

		#endregion

		#region "Methods"

		[MethodImpl(MethodImplOptions.NoInlining)]
		public void Validate(string key)
		{
			this.ValidateKey(key, true);
		}

		// Attempts to load a key
		[MethodImpl(MethodImplOptions.NoInlining)]
		public void ValidateKey(string key, bool throwOnError)
		{
			// Start with a clean slate
			this.Reset();
			// keyText is built here and later read by DecodeKey, ComputeChecksum and VerifyPrefix,
			// so it must be set first.
			this.StripDashes(key);
			if (keyText.Length != KeyLength)
			{
				// With throwOnError false a failed check simply returns, leaving the fields as
				// Reset or DecodeKey left them.
				if (!throwOnError)
				{
					return;
				}
				throw new KeyValidationException(ValidationMessage.InvalidKeyLength);
			}
			if (!(keyText.EndsWith(Resources2.StringTable.GetString(23332), StringComparison.InvariantCulture)))
			{
				if (!throwOnError)
				{
					return;
				}
				throw new KeyValidationException(ValidationMessage.UnsupportedKey);
			}

			// A checksum mismatch throws here whatever throwOnError says.
			this.DecodeKey();
			// Six product bits hold 0–63, but only 1–37 have names; six origin bits likewise allow
			// 0–63, of which only 0–16 pass below.
			if ((int) product < 1 || (int) product > 37)
			{
				if (!throwOnError)
				{
					return;
				}
				throw new KeyValidationException(ValidationMessage.InvalidProductCode);
			}
			if ((int) originCode < 0 || (int) originCode > 16)
			{
				if (!throwOnError)
				{
					return;
				}
				throw new KeyValidationException(ValidationMessage.InvalidOriginCode);
			}
			// Only allow single-digit versions, major 0-9, minor 0-9
			if (versionMajor > 9 || versionMinor > 9)
			{
				if (!throwOnError)
				{
					return;
				}
				throw new KeyValidationException(ValidationMessage.InvalidVersion);
			}

			// Like DecodeKey, this throws on a mismatch even when throwOnError is false.
			this.VerifyPrefix();
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private void StripDashes(string key)
		{
			// A null key leaves keyText empty, which fails the length check; "AB-CD" becomes
			// "ABCD".
			keyText = "";
			if (key == null)
			{
				return;
			}
			for (var i = 0; i < key.Length; i++)
			{
				if (key[i] != '-')
				{
					keyText += key[i];
				}
			}
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private void DecodeKey()
		{
			uint keyBytesLength = 8;

			// One extra byte so that all bits of the key fit in the array.
			keyBytesLength++;
			byte[] keyBytes = new Byte[keyBytesLength];

			this.FillKeyBytes(keyBytes, keyBytesLength);

			// Verify the checksum
			uint storedChecksum = ReadBits(keyBytes, keyBytesLength, ChecksumBits);
			// The stored checksum is read first, then its bits are zeroed so the recomputed
			// checksum never covers itself.
			WriteBits(keyBytes, keyBytesLength, 0, ChecksumBits);

			uint computedChecksum = ComputeChecksum(keyBytes, keyBytesLength);

			if (storedChecksum != computedChecksum)
			{
				throw new KeyValidationException(ValidationMessage.ChecksumFailed);
			}

			uint dayCount = ReadBits(keyBytes, keyBytesLength, DateBits);
			// The 14 date bits cap the day count at 16383.
			creationDate = new DateTime(BaseYear, 1, 1).AddDays(dayCount);

			uint serialValue = ReadBits(keyBytes, keyBytesLength, SerialBits);
			serialNumber = (ushort) serialValue;

			uint productValue = ReadBits(keyBytes, keyBytesLength, ProductBits);
			product = (LicenseModels.LicenseType) productValue;

			uint versionValue = ReadBits(keyBytes, keyBytesLength, VersionBits);
			// Version is one number split into tens and units: 12 gives major 1, minor 2. Seven
			// bits allow up to 127, so majors above 9 are rejected later.
			versionMajor = (byte) (versionValue / 10);
			versionMinor = (byte) (versionValue % 10);

			uint sequenceValue = ReadBits(keyBytes, keyBytesLength, SequenceBits);
			sequence = (byte) sequenceValue;

			uint originValue = ReadBits(keyBytes, keyBytesLength, OriginBits);
			originCode = (OriginCode) originValue;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private void VerifyPrefix()
		{
			// The text must start with the decoded product's name, and characters 3 and 4 must be
			// the version digits, so version 12 needs '1' then '2'.
			if (!(keyText.StartsWith(ProductNames[(int) product], StringComparison.InvariantCulture)))
			{
				throw new KeyValidationException(ValidationMessage.ProductMismatch);
			}

			// Check the version digits after the product
			if (Convert.ToByte(keyText.Substring(3, 1), CultureInfo.InvariantCulture) != versionMajor || Convert.ToByte(keyText.Substring(4, 1), CultureInfo.InvariantCulture) != versionMinor)
			{
				throw new KeyValidationException(ValidationMessage.VersionMismatch);
			}
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private void FillKeyBytes(byte[] keyBytes, uint length)
		{
			// Packs each 5-bit value into a bit stream that fills each byte from its top bit.
			// shift aligns the value with the next free bit of keyBytes[bytePos], spilling into
			// bytePos + 1; 11 fills the top five bits of byte 0, then 6 fills its last three and
			// the first two of byte 1. bytePos advances whenever fewer than eight bits of the
			// current byte remain. Bits are ORed in, so the array must start zeroed.
			byte shift = 11;
			uint bytePos = 0;
			uint charPos = 5;

			for (uint bitCount = 0; bytePos < length && bitCount < MaxKeyBits; bitCount += 5)
			{
				// Reading starts at character 5. An unknown character yields 65535 rather than a
				// 5-bit value.
				ushort word = CharToValue(keyText[(int) charPos++]);
				word <<= shift;

				keyBytes[bytePos] |= (byte) ((word & 65280) >> 8);
				keyBytes[bytePos + 1] |= (byte) (word & 255);

				if (shift < 8)
				{
					shift += 3;
					bytePos++;
				}
				else
				{
					shift -= 5;
				}
			}
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private static uint ReadBits(byte[] keyBytes, uint length, byte[] bitPositions)
		{
			if (keyBytes == null || length == 0)
			{
				throw new KeyValidationException(ValidationMessage.UnsupportedKey);
			}

			if (bitPositions == null)
			{
				// null bit array... no search is possible
				throw new KeyValidationException(ValidationMessage.UnsupportedKey);
			}

			uint result = 0;
			// The list ends at the 255 sentinel. Bit i of the result comes from key bit
			// bitPositions[i], counted from the top bit of byte 0; for {3, 16, 255}, keyBytes[0] &
			// 0x10 and keyBytes[2] & 0x80 both set give 3.
			for (uint i = 0; bitPositions[i] != 255; i++)
			{
				byte bitNo = bitPositions[i];
				byte mask = (byte) (1 << (7 - (bitNo % 8)));
				if ((keyBytes[bitNo / 8] & mask) != 0)
				{
					result |= (uint) ((uint) 1 << (int) i);
				}
			}

			return result;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private static void WriteBits(byte[] keyBytes, uint length, uint value, byte[] bitPositions)
		{
			if (keyBytes == null || length == 0)
			{
				throw new KeyValidationException(ValidationMessage.UnsupportedKey);
			}

			if (bitPositions == null)
			{
				throw new KeyValidationException(ValidationMessage.UnsupportedKey);
			}

			// Count the bits and find the highest bit number
			int i = 0;
			byte highestBit = 0;

			// After this loop, i is the number of listed bits.
			while (bitPositions[i] != 255)
			{
				if (bitPositions[i] > highestBit)
				{
					highestBit = (byte) bitPositions[i];
				}
				i++;
			}

			// The value must fit in the available bits
			if (value >= (uint) (1 << i))
			{
				throw new KeyValidationException(ValidationMessage.UnsupportedKey);
			}

			// The byte array must hold the highest bit
			if ((length * 8) <= highestBit)
			{
				throw new KeyValidationException(ValidationMessage.UnsupportedKey);
			}

			// copy bits to bitarray
			for (int n = 0; n < i; n++)
			{
				bool isSet;
				if ((value & (1u << n)) == 0)
				{
					isSet = false;
				}
				else
				{
					isSet = true;
				}
				// Bits are cleared as well as set, so writing 0 wipes every listed bit.
				byte bitNo = (byte) bitPositions[n];
				byte mask = (byte) (1 << (7 - (bitNo % 8)));
				if (isSet == true)
				{
					keyBytes[bitNo / 8] = (byte) ((keyBytes[bitNo / 8]) | mask);
				}
				else
				{
					keyBytes[bitNo / 8] = (byte) ((keyBytes[bitNo / 8]) & ~mask);
				}
			}
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private static ushort CharToValue(char c)
		{
			// find the character in the alphabet
			for (ushort i = 0; i < AlphabetSize; i++)
			{
				// The alphabet comes from the resource table; a character's value is its index
				// there, 0–31.
				if (Resources2.StringTable.GetString(23338)[i] == c)
				{
					return i;
				}
			}

			// invalid characters
			return 65535;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private void Reset()
		{
			keyText = "";
			product = default(LicenseModels.LicenseType);
			versionMajor = 0;
			versionMinor = 0;
			originCode = OriginCode.Unknown;
			sequence = 0;
			serialNumber = 0;
			// Until a key decodes, Date reports the time Reset ran.
			creationDate = DateTime.Now;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private byte ComputeChecksum(byte[] keyBytes, uint length)
		{
			// Adler-32 runs from 0 over the first five characters as UTF-16 code values, then
			// continues over the nine key bytes with the checksum bits zeroed.
			uint result = Adler32(0, keyText.ToCharArray(), 5);
			result = Adler32(result, keyBytes, length);

			// Folds 32 bits to 8 by XORing halves: 0x12345678 gives 0x1234 ^ 0x5678 = 0x444C, then
			// 0x44 ^ 0x4C = 0x08, which fits the eight ChecksumBits.
			ushort tmp = (ushort) (((result & 4294901760) >> 16) ^ (result & 65535));
			return (byte) (((tmp & 65280) >> 8) ^ (tmp & 255));
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private static uint Adler32(uint checksum, System.Array data, uint length)
		{
			if (data == null)
			{
				// If no array was given, return the initial checksum.
				return 1;
			}

			// zero-extend
			uint s1 = checksum & 65535;
			// s1 sums the data and s2 sums those running totals. Both start from the halves of the
			// checksum passed in.
			uint s2 = (checksum >> 16) & 65535;
			int i = 0;

			while (length > 0)
			{
				// Blocks of at most 5552 items keep s1 and s2 within a uint until the modulo ends
				// each block. Sixteen items go per inner pass, and the do-while takes the rest.
				uint n = length > AdlerBlockSize ? AdlerBlockSize : length;
				length -= n;
				while (n >= 16)
				{
					int j = 0;
					while (j < 16)
					{
						// GetValue lets one loop read both char and byte arrays.
						s1 += Convert.ToUInt32(data.GetValue(i), CultureInfo.InvariantCulture);
						s2 += s1;
						j++;
						i++;
					}
					n -= 16;
				}

				if (n != 0)
				{
					do
					{
						s1 += Convert.ToUInt32(data.GetValue(i), CultureInfo.InvariantCulture);
						i++;
						s2 += s1;
						uint tmp = n - 1;
						n = tmp;
					} while (n != 0);
				}

				s1 %= AdlerModulus;
				s2 %= AdlerModulus;
			}

			// Data {1, 2} from 0 gives s1 = 3 and s2 = 1 + 3 = 4, so the result is 0x00040003.
			return ((s2 << 16) | s1);
		}
		#endregion
	}
}
