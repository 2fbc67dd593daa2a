/*
 * Base for compressors: pkqdU5VKdY takes an input slice and a finish flag, fills an output array,
 * and returns how many of its bytes callers write.
 */
namespace DeflateTransforms
{
  #region DeflateTransform class

  internal abstract class DeflateTransform
  {
    #region Constructors/Destructors

    protected DeflateTransform()
    {
    }

    #endregion Constructors/Destructors

    #region Public Methods

    public abstract int pkqdU5VKdY( byte[] input, int offset, int count, bool finish, out byte[] output );

    #endregion Public Methods
  }

  #endregion DeflateTransform class
}
