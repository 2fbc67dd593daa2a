/*
 * Base for decompressors: o00dRedYNp inflates an input slice, can set endOfStream through its ref
 * flag, reports unconsumed input in remaining, and returns the number of valid output bytes.
 */
namespace InflateTransforms
{
  #region InflateTransform class

  internal abstract class InflateTransform
  {
    #region Constructors/Destructors

    protected InflateTransform()
    {
    }

    #endregion Constructors/Destructors

    #region Public Methods

    public abstract int o00dRedYNp( byte[] input, int offset, int count, ref bool endOfStream, out byte[] output, out int remaining );

    #endregion Public Methods
  }

  #endregion InflateTransform class
}
