/*
 * Lists the services a generator can supply: heating, DHW, or both. XmlEnum writes each member as
 * its own number.
 */
using RentaRo;
using System.Xml.Serialization;
namespace RT2012.Entree.Gen
{
    public enum E_Id_FouGen_Mod11{
        [XmlEnum("0")]
        Sans_objet = 0,

        [XmlEnum("1"),
        RentaRo_EnumAttribute("Chauffage")]
        Chauffage = 1,


        /// <summary>
        /// No member has value 2, so the XML text "2" matches nothing in this enum.
        /// </summary>
        [XmlEnum("3"),
        RentaRo_EnumAttribute("ECS")]
        ECS = 3,

        [XmlEnum("4"),
        RentaRo_EnumAttribute("Chauffage_et_ECS")]
        Chauffage_et_ECS = 4,

    }
}
