using RentaRo;
using System.Runtime.Serialization;
using System.Xml.Serialization;

namespace RT2012.Extensions.Enums
{
    /// <summary>
    /// Each code adds one temperature to the label of the previous code. For example, "3" means
    /// 32.5, 42.5 and 51°C, and "5" adds 23.5 and then 60 for five points. XML stores the XmlEnum
    /// digit only, so renaming members is harmless but changing a Name breaks stored data.
    /// Sans_objet (0) is the default and has no display label.
    /// </summary>
    [DataContract()]
    public enum E_Temperatures_Aval_Eau_De_Boucle_Eau_Ch
    {
        ///<summary>
        ///Sans_objet
        ///</summary>
        [XmlEnum(Name = "0")]
        Sans_objet = 0,
        ///<summary>
        ///32.5°C
        ///</summary>
        [XmlEnum(Name = "1"), RentaRo_Enum("32.5°C")]
        TrenteDeux_Point_Cinq_celsius = 1,
        ///<summary>
        ///32.5°C et 42.5°C
        ///</summary>
        [XmlEnum(Name = "2"), RentaRo_Enum("32.5°C et 42.5°C")]
        TrenteDeux_Point_Cinq_Quarante_Deux_Point_Cinq_celsius = 2,
        ///<summary>
        ///32.5°C, 42.5°C, 51°C
        ///</summary>
        [XmlEnum(Name = "3"), RentaRo_Enum("32.5°C, 42.5°C, 51°C")]
        TrenteDeux_Point_Cinq_Quarante_Deux_Point_Cinq_Cinquante_Un_celsius = 3,
        ///<summary>
        ///32.5°C, 42.5°C, 51, 23.5°C
        ///</summary>
        [XmlEnum(Name = "4"), RentaRo_Enum("32.5°C, 42.5°C, 51, 23.5°C")]
        TrenteDeux_Point_Cinq_Quarante_Deux_Point_Cinq_Cinquante_Un_VingtTrois_Point_Cinq_celsius = 4,
        ///<summary>
        ///32.5°C, 42.5°C, 51°C, 23.5, 60°C
        ///</summary>
        [XmlEnum(Name = "5"), RentaRo_Enum("32.5°C, 42.5°C, 51°C, 23.5, 60°C")]
        TrenteDeux_Point_Cinq_Quarante_Deux_Point_Cinq_Cinq_Cinquante_Un_VingtTrois_Point_Cinq_Soixante_celsius = 5,
    }
}
