/*
 * Public event kinds; RaceStart is first, so it is the default value.
 */
using System.Net.Sockets;
using System.Reflection.Emit;

namespace RBSP
{
    public enum TRBSPEvent
    {
        RaceStart,
        RaceEnd,
        Mark,
        BeginTest,
        EndTest
    }
}
