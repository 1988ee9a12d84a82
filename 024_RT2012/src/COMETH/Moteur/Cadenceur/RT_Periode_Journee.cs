/*
 * Splits a day into four periods; each member carries EnumMember for DataContractSerializer, an
 * XML code from 0 to 3 for XmlSerializer and a French label.
 */
using System.Runtime.Serialization;
using System.Xml.Serialization;
using RentaRo;
using COMETH.Extensions.Interfaces_Extension;

namespace COMETH.Moteur.Cadenceur
{
    [DataContract]
    public enum RT_Periode_Journee
    {
        [EnumMember, XmlEnum("0"), RentaRo_EnumAttribute("Matinée")]
        Matinee,
        [EnumMember, XmlEnum("1"), RentaRo_EnumAttribute("Journée")]
        Journee,
        [EnumMember, XmlEnum("2"), RentaRo_EnumAttribute("Soirée")]
        Soiree,
        [EnumMember, XmlEnum("3"), RentaRo_EnumAttribute("Nuit")]
        Nuit
    }
}
