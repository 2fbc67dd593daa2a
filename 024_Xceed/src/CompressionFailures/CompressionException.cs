/*
 * Exception type for the compression stream code. It derives from CompressionIOException, so it is
 * also an IOException, and the catch( IOException ) blocks in DeflaterStream rethrow it unchanged
 * instead of wrapping it a second time.
 */
using System;
using CompressionIOErrors;

namespace CompressionFailures
{
  #region CompressionException class

  internal class CompressionException : CompressionIOException
  {
    #region Private Members
    private const string InternalFailureMessage = "An unexpected internal failure occurred in the compression engine.";
    #endregion Private Members

    #region Constructors/Destructors
    public CompressionException( string message )
      : base( message )
    {
    }

    public CompressionException( string message, Exception ex )
      : base( message, ex )
    {
    }
    #endregion Constructors/Destructors
  }

  #endregion CompressionException class
}
