using System;

namespace Tortedex.GribCS
{
    /// <summary>
    /// Exception that arises when an unsupported state is encountered.
    /// Typically, this means an unsupported grib 1 or grib 2 version
    /// </summary>
    [Serializable]
    [System.Runtime.InteropServices.ComVisible(false)]
    public sealed class NotSupportedException : Exception
    {
        /// <summary>
        /// Creates a new NotSupportedException
        /// </summary>
        /// <param name="msg">Exception message</param>
        public NotSupportedException(string msg) : base(msg) { }

    }
}
