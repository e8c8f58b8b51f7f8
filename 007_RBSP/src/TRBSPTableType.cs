/*
 * Unknown is explicitly 0, so an uninitialized field of this type reads as Unknown.
 */
using System.Net.Sockets;
using System.Reflection.Emit;

namespace RBSP
{
    public enum TRBSPTableType
    {
        Unknown = 0,
        Standard=1,
        Advanced=2
    }
}
