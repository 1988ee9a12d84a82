/*
 * Typed collection of COMETH_Data_Baie items; all of its behaviour comes from
 * COMETH_Data_Base_Collection.
 */
using System.Xml.Serialization;
using RE2020.Core.Engine;
using RE2020.Core;

namespace RE2020.Core
{
    class COMETH_Data_Baie_Collection : COMETH_Data_Base_Collection<COMETH_Data_Baie>
    {
    }
}
