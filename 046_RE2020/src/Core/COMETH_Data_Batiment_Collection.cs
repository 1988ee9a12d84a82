/*
 * Typed collection of COMETH_Data_Batiment items; all of its behaviour comes from the base
 * collection.
 */
using System.Xml.Serialization;
using RE2020.Core.Enums;
using RE2020.Core.Engine;

namespace RE2020.Core
{
    class COMETH_Data_Batiment_Collection : COMETH_Data_Base_Collection<COMETH_Data_Batiment> 
    {


    }
}
