/*
 * Holds the product's short and full version strings as compile-time constants.
 */
using System;
namespace Xceed.Chart.Build
{
    internal class BuildInfo
    {
        public const string Version = "4.2";
        public const string FullVersion = "4.2.10558.15020";
    }
}
