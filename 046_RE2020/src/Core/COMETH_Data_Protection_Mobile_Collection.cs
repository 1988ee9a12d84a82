/*
 * Holds mobile protections by the NORBEMEX_Protection_Mobile interface, so any implementing type
 * fits.
 */
using System.Xml.Serialization;
using RE2020.Core.Engine;


namespace RE2020.Core
{
    class COMETH_Data_Protection_Mobile_Collection  : COMETH_Data_Base_Collection<NORBEMEX_Protection_Mobile>
    {
    }
}
