/*
 * Event data pairing a byte-keyed dictionary of string values with a timestamp; the dictionary
 * reference is kept as passed, so later changes to it stay visible.
 */
using System;
using System.Collections.Generic;

namespace RBSP
{
    public class SVEventArgs : EventArgs
    {
        private Dictionary<byte, string> _data;
        private DateTime _timestamp;

        public SVEventArgs(Dictionary<byte, string> data, DateTime timestamp)
        {
            this._data = data;
            this._timestamp = timestamp;
        }

        public Dictionary<byte, string> Data { get { return _data; } }
        public DateTime Timestamp { get { return _timestamp; } }
    }
}
