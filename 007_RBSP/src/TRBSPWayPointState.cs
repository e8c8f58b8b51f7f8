/*
 * Public waypoint lock state; Locked is the default value 0.
 */
using System.Net.Sockets;
using System.Reflection.Emit;

namespace RBSP
{
    public enum TRBSPWayPointState
    {
        Locked,
        Unlocked
    }
}
