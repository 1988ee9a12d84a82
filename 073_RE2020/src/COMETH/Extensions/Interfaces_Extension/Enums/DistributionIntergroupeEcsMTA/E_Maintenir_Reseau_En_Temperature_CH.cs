using RentaRo;
using System.Xml.Serialization;

namespace COMETH.Extensions.Interfaces_Extension.Enums.DistributionIntergroupeEcsMTA
{
    /// <summary>
    /// Selects whether the CH exchanger is held at temperature; the XmlEnum strings "0" and "1" are
    /// what the XML stores, so they must not change.
    /// </summary>
    public enum E_Maintenir_Reseau_En_Temperature_CH
    {
        //Pas de maintien en température de l'échangeur CH
        [XmlEnum("0")]
        [RentaRo_EnumAttribute("Pas de maintien en température de l'échangeur CH")]
        Pas_De_Maintien_En_Temperature_Reseau_CH = 0,

        //Maintien en température de l'échangeur CH
        [XmlEnum("1")]
        [RentaRo_EnumAttribute("Maintien en température de l'échangeur CH")]
        Maintien_En_Temperature_Reseau_CH = 1
    }
}
