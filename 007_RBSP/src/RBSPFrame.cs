using System;
using System.Collections.Generic;
using System.Net.Sockets;
using System.Reflection.Emit;
using System.Text;
using System.Text.RegularExpressions;

namespace RBSP
{
    /// <summary>
    /// Represents a RBSP frame
    /// </summary>
    internal class RBSPFrame
    {
        #region Member Variables

        private string rawFrameData;
        private bool ownData;

        #endregion Member Variables

        #region Constructors

        /// <summary>
        /// Creates a frame without data
        /// </summary>
        public RBSPFrame()
        {
            rawFrameData = null;
            ownData = false;
        }

        /// <summary>
        /// Creates a fully loaded frame
        /// </summary>
        /// <param name="type">The frame type</param>
        /// <param name="parameters">The additional parameters as strings</param>
        public RBSPFrame(TRBSPFrameType type, string[] parameters)
        {
            // The enum name is uppercased, such as "#PING,"; only this prefix is uppercased, not
            // the parameters.
            rawFrameData = "#" + type.ToString() + ",";
            rawFrameData = rawFrameData.ToUpper();
            if (parameters != null)
            {
                foreach (string s in parameters)
                {
                    // Every parameter, including the last, is followed by a comma, which
                    // CreateChecksum requires before it appends.
                    rawFrameData += s + ",";
                }
            }
            ownData = true;
            // The finished text is "#TYPE,p1,p2,XX" with XX two uppercase hex digits.
            CreateChecksum();
        }

        /// <summary>
        /// Creates a fully loaded frame
        /// </summary>
        /// <param name="num">The frame type number</param>
        /// <param name="parameters">The additional parameters as strings</param>
        public RBSPFrame(int num, string[] parameters)
        {
            // Numeric type, as used for list items such as "#3,".
            rawFrameData = "#" + num.ToString() + ",";
            rawFrameData = rawFrameData.ToUpper();
            if (parameters != null)
            {
                foreach (string s in parameters)
                {
                    rawFrameData += s + ",";
                }
            }
            ownData = true;
            CreateChecksum();
        }

        #endregion Constructors

        #region Public Methods

        /// <summary>
        /// Creates the checksum
        /// </summary>
        /// <returns>True if successful</returns>
        private bool CreateChecksum()
        {
            bool ret = false;
            // The frame must begin with '#' and end with ','; otherwise nothing is appended and
            // false is returned. An empty string throws on the index.
            if (rawFrameData != null && rawFrameData[0] == '#' && rawFrameData[rawFrameData.Length - 1] == ',')
            {
                byte cs = 0;
                byte[] dataBytes = Encoding.ASCII.GetBytes(rawFrameData.ToCharArray());
                for (int i = 0; i < rawFrameData.Length; i++)
                {
                    // XOR of every byte including '#' and the trailing comma; for "#A," the bytes
                    // 0x23, 0x41, 0x2C give 0x4E, so "#A,4E".
                    cs ^= dataBytes[i];
                }
                // Lowercase two-digit hex, uppercased next so it matches what VerifyChecksum
                // compares against.
                string checksum = String.Format("{0:x02}", cs);
                checksum = checksum.ToUpper();
                rawFrameData = rawFrameData.Insert(rawFrameData.Length, checksum);
                ret = true;
            }
            return ret;
        }

        /// <summary>
        /// Verifies the checksum for the Frame
        /// </summary>
        /// <returns>True if the checksum verifies OK</returns>
        public bool VerifyChecksum()
        {
            bool ret = false;
            // Expects two checksum characters after the last comma; frames shorter than three
            // characters throw here.
            if (rawFrameData != null && rawFrameData[0] == '#' && rawFrameData[rawFrameData.Length - 3] == ',')
            {
                byte cs = 0;
                byte[] dataBytes = Encoding.ASCII.GetBytes(rawFrameData.ToCharArray());
                for (int i = 0; i < rawFrameData.Length - 2; i++)
                {
                    cs ^= dataBytes[i];
                }
                string checksum = String.Format("{0:x02}", cs);
                checksum = checksum.ToUpper();
                // The compare is case-sensitive, so a lowercase checksum from the sender fails.
                if (String.Compare(rawFrameData, rawFrameData.Length - 2, checksum, 0, 2) == 0)
                {
                    ret = true;
                }
            }
            return ret;
        }

        /// <summary>
        /// Collects the raw data.
        /// </summary>
        /// <returns>String containing The raw frame data</returns>
        public string GetRawData()
        {
            if (ownData)
            {
                return rawFrameData;
            }
            // A frame with no data yields an empty string, so the encoder sends only a line feed
            // for it.
            return String.Empty;
        }

        public byte[] GetRawDataBytes(bool AddLineFeed)
        {
            byte[] ret = null;
            if (ownData)
            {
                if (AddLineFeed)
                {
                    ret = Encoding.ASCII.GetBytes(rawFrameData + "\n");
                }
                else
                {
                    ret = Encoding.ASCII.GetBytes(rawFrameData);
                }
            }
            else
            {
                if (AddLineFeed)
                {
                    ret = new byte[] { 0x0a };
                }
                else
                {
                    ret = new byte[0];
                }
            }
            return ret;
        }

        /// <summary>
        /// Sets the raw data.
        /// </summary>
        /// <param name="str">The string containing the frame.</param>
        public void SetRawData(string str)
        {
            // Stores the text as received with no checksum check; call VerifyChecksum separately.
            rawFrameData = str;
            ownData = true;
        }

        /// <summary>
        /// Gets the type of the frame.
        /// </summary>
        /// <returns>The frame type</returns>
        public TRBSPFrameType GetFrameType()
        {
            if (rawFrameData == null || !ownData)
            {
                return TRBSPFrameType.Invalid;
            }
            try
            {
                // The list-item test runs first, because "#12,..." would also match the command
                // pattern and fail in Enum.Parse.
                if (TRBSPFrameParser.IsListItem(rawFrameData))
                {
                    return TRBSPFrameType.ListItem;
                }
                Match m = TRBSPFrameParser.GetMatchs(rawFrameData);
                if (m.Success)
                {
                    string s = m.Groups["command"].Value;
                    // Case-insensitive, so "#sv," and "#SV," both give SV; an unknown name throws
                    // and ends up as Invalid.
                    return (TRBSPFrameType)Enum.Parse(typeof(TRBSPFrameType), s, true);
                }
            }
            catch (Exception)
            {
            }
            return TRBSPFrameType.Invalid;
        }

        /// <summary>
        /// Split the frame into one string for each data field, skipping the leading marker and checksum.
        /// </summary>
        /// <returns>The field data as a string array.</returns>
        public string[] GetDataFields()
        {
            string[] ret = null;
            if (rawFrameData != null && ownData)
            {
                // Drops '#' and the three trailing characters ",XX"; "#SV,3,1.5,4F" gives "SV",
                // "3", "1.5".
                ret = rawFrameData.Substring(1, rawFrameData.Length - 4).Split(',');
            }
            return ret;
        }

        /// <summary>
        /// Splits out the index/value pairs of an SV frame
        /// </summary>
        /// <returns>Dictionary of values as strings keyed by index</returns>
        public Dictionary<byte, string> GetSVData()
        {
            Dictionary<byte, string> ret = null;
            if (rawFrameData != null && ownData)
            {
                // Starts at index 4, which skips "#SV," only when the type name is two letters;
                // the result still ends with the checksum field.
                string[] fields = rawFrameData.Substring(4, rawFrameData.Length - 4).Split(',');
                ret = new Dictionary<byte, string>(fields.Length / 2);
                // Fields are read in index/value pairs; a lone trailing field is ignored.
                for (int i = 0; i < fields.Length - 1; i += 2)
                {
                    try
                    {
                        byte index = Convert.ToByte(fields[i]);
                        string value = fields[i + 1];
                        // A non-numeric or out-of-byte-range index, or a repeated index, is
                        // skipped silently.
                        ret.Add(index, value);
                    }
                    catch
                    {
                    }
                }
            }
            return ret;
        }

        /// <summary>
        /// Gets the data field at the specified index.
        /// </summary>
        /// <returns>The indexed data field with 0 being the first field.</returns>
        public string this[int index]
        {
            get
            {
                if (rawFrameData != null && ownData)
                {
                    // The string is split again on every access; an index past the end throws
                    // IndexOutOfRangeException.
                    string[] fields = rawFrameData.Substring(1, rawFrameData.Length - 4).Split(',');
                    return fields[index];
                }
                return null;
            }
        }

        /// <summary>
        /// Gets the number of data fields
        /// </summary>
        /// <returns>The number of fields.</returns>
        public int GetFieldCount()
        {
            int ret = 0;
            if (rawFrameData != null && ownData)
            {
                string[] fields = rawFrameData.Substring(1, rawFrameData.Length - 4).Split(',');
                ret = fields.Length;
            }
            return ret;
        }

        #endregion Public Methods
    }
}
