using System;

using System.Runtime.InteropServices;



namespace Tortedex.GribCS
{
    /// <summary>
    /// Class to decode a JPEG 2000 bitstream to an int array
    /// using a third-party C-language decoder
    /// </summary>
    [System.Runtime.InteropServices.ComVisible(false)]
    class Jpeg2000Decoder
    {
        /// <summary>
        /// The C-language decoder (jpcdecoder.dll, a Windows DLL that is not here) is handed on to
        /// the managed OpenJPEG port of the PdfPig.Filters.Jpx.OpenJpeg package, behind the same
        /// entry point.
        /// </summary>
        public class JpcDecoder
        {
            /// <summary>
            /// Decodes the bit(byte) array into the an int array
            /// </summary>
            /// <param name="injpc">The jpeg bitstream</param>
            /// <param name="bufsize">The size of the bitstream</param>
            /// <param name="outfld">Returning int array of the decoded values: the decoder puts
            /// them in a buffer of its own, which replaces the one passed in</param>
            /// <returns>An error of 0 means no errors</returns>
            public static int dec_jpeg2000(byte[] injpc, int bufsize, ref IntPtr outfld)
            {
                OpenJpeg.CompressionInfo codec = new OpenJpeg.CompressionInfo(true, OpenJpeg.CodecFormat.Jpeg2K);
                OpenJpeg.JPXImage image;
                if (!codec.SetupDecoder(codec.OpenCIO(new System.IO.MemoryStream(injpc, 0, bufsize), true), new OpenJpeg.DecompressionParameters())
                    || !codec.ReadHeader(out image) || !codec.Decode(image))
                    return -3;
                codec.EndDecompress();
                int[] samples = image.Components[0].Data;
                IntPtr buffer = Marshal.AllocCoTaskMem(checked(Marshal.SizeOf(typeof(int)) * samples.Length));
                Marshal.Copy(samples, 0, buffer, samples.Length);
                Marshal.FreeCoTaskMem(outfld);
                outfld = buffer;
                return 0;
            }
        }


 
        /// <summary>
        /// The decoded int values as an array
        /// </summary>
        /// <remarks>Null is returned in the event that something
        /// went wrong with the decoding.</remarks>
        private int[] _decodedData;




        /// <summary>
        /// Calls the DLL to decode the data back in to int array
        /// </summary>
        /// <param name="streamBuf">The jpeg bitstream</param>
        /// <param name="dataCount">The expected datacount in the buffer</param>
        /// <returns>An int array with the decoded data</returns>
        /// <remarks>Null is returned in the event that the decoder
        /// reports an error.</remarks>
        public int[] Decode(byte[] streamBuf, int dataCount)
        {

            
            // Arguments are checked before any native memory is allocated, so a bad argument never
            // leaves memory to free.
            if (streamBuf == null)
                throw new ArgumentNullException("streamBuf");
            if (dataCount < 0)
                throw new ArgumentOutOfRangeException("dataCount");

            _decodedData = new int[dataCount];

            // The checked multiplication throws on overflow rather than allocating a
            // wrapped-around, too-small buffer; with 4-byte ints, 1,000,000 values need 4,000,000
            // bytes.
            int bufferSize = checked(Marshal.SizeOf(typeof(int)) * dataCount);

            // The buffer is sized for exactly dataCount ints, and the decoder may write into it
            // through pms.
            IntPtr pms = Marshal.AllocCoTaskMem(bufferSize);
            int decodedError;
            try
            {
                // The pointer is passed by ref, so the native side can replace it; that returned
                // pointer is the one copied and freed.
                decodedError = Jpeg2000Decoder.JpcDecoder.dec_jpeg2000(streamBuf, streamBuf.Length, ref pms);

                // The copy runs before the error code is checked, so the array can be filled even
                // when decoding fails; that result is discarded below.
                Marshal.Copy(pms, _decodedData, 0, dataCount);
            }
            finally
            {
                // Freeing in finally releases the buffer even if the native call or the copy
                // throws.
                Marshal.FreeCoTaskMem(pms);
            }

            // Any nonzero decoder code makes the method return null, so callers must check for
            // null instead of an exception.
            if (decodedError != 0)
            {
                _decodedData = null;
            }


            return _decodedData;

        }

       
    }
}
