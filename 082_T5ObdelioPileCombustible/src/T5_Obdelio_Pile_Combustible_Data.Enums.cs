using RT2012.Extensions;
using RentaRo;
using System.Xml.Serialization;

namespace T5_Obdelio_Pile_Combustible
{
    /// <summary>
    /// XmlEnum gives the value written in the serialized settings; the RentaRo_EnumAttribute text
    /// is the label shown in the option list. Renaming a member keeps the file format, but changing
    /// an XmlEnum string does not.
    /// </summary>
    public enum E_Position_Gen
    {
        [RentaRo_EnumAttribute("Hors volume chauffé")]
        [XmlEnum("0")]
        Hors_Volume_Chauffe,
        [XmlEnum("1")]
        [RentaRo_EnumAttribute("En volume chauffé")]
        En_Volume_Chauffe
    }

    /// <summary>
    /// The cell type selects the default coefficients, the start-up durations and the number of
    /// idle hours before standby in Initialise.
    /// </summary>
    public enum E_Type_Pile
    {
        [RentaRo_EnumAttribute("SOFC")]
        [XmlEnum("0")]
        SOFC,
        [XmlEnum("1")]
        [RentaRo_EnumAttribute("PEMFC")]
        PEMFC
    }

    /// <summary>
    /// Initialise maps this status to a factor on the nominal efficiencies: certified keeps them,
    /// justified scales them by 0.9, declared by 0.8.
    /// </summary>
    public enum E_Valeur_Certifie_Justifiee_Declaree
    {
        [RentaRo_EnumAttribute("Valeur certifiée")]
        [XmlEnum("0")] Valeur_Certifiee,
        [RentaRo_EnumAttribute("Valeur justifiée")]
        [XmlEnum("1")] Valeur_Justifiee,
        [RentaRo_EnumAttribute("Valeur declarée")]
        [XmlEnum("2")] Valeur_Declaree
    }

    /// <summary>
    /// With default values, the auxiliary power and stabilized losses are derived from the nominal
    /// thermal power instead of being read from the data.
    /// </summary>
    public enum E_Valeur_Declaree_Defaut
    {
        [RentaRo_EnumAttribute("Valeur par défaut")]
        [XmlEnum("0")]
        Valeur_Par_Defaut,
        [XmlEnum("1")]
        [RentaRo_EnumAttribute("Valeur déclarée")]
        Valeur_Declaree
    }
}
