/*
 * Internal protocol states, from invalid and idle through busy to receiving variables.
 */
using System.Net.Sockets;
using System.Reflection.Emit;

namespace RBSP
{
    internal enum TRBSPState
    {
        rbspInvalid,
        rbspIdle,
        rbspBusy,
        rbspReceivingVars,
        rbspReceivingRefreshedVars,
    }
}
