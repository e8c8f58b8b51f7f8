/*
 * Event data carrying two item counts, a total and a received count, which are fixed at
 * construction and exposed read-only.
 */
using System;

namespace RBSP
{
    public class ListEventArgs : EventArgs
    {
        private int _totalItems;
        private int _receivedItems;

        public ListEventArgs(int total, int received)
        {
            this._totalItems = total;
            this._receivedItems = received;
        }

        public int TotalItems { get { return _totalItems; } }
        public int ReceivedItems { get { return _receivedItems; } }
    }
}
