using System.Xml.Serialization;
using RentaRo;

namespace RE2020.Extensions.Enums
{
    /// <summary>
    /// Selects whether the intergroup network is held at temperature; the XmlEnum strings "0" and
    /// "1" are the stored XML values.
    /// </summary>
    public enum E_Maintenir_Reseau_En_Temperature
    {
        //Pas de maintien en température du réseau intergroupe
        [XmlEnum("0")]
        [RentaRo_EnumAttribute("Pas de maintien en température du réseau intergroupe")]
        Pas_De_Maintien_En_Temperature_Reseau = 0,

        //Maintien en température du réseau intergroupe
        [XmlEnum("1")]
        [RentaRo_EnumAttribute("Maintien en température du réseau intergroupe")] 
        Maintien_En_Temperature_Reseau = 1

    }
}
