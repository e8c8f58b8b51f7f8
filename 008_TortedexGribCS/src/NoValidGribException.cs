using System;

namespace Tortedex.GribCS
{
    /// <summary>
    /// Exception that arises when there is an issue with reading the grib data source and it
    /// will be a problem with any grib
    /// </summary>
    [Serializable]
    [System.Runtime.InteropServices.ComVisible(false)]
    public sealed class NoValidGribException : Exception
    {
        /// <summary>
        /// Creats a new NoValidGrib Exception
        /// </summary>
        /// <param name="msg">The exception message</param>
        public NoValidGribException(string msg) : base(msg) { }

    }
}
