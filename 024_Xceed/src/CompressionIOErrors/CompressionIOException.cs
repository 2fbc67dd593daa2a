/*
 * IOException subclass that serves as the base of CompressionException; both constructors pass the
 * message and the inner exception straight to System.IO.IOException.
 */
using System;

namespace CompressionIOErrors
{
  #region CompressionIOException class

  internal class CompressionIOException : System.IO.IOException
  {
    #region Constructors/Destructors

    public CompressionIOException( string message )
      : base( message )
    {
    }

    public CompressionIOException( string message, System.Exception ex )
      : base( message, ex )
    {
    }

    #endregion Constructors/Destructors
  }

  #endregion CompressionIOException class
}
