/*
 * Wraps a base stream so that Write compresses and Read decompresses, using transforms that are
 * either supplied to a constructor or created on first use from the chosen method and level. Read
 * refills a 32 KB compressed buffer from the base stream and feeds it to the inflate transform in
 * slices of at most 1024 bytes, handing out the decompressed output across calls. Compressed bytes
 * left after the end of the data are kept, so DetachTrailingStream can return them joined with the
 * base stream. Write passes each call to the deflate transform and writes its output through.
 * Flush pushes an empty write, and Dispose does the same with the finish flag set. When the method
 * or level is zero and neither carries the 128 flag, reads and writes go straight to the base
 * stream.
 */
using System;
using System.IO;

using CompressionFailures;
using DeflateTransforms;
using InflateTransforms;
using eNvxfr8HpkaiUTH9UG;
using j3onf5Gjtvex49rOSh;
using ka5LjCDIMUNDb4XGfZ;
using rfHwQoFvyEtZ2ObVglD;

namespace CompressionStreams
{
  #region DeflaterStream class

  internal class DeflaterStream : Stream
  {
    #region Private Members

    /// <summary>
    /// Size of the compressed read buffer, which is refilled from the base stream only after all of
    /// it has been fed to the inflater.
    /// </summary>
    private const int BufferSize = 32 * 1024;

    private Stream baseStream;
    private DeflateTransform deflater;
    private InflateTransform inflater;

    /// <summary>
    /// True only for the method/level constructor, which lets Read and Write build whichever
    /// transform they need.
    /// </summary>
    private bool createsTransforms;
    private CompressionMethod method;
    private CompressionLevel level;

    /// <summary>
    /// Output of the last inflate call that has not yet been handed out; offset and count track the
    /// unread part.
    /// </summary>
    private byte[] decompressedBuffer;
    private int decompressedCount;
    private int decompressedOffset;
    /// <summary>
    /// Holds the last refill from the base stream; compressedOffset and compressedCount mark the
    /// part not yet passed to the inflater.
    /// </summary>
    private byte[] compressedBuffer;
    private int compressedCount;
    private int compressedOffset;
    /// <summary>
    /// Set when the base stream returns 0 bytes, by the inflater through its ref argument, or by
    /// Dispose; Write also passes it as the finish flag.
    /// </summary>
    private bool endOfStream;

    private bool leaveOpen;
    private bool passThrough;

    /// <summary>
    /// Starts empty, is replaced when the inflater reports leftover input or the end, and becomes
    /// null once DetachTrailingStream has used it.
    /// </summary>
    private byte[] trailingBytes;

    private bool disposed;
    /// <summary>
    /// Latches true at the first non-empty Write; Flush and Dispose only finish the deflater once
    /// it is set.
    /// </summary>
    private bool hasWritten;
    /// <summary>
    /// Passed to the transform constructors.
    /// </summary>
    private bool noHeader;

    #endregion Private Members

    #region Constructors/Destructors

    public DeflaterStream( Stream stream )
      : this( stream, CompressionMethod.Deflated, CompressionLevel.Highest )
    {
    }

    /// <summary>
    /// Method and level values above 127 carry a flag: 128 is subtracted, so a value of 130 becomes
    /// 2. A flagged method sets noHeader. A flagged level only blocks pass-through.
    /// </summary>
    public DeflaterStream( Stream stream, CompressionMethod method, CompressionLevel level )
      : this( stream, null, null )
    {
      if( ( int )method > 127 )
      {
        noHeader = true;
        method = ( CompressionMethod )( ( int )method - 128 );
      }

      bool specifyNoHeader = noHeader;

      if( ( int )level > 127 )
      {
        specifyNoHeader = true;
        level = ( CompressionLevel )( ( int )level - 128 );
      }

      // The check uses the method after the flag has been removed.
      if( !Enum.IsDefined( typeof( CompressionMethod ), method ) )
        ArgumentHelper.DVwpMR9cHI( "method", method, "Invalid value for " + method );
      this.method = method;
      this.level = level;
      createsTransforms = true;
       
      if( !specifyNoHeader )
      {
        // Pass-through applies only when neither value was flagged; it is then chosen when either
        // value is zero.
        if( ( this.method == 0 ) || ( level == 0 ) )
          passThrough = true;
      }
    }

    public DeflaterStream( Stream stream, DeflateTransform deflater )
      : this( stream, deflater, null )
    {
    }

    public DeflaterStream( Stream stream, InflateTransform inflater )
      : this( stream, null, inflater )
    {
    }

    /// <summary>
    /// Supplied transforms are used as given. Because createsTransforms stays false, CanRead needs
    /// an inflater and CanWrite needs a deflater, so Read and Write reject the operation before
    /// they reach their creation switch.
    /// </summary>
    public DeflaterStream( Stream stream, DeflateTransform deflater, InflateTransform inflater )
    {
      compressedBuffer = new byte[ BufferSize ];
      trailingBytes = new byte[ 0 ];
      
      if( stream == null )
      {
        throw new ArgumentNullException( "stream", "@MSITStrings.Arg_StreamNull" );
      }

      try
      {
        baseStream = stream;
        this.deflater = deflater; 
        this.inflater = inflater;
      }
      catch( Exception exception )
      {
        if( ExceptionPolicy.IHFFts8i07( exception ) )
          throw;
        
        throw new CompressionException( "@MSITStrings.SR_InvalidOperation", exception );
      }
    }

    /// <summary>
    /// Dispose(false) may still write a pending compressed tail, swallows errors other than
    /// NotSupportedException, and neither closes the base stream nor disposes the transforms.
    /// </summary>
    ~DeflaterStream()
    {
      Dispose( false );
    }
    #endregion Constructors/Destructors

    #region Public Properties

    /// <summary>
    /// Checks run in order: disposed, pass-through (defers to the base stream), base stream
    /// readable, self-created transforms, and finally whether an inflater was supplied.
    /// </summary>
    public override bool CanRead
    {
      get
      {
        ThrowIfDisposed();
        if( passThrough )
          return baseStream.CanRead;
        
        if( !baseStream.CanRead )
          return false;
        
        if( createsTransforms )
          return true;
        
        return ( inflater != null );
      }
    }

    public override bool CanSeek
    {
      get
      {
        ThrowIfDisposed();
        return false;
      }
    }

    /// <summary>
    /// Mirrors CanRead, with the deflater in place of the inflater.
    /// </summary>
    public override bool CanWrite
    {
      get
      {
        ThrowIfDisposed();
        if( passThrough )
          return baseStream.CanWrite; 
        
        if( !baseStream.CanWrite )
          return false;
        
        if( createsTransforms )
          return true;
        
        return ( deflater != null );
      }
    }

    /// <summary>
    /// Has no disposed check and returns null after Dispose, which clears baseStream.
    /// </summary>
    public Stream GetBaseStream()
    {
      return baseStream;
    }

    public override long Length
    {
      get
      {
        throw new NotSupportedException( "@MSITStrings.SR_NotSupported" );
      }
    }

    public override long Position
    {
      get
      {
        throw new NotSupportedException( "@MSITStrings.SR_NotSupported" );
      }
      set
      {
        throw new NotSupportedException( "@MSITStrings.SR_NotSupported" );
      }
    }

    /// <summary>
    /// Dispose(true) closes the base stream only when this is false; DetachTrailingStream requires
    /// it to be true.
    /// </summary>
    public bool GetLeaveOpen()
    {
      ThrowIfDisposed();
      return leaveOpen;
    }

    public void SetLeaveOpen( bool value )
    {
      ThrowIfDisposed();
      leaveOpen = value;
    }

    #endregion Public Properties

    #region Public Methods

    public override void Flush()
    {
      ThrowIfDisposed();

      // The empty Write passes endOfStream as the finish flag to the deflater. That flag is false
      // here unless Dispose set it, so any output the deflater returns is written before the base
      // stream is flushed.
      if( !passThrough && hasWritten && CanWrite )
      {
        Write( new byte[ 0 ], 0, 0 );
      }

      baseStream.Flush();
    }

    public override long Seek( long offset, SeekOrigin origin )
    {
      throw new NotSupportedException( "@MSITStrings.SR_NotSupported" );
    }

    public override void SetLength( long value )
    {
      throw new NotSupportedException( "@MSITStrings.SR_NotSupported" );
    }

    public override int Read( byte[] buffer, int offset, int count )
    {
      ThrowIfDisposed();
      if( passThrough )
        return baseStream.Read( buffer, offset, count );
      
      if( !CanRead )
        throw new NotSupportedException( "@MSITStrings.SR_NotSupported_UnseekableStream" );

      if( buffer == null )
        throw new ArgumentNullException( "buffer", "@MSITStrings.SR_StreamNull" );
      
      if( offset < 0 )
        ArgumentHelper.DVwpMR9cHI( "offset", offset, "@MSITStrings.ArgumentOutOfRange_NeedNonNegNum" );
      
      if( count < 0 )
        ArgumentHelper.DVwpMR9cHI( "count", count, "@MSITStrings.ArgumentOutOfRange_NeedNonNegNum" );
      
      if( count > ( buffer.Length - offset ) )
        ArgumentHelper.DVwpMR9cHI( "count", count, "@MSITStrings.SR_InvalidArgumentOffsetCount" );

      try
      {
        // The inflater is created lazily with noHeader. An unmatched method throws
        // CompressionException, which the IOException catch below rethrows as it is.
        if( inflater == null )
        {
          switch( method )
          {
              case CompressionMethod.Deflated:
                inflater = new d1Lth2Js8SJIVxNxRq.Inflater( noHeader );
                break;
              case CompressionMethod.Deflated64:
                inflater = new yIPpRi9Afu56sjp0h2.RawInflater( noHeader );
                break;
              default:
                throw new CompressionException( "@MSITStrings.SR_UnknownState" );
          }
        }

        int nBytes = 0;               
        // Each pass first hands out output left from an earlier pass or call, then stops when the
        // caller's count is met or the data has ended; otherwise it inflates one more slice. For
        // example, with count 10 and 4 bytes pending, 4 are copied and 6 are still wanted.
        while( true )
        {
          int remainingBytes;

          if( decompressedCount > 0 )
          {
            // Copies min(count, decompressedCount) bytes.
            remainingBytes = ( count > decompressedCount ) ? decompressedCount : count;
            if( remainingBytes > 0 )
            {
              Buffer.BlockCopy( decompressedBuffer, decompressedOffset, buffer, offset, remainingBytes );
              decompressedOffset += remainingBytes;
              decompressedCount -= remainingBytes;
              offset += remainingBytes;
              count -= remainingBytes;
              nBytes += remainingBytes;

              // Dropping the drained buffer lets the next inflate call supply a fresh one.
              if( decompressedCount == 0 )
              {
                decompressedBuffer = null;
                decompressedOffset = 0;
              }
            }
          }

          // The copy runs before this check, so output from the slice that reached the end is
          // still delivered on the next pass.
          if( ( count == 0 ) || endOfStream )
            break;
          
          // A refill happens only when the previous one is fully consumed; a zero-byte read marks
          // the end.
          if( compressedCount == 0 )
          {
            compressedOffset = 0;
            compressedCount = baseStream.Read( compressedBuffer, 0, compressedBuffer.Length );
            endOfStream = ( compressedCount == 0 );
          }

          // A full 32768-byte refill is inflated in 32 slices.
          int compressedByteAmount = ( compressedCount > 1024 ) 
            ? 1024 : compressedCount;

          remainingBytes = 0;
          decompressedCount = inflater.o00dRedYNp( compressedBuffer, compressedOffset, compressedByteAmount, 
            ref endOfStream, out decompressedBuffer, out remainingBytes );

          if( ( remainingBytes > 0 ) || endOfStream )
          {
            // The unused bytes are the tail of this slice, followed by the rest of the refill. For
            // offset 2048, amount 1024 and remaining 100, the copy starts at 2972. They are kept
            // for DetachTrailingStream, also when the data ends exactly at the end of the slice.
            trailingBytes = new byte[ remainingBytes + compressedCount - compressedByteAmount ];
            Buffer.BlockCopy( compressedBuffer
                            , compressedOffset + compressedByteAmount - remainingBytes
                            , trailingBytes
                            , 0
                            , trailingBytes.Length );
          }
          // Advances past the whole slice, whether or not the inflater used all of it; unused
          // bytes were already copied into trailingBytes.
          compressedOffset += compressedByteAmount; 
          compressedCount -= compressedByteAmount;
        }
        // Fewer bytes than requested are returned only once the end is reached, and 0 is returned
        // once everything has been delivered.
        return nBytes;
      }
      catch( IOException )
      {
        // CompressionException is an IOException, so it also passes through here unwrapped.
        throw;
      }
      catch( Exception exception )
      {
        // Exceptions for which ExceptionPolicy.IHFFts8i07 returns true are rethrown as they are;
        // all others are wrapped.
        if( ExceptionPolicy.IHFFts8i07( exception ) )
          throw;
      
        throw new CompressionException( "@MSITStrings.SR_InvalidOperation", exception );
      }
    }

    public override void Write( byte[] buffer, int offset, int count )
    {
      ThrowIfDisposed();
      // Pass-through skips validation and never sets hasWritten, so Flush and Dispose leave such a
      // stream's base untouched apart from Flush.
      if( passThrough )
      {
        baseStream.Write( buffer, offset, count );
        return;
      }
      
      if( !CanWrite )
        throw new NotSupportedException( "@MSITStrings.SR_NotSupported_UnwritableStream" );
      
      if( buffer == null )
        throw new ArgumentNullException( "buffer", "@MSITStrings.SR_StreamNull" );
      
      if( offset < 0 )
        ArgumentHelper.DVwpMR9cHI( "offset", offset, "@MSITStrings.ArgumentOutOfRange_NeedNonNegNum" );
      
      if( count < 0 )
        ArgumentHelper.DVwpMR9cHI( "count", count, "@MSITStrings.ArgumentOutOfRange_NeedNonNegNum" );
      
      if( count > ( buffer.Length - offset ) )
        ArgumentHelper.DVwpMR9cHI( "count", count, "@MSITStrings.SR_InvalidArgumentOffsetCount" );

      try
      {
        // Empty writes before the first real data do nothing and do not create a deflater.
        if( !hasWritten )
          hasWritten = ( count > 0 );
        
        if( hasWritten )
        {
          if( deflater == null )
          {
            switch( method )
            {
                case CompressionMethod.Deflated:
                  deflater = new YMVRZ2ZngY2JAb9Tss.Deflater( ( int )level, noHeader );
                  break;
                case CompressionMethod.Deflated64:
                  deflater = new yHdBXq5X4gaOCB3ced.RawDeflater( ( int )level, noHeader );
                  break;
                default:
                  throw new CompressionException( "@MSITStrings.SR_UnknownState" );
            }
          }
          byte[] compressedBytes = null;
          // endOfStream serves as the finish flag. It is true only after Dispose sets it or a Read
          // has reached the end of the data.
          int nBytes = deflater.pkqdU5VKdY( buffer, offset, count, endOfStream, out compressedBytes );
          
          if( nBytes > 0 )
            baseStream.Write( compressedBytes, 0, nBytes );
        }
      }
      catch( IOException )
      {
        throw;
      }
      catch( NotSupportedException exception )
      {
        // Only NotSupportedExceptions raised inside the try get this message; the CanWrite check
        // above throws its own.
        throw new NotSupportedException( "@MSITStrings.NotSupported_NotWritableCompressionStream", exception );
      }
      catch( Exception exception )
      {
        if( ExceptionPolicy.IHFFts8i07( exception ) )
          throw;
        
        throw new CompressionException( "@MSITStrings.SR_InvalidOperation", exception );
      }
    }

    /// <summary>
    /// Needs leaveOpen set, the end of the data reached by Read, and trailing bytes not yet taken.
    /// Clearing trailingBytes makes a second call throw NotSupportedException.
    /// </summary>
    public Stream DetachTrailingStream()
    {
      ThrowIfDisposed();
      if( !GetLeaveOpen() )
        throw new InvalidOperationException( "@MSITStrings.SR_NotSupported_BaseStreamAccess" );

      if( !endOfStream )
        throw new InvalidOperationException( "@MSITStrings.SR_InvalidOperation_CannotAccessBaseStream" );

      if( trailingBytes == null )
        throw new NotSupportedException( "@MSITStrings.SR_NotSupported_BaseStreamAccess" );

      Stream s = new PbruFvKSysYvst7xOE.TrailerStream( trailingBytes, baseStream );
      trailingBytes = null;

      return s;
    }

    #endregion Public Methods

    #region Private Methods

    /// <summary>
    /// Allocates only the buffers; baseStream stays null.
    /// </summary>
    private DeflaterStream()
    {
      compressedBuffer = new byte[ BufferSize ];
      trailingBytes = new byte[ 0 ];
    }

    protected override void Dispose( bool disposing )
    {
      if( !disposed )
      {
        try
        {
          // Setting endOfStream first makes the empty Write inside Flush pass finish = true to the
          // deflater. disposed is set only at the end, so Flush and Write still pass
          // ThrowIfDisposed.
          if( hasWritten )
          {
            endOfStream = true;
            Flush();
          }
        }
        catch( NotSupportedException )
        {
        }
        catch( Exception exception )
        {
          // Errors are rethrown or wrapped only on an explicit Dispose; a finalizer call swallows
          // them.
          if( disposing )
          {
            if( ExceptionPolicy.IHFFts8i07( exception ) )
              throw;
          
            throw new CompressionException( "@MSITStrings.SR_InvalidOperation", exception );
          }
        }

        if( disposing )
        {
          // Transforms that implement IDisposable are released here, including supplied ones.
          if( !leaveOpen )
            baseStream.Close();
          
          if( deflater is IDisposable )
            ( ( IDisposable )deflater ).Dispose();
          
          if( inflater is IDisposable )
            ( ( IDisposable )inflater ).Dispose();

          deflater = null;
          inflater = null;
        }

        // Runs on both paths, so a second Dispose does nothing.
        baseStream = null;
        disposed = true;
      }
    }
    
    private void ThrowIfDisposed()
    {
      if( disposed )
        throw new ObjectDisposedException( "", "@MSITStrings.SR_StreamHasBeenDisposed" );
    }

    #endregion Private Methods
  }

  #endregion DeflaterStream class
}
