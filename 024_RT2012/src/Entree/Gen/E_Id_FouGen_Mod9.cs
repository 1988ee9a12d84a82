/*
 * Service code for DHW only (3) or heating plus DHW (4), with 0 meaning none. XmlEnum writes these
 * digits.
 */
using RentaRo;
using System.Xml.Serialization;
using System;
namespace RT2012.Entree.Gen
{
    public enum E_Id_FouGen_Mod9{

        [XmlEnum("0")]
        Sans_objet = 0,

        /// <summary>
        /// ECS = 3 and Chauffage_et_ECS = 4 carry the same numbers as the matching members of
        /// E_Id_FouGen_Mod11.
        /// </summary>
        [XmlEnum("3"),
        RentaRo_EnumAttribute("Service ECS uniquement")]
        ECS = 3,

        [XmlEnum("4"),
        RentaRo_EnumAttribute("Double-service chauffage et ECS")]
        Chauffage_et_ECS = 4,

    }
}
