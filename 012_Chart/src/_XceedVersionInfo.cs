/// <summary>
/// Exposes the base and full version strings as compile-time constants.
/// </summary>
internal class _XceedVersionInfo
{
  public const string BaseVersion = "4.2";
  public const string Version = "4.2.10558.15020";

  public _XceedVersionInfo()
  {
  }
}
