using System.Xml.Serialization;
using RentaRo;

namespace RE2020.Data_RE2020.Entree.Dis
{
    /// <summary>
    /// Selects whether the ECS MTA exchanger is held at temperature; the XmlEnum strings "0" and
    /// "1" are the stored XML values, so keep them fixed.
    /// </summary>
    public enum E_Maintenir_Reseau_En_Temperature_ECS_MTA
    {
        //Pas de maintien en température de l'échangeur ECS MTA
        [XmlEnum("0")]
        [RentaRo_EnumAttribute("Pas de maintien en température de l'échangeur ECS MTA")]
        Pas_De_Maintien_En_Temperature_Reseau_ECS_MTA = 0,

        //Maintien en température de l'échangeur ECS MTA
        [XmlEnum("1")]
        [RentaRo_EnumAttribute("Maintien en température de l'échangeur ECS MTA")]
        Maintien_En_Temperature_Reseau_ECS_MTA = 1

    }
}
