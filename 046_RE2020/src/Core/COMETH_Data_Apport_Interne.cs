/*
 * Record of internal gain inputs. It tags itself "apport_interne" and is reached through
 * NORBEMEX_Apport_Interne.
 */
using RE2020.Core.Engine;

namespace RE2020.Core
{
    internal class COMETH_Data_Apport_Interne : COMETH_Data_Input_Base, NORBEMEX_Apport_Interne
    {
        public COMETH_Data_Apport_Interne()
        {
            Name = "apport_interne";
        }
    }
}
