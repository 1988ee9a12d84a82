/*
 * Declares enums whose XmlEnum attributes make XmlSerializer read and write each member as its
 * numeric text, such as "0" or "1", instead of the member name. Each text matches the member's
 * integer value.
 */
using System;
using System.Xml.Serialization;
using System.Runtime.Serialization;

namespace COMETH.Extensions.Enums
{
    /// <summary>Type d'appoint en chauffage / basse température ou haute température</summary>
    [DataContract]
    public enum E_typeapp_Ch
    {
        [XmlEnum("0")]
        Haute_Temperature = 0,
        [XmlEnum("1")]
        Basse_Temperature = 1
    }

    /// <summary>
    /// Six source kinds numbered 0 to 5. Sol is 5 here but 3 in E_TypeFAval: they are distinct
    /// types, so converting between them needs an explicit mapping.
    /// </summary>
    [DataContract]
    public enum E_TypeFSource
    {
        [XmlEnum("0")]
        Air_Exterieur = 0,
        [XmlEnum("1")]
        Air_Extrait = 1,
        [XmlEnum("2")]
        Eau_Glycolee = 2,
        [XmlEnum("3")]
        Eau_Nappe = 3,
        [XmlEnum("4")]
        Eau_Souterraine = 4,
        [XmlEnum("5")]
        Sol = 5
    }

    /// <summary>Type fluide avale pour une pompe à chaleur</summary>
    [DataContract]
    public enum E_TypeFAval
    {
        [XmlEnum("0")]
        Eau = 0,
        [XmlEnum("1")]
        Air_Recycle = 1,
        [XmlEnum("2")]
        Air_Neuf = 2,
        [XmlEnum("3")]
        Sol = 3
    }

    /// <summary>
    /// This enum and the two after it each hold a two-way choice, serialized as "0" for the fixed
    /// or constant case and "1" for the variable one.
    /// </summary>
    [DataContract]
    public enum E_typeregulP
    {
        [XmlEnum("0")]
        Puissance_Fixe = 0,
        [XmlEnum("1")]
        Puissance_Etagee_Ou_Variable = 1
    }

    [DataContract]
    public enum E_typeregulQ
    {
        [XmlEnum("0")]
        Debit_Eau_Constant = 0,
        [XmlEnum("1")]
        Debit_Eau_Variable = 1
    }

    [DataContract]
    public enum E_typeregulT
    {
        [XmlEnum("0")]
        Temperature_Depart_Fixe = 0,
        [XmlEnum("1")]
        Temperature_Depart_Variable = 1
    }
}
