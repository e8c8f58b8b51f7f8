using System;

namespace Tortedex.GribCS
{
    /// <summary>
    /// Exception that is thrown whenever there is a problem with the requested Grib data
    /// </summary>
    public class GribDataException : Exception
    {
        /// <summary>
        /// Creates a new instance of the GribDataException, based on system Exception
        /// </summary>
        /// <remarks>
        /// Just knows how to pass on the exception message up the chain
        /// </remarks>
        /// <param name="message">The exception text that you wish to convey to the user</param>
        public GribDataException(string message) : base(message) { }
    }

}
