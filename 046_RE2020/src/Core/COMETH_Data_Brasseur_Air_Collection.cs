/*
 * Typed collection of Brasseur_Air items; its constructor adds nothing to the base collection.
 */
using System.Xml.Serialization;

namespace RE2020.Core
{
    class COMETH_Data_Brasseur_Air_Collection : COMETH_Data_Base_Collection<COMETH_Data_Brasseur_Air>
    {
        public COMETH_Data_Brasseur_Air_Collection()
        {

        }
    }
}
