/*
 * Public damping mode; Regular, the first member, is the default value.
 */
using System.Net.Sockets;
using System.Reflection.Emit;

namespace RBSP
{
    public enum TRBSPDampingType
    {
        Regular,
        Dynamic
    }
}
