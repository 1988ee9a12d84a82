/*
 * Declares enums that record where a value comes from: entered or default, declared or default,
 * and default, justified or certified for tanks. What the default number 0 means differs between
 * them.
 */
using RentaRo;
using System.Runtime.Serialization;
using System.Xml.Serialization;

namespace RE2020.Extensions.Enums
{
    #region Enumérations communes génération valeurs déclarées certifiées/par défaut 
    /// <summary>
    /// XmlType fixes the XML type name to this dotted string instead of the C# name, so renaming or
    /// moving the enum leaves that XML name unchanged.
    /// </summary>
    [DataContract]
    [XmlType("RE2020.Entree.Bat.E_Valeur_Saisie_Defaut")]
    public enum RT_Valeur_Saisie_Defaut
    {
        [XmlEnum("0")]
        [RentaRo_EnumAttribute("Valeur par défaut")]
        Valeur_Par_Defaut,
        [XmlEnum("1")]
        [RentaRo_EnumAttribute("Valeur saisie")]
        Valeur_Saisie
    }

    /// <summary>
    /// Here 0 means not applicable and the default value is 2, unlike the neighbouring enums, where
    /// 0 is the default value.
    /// </summary>
    [DataContract]
    public enum RT_Valeur_Declaree_Defaut
    {
        [XmlEnum("0")]
        Sans_objet = 0,
        [XmlEnum("1")]
        [RentaRo_EnumAttribute("Valeur déclarée")]
        Valeur_Declaree,
        [XmlEnum("2")]
        [RentaRo_EnumAttribute("Valeur par défaut")]
        Valeur_Par_Defaut
    }

    [DataContract]
    public enum RT_Valeur_Certifiee_Justifiee_Defaut_Ballon
    {
        [XmlEnum("0")]
        [RentaRo_EnumAttribute("Valeur par défaut")]
        Valeur_Par_Defaut_Ballon,
        [XmlEnum("1")]
        [RentaRo_EnumAttribute("Valeur justifiée")]
        Valeur_Justifiee_Ballon,
        [XmlEnum("2")]
        [RentaRo_EnumAttribute("Valeur certifiée")]
        Valeur_Certifiee_Ballon
    }

    #endregion Enumérations communes génération valeurs déclarées certifiées/par défaut 
}
