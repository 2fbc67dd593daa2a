using System;
using System.IO;
using System.Text;
using Messages;

namespace GzipCompression {
	/// <summary>
	/// Stream that reads and writes data in the "GZIP" format.
	/// </summary>
	internal class GzipStream : CompressedStream {
		private const byte FlagText = 1;
		private const byte FlagHeaderCrc = 2;
		private const byte FlagExtra = 4;
		private const byte FlagFileName = 8;
		private const byte FlagComment = 16;

		private GzipHeader header;
		private CompressionLevel compressionLevel;
		private long totalBytes;

		/// <summary>
		/// Initializes a new instance of the GzipStream class.
		/// </summary>
		/// <param name="stream">
		/// The underlying stream.
		/// </param>
		public GzipStream(Stream stream) : base(stream) {
			header = new GzipHeader();
			compressionLevel = CompressionLevel.BestCompression;
			// The base constructor has already run with the stream before this null check.
			if (stream == null) {
				throw new ArgumentNullException("c");
			}
		}

		/// <summary>
		/// Initializes a new instance of the GzipStream class
		/// with the specified level of compression.
		/// </summary>
		/// <param name="stream">
		/// The underlying stream.
		/// </param>
		/// <param name="level">
		/// The level of compression to use
		/// </param>
		public GzipStream(Stream stream, CompressionLevel level) : base(stream) {
			header = new GzipHeader();
			compressionLevel = CompressionLevel.BestCompression;
			if (stream == null) {
				throw new ArgumentNullException("c");
			}

			if (!Enum.IsDefined(typeof(CompressionLevel), level)) {
				throw new ArgumentException("Unsupported CompressionFlags value", "flags");
			}

			compressionLevel = level;
		}

		/// <summary>
		/// Initializes a new instance of the GzipStream class
		/// with the specified header and level of compression.
		/// </summary>
		/// <param name="stream">
		/// The stream to write the compressed data to.
		/// </param>
		/// <param name="header">
		/// The header to write.
		/// </param>
		/// <param name="level">
		/// The level of compression to use
		/// </param>
		public GzipStream(Stream stream, GzipHeader header, CompressionLevel level) : base(stream) {
			this.header = new GzipHeader();
			compressionLevel = CompressionLevel.BestCompression;
			if (stream == null) {
				throw new ArgumentNullException(NativeLoader.DecryptString(6260));
			}

			if (!stream.CanWrite) {
				throw new ArgumentException(NativeLoader.DecryptString(6274), NativeLoader.DecryptString(6402));
			}

			if (header == null) {
				throw new ArgumentNullException(NativeLoader.DecryptString(6416));
			}

			if (!Enum.IsDefined(typeof(CompressionLevel), level)) {
				throw new ArgumentException(NativeLoader.DecryptString(6432), NativeLoader.DecryptString(6548));
			}

			this.header = header;
			compressionLevel = level;
			// This constructor is for writing only, so the header goes out immediately and the
			// stream must be writable.
			StartWriting();
		}

		/// <summary>
		/// Initializes a new instance of the GzipStream class
		/// with the specified level of compression.
		/// </summary>
		/// <param name="stream">
		/// The underlying stream.
		/// </param>
		/// <param name="level">
		/// The level of compression to use
		/// </param>
		/// <param name="leaveOpen">
		/// Requires a readable stream when set.
		/// </param>
		public GzipStream(Stream stream, CompressionLevel level, bool leaveOpen) : base(stream) {
			header = new GzipHeader();
			compressionLevel = CompressionLevel.BestCompression;
			if (stream == null) {
				throw new ArgumentNullException("c");
			}

			if (!Enum.IsDefined(typeof(CompressionLevel), level)) {
				throw new ArgumentException("Unsupported CompressionFlags value", "flags");
			}

			// Leaving the base stream open needs a readable stream; otherwise ArgumentException is
			// thrown.
			if (leaveOpen && !stream.CanRead) {
				throw new ArgumentException("The stream must be readable if BaseStream is to be left open", "c");
			}

			compressionLevel = level;

			if (leaveOpen) {
				LeaveBaseStreamOpen();
			}
		}

		/// <summary>
		/// Provide Access to the Header
		/// </summary>
		public GzipHeader Header {
			get {
				return header;
			}
		}

		/// <summary>
		/// Compresses the given bytes with the highest level of compression.
		/// </summary>
		public static byte[] Compress(byte[] buffer) {
			if (buffer == null) {
				throw new ArgumentNullException(NativeLoader.DecryptString(6882));
			}

			return Compress(buffer, 0, buffer.Length, CompressionLevel.BestCompression);
		}

		/// <summary>
		/// Compresses the given bytes with the specified level of compression.
		/// </summary>
		public static byte[] Compress(byte[] buffer, CompressionLevel level) {
			if (buffer == null) {
				throw new ArgumentNullException(NativeLoader.DecryptString(6898));
			}

			return Compress(buffer, 0, buffer.Length, level);
		}

		/// <summary>
		/// Compresses a range of the given bytes with the specified level of compression.
		/// </summary>
		public static byte[] Compress(byte[] buffer, int offset, int count, CompressionLevel level) {
			if (buffer == null) {
				throw new ArgumentNullException(NativeLoader.DecryptString(6914));
			}

			if (offset < 0) {
				ArgumentHelper.ThrowArgumentOutOfRange(NativeLoader.DecryptString(6930), offset, NativeLoader.DecryptString(6946));
			}

			if (count < 0) {
				ArgumentHelper.ThrowArgumentOutOfRange(NativeLoader.DecryptString(7042), count, NativeLoader.DecryptString(7056));
			}

			if (count > buffer.Length - offset) {
				ArgumentHelper.ThrowArgumentOutOfRange(NativeLoader.DecryptString(7150), count, NativeLoader.DecryptString(7164));
			}

			MemoryStream output = new MemoryStream();
			using (GzipStream gzip = new GzipStream(output, level)) {
				gzip.Write(buffer, offset, count);
				// Finish writes the trailer before the gzip stream is disposed, and only after
				// that is the MemoryStream turned into an array.
				gzip.Finish(true);
			}

			return output.ToArray();
		}

		/// <summary>
		/// Decompresses the given bytes.
		/// </summary>
		public static byte[] Decompress(byte[] buffer) {
			if (buffer == null) {
				throw new ArgumentNullException(NativeLoader.DecryptString(7310));
			}

			return DecompressRange(buffer, 0, buffer.Length);
		}

		/// <summary>
		/// Decompresses a range of the given bytes.
		/// </summary>
		public static byte[] DecompressRange(byte[] buffer, int offset, int count) {
			if (buffer == null) {
				throw new ArgumentNullException(NativeLoader.DecryptString(7326));
			}

			if (offset < 0) {
				ArgumentHelper.ThrowArgumentOutOfRange(NativeLoader.DecryptString(7342), offset, NativeLoader.DecryptString(7358));
			}

			if (count < 0) {
				ArgumentHelper.ThrowArgumentOutOfRange(NativeLoader.DecryptString(7454), count, NativeLoader.DecryptString(7468));
			}

			if (count > buffer.Length - offset) {
				ArgumentHelper.ThrowArgumentOutOfRange(NativeLoader.DecryptString(7562), count, NativeLoader.DecryptString(7576));
			}

			byte[] result = new byte[0];
			using (MemoryStream input = new MemoryStream(buffer, offset, count)) {
				using (MemoryStream output = new MemoryStream()) {
					using (GzipStream gzip = new GzipStream(input)) {
						// Read blocks of 32 KiB until Read returns 0. The footer is checked when
						// the end of the stream is reached, so corrupt data throws here.
						byte[] chunk = new byte[32768];
						int read = 0;
						while ((read = gzip.Read(chunk, 0, chunk.Length)) > 0) {
							output.Write(chunk, 0, read);
						}
					}

					result = output.ToArray();
				}
			}

			return result;
		}

		public override int Read(byte[] buffer, int offset, int count) {
			int read = base.Read(buffer, offset, count);
			// totalBytes counts uncompressed bytes in both directions, and the trailer's size
			// field compares against it.
			totalBytes += read;
			return read;
		}

		public override void Write(byte[] buffer, int offset, int count) {
			base.Write(buffer, offset, count);
			totalBytes += count;
		}

		protected override Stream ReadHeader(Stream stream) {
			bool hasExtra = false;
			bool hasFileName = false;
			bool hasComment = false;
			int crc = 0;
			// NonClosingStream lets the reader be closed in the finally block without closing the
			// caller's stream.
			BinaryReader reader = new BinaryReader(new NonClosingStream(stream));
			try {
				byte[] fixedHeader = reader.ReadBytes(10);
				// An empty source yields a pass-through stream with no decompression, and
				// FooterLength is left unset, so ReadFooter skips the CRC and size checks.
				if (fixedHeader == null || fixedHeader.Length == 0) {
					return new NonClosingStream(stream);
				}

				// Fewer than 10 bytes means the stream ended partway through the fixed header.
				if (fixedHeader.Length != 10) {
					throw new IOException(NativeLoader.DecryptString(7722));
				}

				// The gzip trailer is 8 bytes: the CRC-32 of the uncompressed data, then the
				// uncompressed size mod 2^32, both little-endian.
				FooterLength = 8;

				// 31 and 139 are the gzip magic bytes; byte 2 is the method, and 8 (deflate) is
				// the only one handled.
				if (fixedHeader[0] != 31 || fixedHeader[1] != 139) {
					throw new IOException(NativeLoader.DecryptString(7804));
				}

				if (fixedHeader[2] != 8) {
					throw new NotSupportedException(NativeLoader.DecryptString(7922));
				}

				header.IsText = (fixedHeader[3] & FlagText) != 0;
				header.HasHeaderCrc = (fixedHeader[3] & FlagHeaderCrc) != 0;
				hasExtra = (fixedHeader[3] & FlagExtra) != 0;
				hasFileName = (fixedHeader[3] & FlagFileName) != 0;
				hasComment = (fixedHeader[3] & FlagComment) != 0;

				uint modificationTime = BitConverter.ToUInt32(fixedHeader, 4);
				// Gzip MTIME is seconds since 1970-01-01 UTC; a file time counts 100 ns ticks
				// since 1601, and 116444736000000000 is that gap in ticks. Example: MTIME 1 gives
				// 116444736010000000.
				long fileTime = modificationTime * 10000000L + 116444736000000000L;
				header.LastModified = DateTime.FromFileTime(fileTime).ToLocalTime();

				if (header.HasHeaderCrc) {
					crc = ChecksumStream.Calculate(fixedHeader, 0, fixedHeader.Length, crc);
				}

				header.Extra = null;
				if (hasExtra) {
					// XLEN is a little-endian ushort; BinaryReader reads little-endian, which
					// matches the format.
					ushort extraLength = reader.ReadUInt16();
					if (extraLength > 0) {
						header.Extra = reader.ReadBytes(extraLength);
					}

					if (header.HasHeaderCrc) {
						// BitConverter uses machine byte order, so these two bytes match the
						// on-disk XLEN only on little-endian hardware.
						byte[] lengthBytes = BitConverter.GetBytes(extraLength);
						crc = ChecksumStream.Calculate(lengthBytes, 0, lengthBytes.Length, crc);
						if (extraLength > 0) {
							crc = ChecksumStream.Calculate(header.Extra, 0, extraLength, crc);
						}
					}
				}

				header.FileName = string.Empty;
				if (hasFileName) {
					using (MemoryStream nameStream = new MemoryStream()) {
						byte value = 0;
						// A NUL ends the field; ReadByte throws at end of stream, so a missing
						// terminator fails with an exception rather than looping forever.
						while ((value = reader.ReadByte()) != 0) {
							nameStream.WriteByte(value);
						}

						byte[] nameBytes = nameStream.ToArray();
						// The CRC covers the name together with its zero terminator, so a copy one
						// byte longer is built; the new array is zeroed, so the last byte is
						// already the terminator.
						byte[] terminatedName = new byte[nameBytes.Length + 1];
						nameBytes.CopyTo(terminatedName, 0);
						if (header.HasHeaderCrc) {
							crc = ChecksumStream.Calculate(terminatedName, 0, terminatedName.Length, crc);
						}

						header.FileName = Encoding.Default.GetString(nameBytes, 0, nameBytes.Length);
					}
				}

				header.Comment = string.Empty;
				if (hasComment) {
					using (MemoryStream commentStream = new MemoryStream()) {
						byte value = 0;
						while ((value = reader.ReadByte()) != 0) {
							commentStream.WriteByte(value);
						}

						byte[] commentBytes = commentStream.ToArray();
						// As with the file name, the terminator byte is included in the header
						// CRC.
						byte[] terminatedComment = new byte[commentBytes.Length + 1];
						commentBytes.CopyTo(terminatedComment, 0);
						if (header.HasHeaderCrc) {
							crc = ChecksumStream.Calculate(terminatedComment, 0, terminatedComment.Length, crc);
						}

						header.Comment = Encoding.Default.GetString(commentBytes, 0, commentBytes.Length);
					}
				}

				if (header.HasHeaderCrc) {
					// The gzip header checksum is the low 16 bits of the CRC-32 over every header
					// byte that comes before it.
					ushort expectedCrc = (ushort)(crc & 65535);
					ushort storedCrc = reader.ReadUInt16();
					if (storedCrc != expectedCrc) {
						// When the stored header CRC does not match the low 16 bits of the running
						// CRC, the XOR of its high and low halves is also accepted before the
						// header is rejected.
						ushort foldedCrc = (ushort)(((uint)crc >> 16) ^ ((uint)crc & 65535));
						if (storedCrc != foldedCrc) {
							throw new IOException(NativeLoader.DecryptString(8158));
						}
					}
				}
			} finally {
				reader.Close();
			}

			// Seal runs once the header has been fully parsed or written.
			header.Seal();

			// Both directions add 128 to the level before building the DeflaterStream, and the
			// result is wrapped in a CRC-32 stream so the trailer can be checked or written.
			DeflaterStream deflater = new DeflaterStream(stream, CompressionMethod.Deflated, (CompressionLevel)((int)compressionLevel + 128));
			// The gzip stream still needs the underlying stream after the deflater is done, to
			// read or write the footer.
			deflater.LeaveOpen = true;
			return new ChecksumStream(deflater, StreamMode.Crc32);
		}

		protected override Stream WriteHeader(Stream stream) {
			byte[] fixedHeader = new byte[10];
			bool hasExtra = false;
			bool hasFileName = false;
			bool hasComment = false;
			int crc = 0;
			BinaryWriter writer = new BinaryWriter(new NonClosingStream(stream));
			try {
				fixedHeader[0] = 31;
				fixedHeader[1] = 139;
				fixedHeader[2] = 8;
				fixedHeader[3] = 0;

				if (header.IsText) {
					fixedHeader[3] |= FlagText;
				}

				if (header.HasHeaderCrc) {
					fixedHeader[3] |= FlagHeaderCrc;
				}

				// Extra, FileName and Comment are dereferenced here without null checks, so they
				// must be non-null; an empty value leaves its flag cleared.
				if (header.Extra.Length > 0) {
					hasExtra = true;
					fixedHeader[3] |= FlagExtra;
				}

				if (header.FileName.Length > 0) {
					hasFileName = true;
					fixedHeader[3] |= FlagFileName;
				}

				if (header.Comment.Length > 0) {
					hasComment = true;
					fixedHeader[3] |= FlagComment;
				}

				DateTime modified = header.LastModified.ToUniversalTime();
				long fileTime = modified.ToFileTime();
				// Converts back to Unix seconds. Example: 2000-01-01 UTC becomes 946684800. Dates
				// before 1970 or after 2106 do not fit a uint.
				uint modificationTime = (uint)((fileTime - 116444736000000000L) / 10000000L);
				byte[] timeBytes = BitConverter.GetBytes(modificationTime);
				timeBytes.CopyTo(fixedHeader, 4);
				// Byte 9 is the OS field; 255 means unknown. Byte 8 stays 0.
				fixedHeader[9] = 255;

				writer.Write(fixedHeader);
				if (header.HasHeaderCrc) {
					crc = ChecksumStream.Calculate(fixedHeader, 0, fixedHeader.Length, crc);
				}

				if (hasExtra) {
					// The cast to ushort silently truncates Extra if it is longer than 65535
					// bytes.
					ushort extraLength = (ushort)header.Extra.Length;
					if (header.HasHeaderCrc) {
						byte[] lengthBytes = BitConverter.GetBytes(extraLength);
						crc = ChecksumStream.Calculate(lengthBytes, 0, lengthBytes.Length, crc);
						crc = ChecksumStream.Calculate(header.Extra, 0, extraLength, crc);
					}

					writer.Write(extraLength);
					writer.Write(header.Extra);
				}

				if (hasFileName) {
					byte[] nameBytes = Encoding.Default.GetBytes(header.FileName);
					byte[] terminatedName = new byte[nameBytes.Length + 1];
					nameBytes.CopyTo(terminatedName, 0);
					if (header.HasHeaderCrc) {
						crc = ChecksumStream.Calculate(terminatedName, 0, terminatedName.Length, crc);
					}

					writer.Write(terminatedName);
				}

				if (hasComment) {
					byte[] commentBytes = Encoding.Default.GetBytes(header.Comment);
					byte[] terminatedComment = new byte[commentBytes.Length + 1];
					commentBytes.CopyTo(terminatedComment, 0);
					if (header.HasHeaderCrc) {
						crc = ChecksumStream.Calculate(terminatedComment, 0, terminatedComment.Length, crc);
					}

					writer.Write(terminatedComment);
				}

				if (header.HasHeaderCrc) {
					ushort headerCrc = (ushort)(crc & 65535);
					writer.Write(headerCrc);
				}
			} finally {
				writer.Close();
			}

			header.Seal();

			DeflaterStream deflater = new DeflaterStream(stream, CompressionMethod.Deflated, (CompressionLevel)((int)compressionLevel + 128));
			deflater.LeaveOpen = true;
			return new ChecksumStream(deflater, StreamMode.Crc32);
		}

		protected override void ReadFooter(Stream stream) {
			if (FooterLength > 0) {
				byte[] footer = new byte[8];
				CopyFooter(footer, 0);

				uint storedCrc = BitConverter.ToUInt32(footer, 0);
				ChecksumStream checksumStream = InnerStream as ChecksumStream;
				// The stored uint is cast to int so it can be compared with the int Checksum of
				// the CRC-32 stream.
				if ((int)storedCrc != checksumStream.Checksum) {
					throw new IOException(NativeLoader.DecryptString(8274));
				}

				uint storedSize = BitConverter.ToUInt32(footer, 4);
				// ISIZE stores the length mod 2^32. Example: 4294967297 bytes is stored as 1.
				if ((uint)(totalBytes & 4294967295L) != storedSize) {
					throw new IOException(NativeLoader.DecryptString(8392));
				}
			}
		}

		protected override void WriteFooter(Stream stream) {
			ChecksumStream checksumStream = InnerStream as ChecksumStream;
			stream.Write(BitConverter.GetBytes((uint)checksumStream.Checksum), 0, 4);
			// The trailer is written in this order: CRC first, then size.
			stream.Write(BitConverter.GetBytes((uint)(totalBytes & 4294967295L)), 0, 4);
		}
	}
}
