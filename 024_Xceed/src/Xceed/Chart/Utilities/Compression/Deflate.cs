/*
 * Static helpers for one-shot work between streams. Compress reads the source in 8192-byte chunks
 * into a level-9 Deflater and writes its output, making a final call with no input and the finish
 * flag set. Decompress feeds chunks to an Inflater until it reports the end, then tries to seek
 * the source back over compressed bytes it did not use, so the source is left just after the
 * compressed data. GetGZipCompressStreamFromStream wraps a stream in GzipCompression.GzipStream.
 * The private constructor prevents instances.
 */
using System;
using System.IO;

namespace Xceed.Chart.Utilities.Compression
{
  public class Deflate
  {
    private Deflate()
    {
    }

    public static void Compress( Stream source, Stream dest )
    {
      try
      {
        YMVRZ2ZngY2JAb9Tss.Deflater algo = new YMVRZ2ZngY2JAb9Tss.Deflater( 9 );

        // 128 * 64 = 8192 bytes per read.
        byte[] buffer = new byte[ 128 * 64 ];
        int nRead = 0;

        // every iteration, read one chunk and compress it.
        do
        {
          nRead = source.Read( buffer, 0, buffer.Length );
          byte[] compressed;


          // finish is true only on the zero-byte read. A 10000-byte source gives reads of 8192,
          // 1808 and 0, so the third call finishes and the loop condition then ends the loop.
          int compBytes = algo.pkqdU5VKdY( buffer, 0, nRead, 
            ( nRead == 0 ), out compressed );
          if( compBytes > 0 )
            dest.Write( compressed, 0, compBytes );

        } while( nRead > 0 );
      }
      catch( Exception )
      {
        throw;
      }
    }

    public static void Decompress( Stream source, Stream dest )
    {
      try
      {
        byte[] buffer = new byte[ 128 * 64 ];
        int nRead = 0;

        d1Lth2Js8SJIVxNxRq.Inflater algo = new d1Lth2Js8SJIVxNxRq.Inflater();
        
        do
        {
          nRead = source.Read( buffer, 0, buffer.Length );
          byte[] decompressed;
          // Starts true only for an empty read; the inflater can set it when the compressed data
          // ends partway through the buffer.
          bool endOfStreamReached = ( nRead == 0 );
          
          int remainingCompressedBytes;
          int decompBytes = algo.o00dRedYNp( buffer, 0, nRead,
            ref endOfStreamReached, out decompressed, out remainingCompressedBytes );
          if( decompBytes > 0 )
            dest.Write( decompressed, 0, decompBytes );

          if( endOfStreamReached )
          {
            if( remainingCompressedBytes > 0 )
            {
              try
              {
                // With 300 unused bytes, the position moves back 300 to the first byte after the
                // compressed data.
                source.Seek( -remainingCompressedBytes, SeekOrigin.Current );
              }
              catch
              {
                // We can't seek back here 
                // because the readable stream is CANNOT SEEK.
              }
            }
            // The end of the compressed data stops the loop even if the source holds more bytes.
            break;
          }
        }
        while( nRead > 0 );       
      }
      catch( Exception )
      {
        throw;
      }
    }

    public static Stream GetGZipCompressStreamFromStream( Stream stream )
    {
      try
      {
        return new GzipCompression.GzipStream( stream );
      }
      catch( Exception )
      {
        throw;
      }
    }
  }
}
