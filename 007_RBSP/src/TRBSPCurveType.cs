/*
 * Public curve kind; Standard is the default value 0.
 */
using System.Net.Sockets;
using System.Reflection.Emit;

namespace RBSP
{
    public enum TRBSPCurveType
    {
        Standard,
        Advanced
    }
}
