/*
 * Holds two compile-time version strings: a short form and a full four-part form.
 */
using System.Runtime.CompilerServices;



namespace App.Versioning
{
    internal class VersionInfo
    {
        public const string ShortVersion = "4.2";

        /// <summary>
        /// As a const, this value is embedded into any code that references it at compile time.
        /// </summary>
        public const string FullVersion = "4.2.10558.15020";
    }
}
