/*
 * Internal class with an empty constructor and no state or behaviour.
 */
using System.Net.Sockets;
using System.Reflection.Emit;

namespace RBSP
{
    internal class RBSPEngine
    {
        #region Constructors

        public RBSPEngine()
        {
        }

        #endregion Constructors
    }
}
