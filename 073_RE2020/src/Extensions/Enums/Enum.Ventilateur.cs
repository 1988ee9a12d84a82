/*
 * Declares two enums with identical members and values 0 to 3 for airflow regulation: a general
 * one and one suffixed _CTA. In both, Sans_objet is set explicitly to 0 and, unlike the other
 * members, carries no RentaRo label.
 */
using RentaRo;
using System.Runtime.Serialization;
using System.Xml.Serialization;

namespace RE2020.Extensions.Enums
{
    #region Enumérations Ventilateur
    [DataContract]
    public enum RT_Mode_Reg_Debit
    {
        [XmlEnum("0")]
        Sans_objet = 0,
        [XmlEnum("1")]
        [RentaRo_EnumAttribute("Régulation à débit constant et fonctionnement continu")]
        Regulation_Debit_Constant_et_Fonctionnement_Continu,
        [XmlEnum("2")]
        [RentaRo_EnumAttribute("Régulation à débit constant et fonctionnement intermittent")]
        Regulation_Debit_Constant_et_Fonctionnement_Intermittent,
        [XmlEnum("3")]
        [RentaRo_EnumAttribute("Régulation à débit variable")]
        Regulation_Debit_Variable
    }

    /// <summary>
    /// This enum has the same numbers and XML texts as RT_Mode_Reg_Debit, so an integer cast
    /// between the two keeps the same member; adding a member to only one of them would break that.
    /// </summary>
    [DataContract]
    public enum RT_Mode_Reg_Debit_CTA
    {
        [XmlEnum("0")]
        Sans_objet = 0,
        [XmlEnum("1")]
        [RentaRo_EnumAttribute("Régulation à débit constant et fonctionnement continu")]
        Regulation_Debit_Constant_et_Fonctionnement_Continu,
        [XmlEnum("2")]
        [RentaRo_EnumAttribute("Régulation à débit constant et fonctionnement intermittent")]
        Regulation_Debit_Constant_et_Fonctionnement_Intermittent,
        [XmlEnum("3")]
        [RentaRo_EnumAttribute("Régulation à débit variable")]
        Regulation_Debit_Variable
    }
    #endregion
}
