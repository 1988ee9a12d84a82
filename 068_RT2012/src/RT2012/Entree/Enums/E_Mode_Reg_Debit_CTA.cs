// Brought from 046_RE2020 (Enumerations.cs): the only copy of E_Mode_Reg_Debit_CTA in the tree.
using System;
using System.Runtime.Serialization;
using System.Xml.Serialization;
using RentaRo;

namespace RT2012.Extensions.Enums
{
    /// <summary>
    /// This type keeps the numbers 1 to 3 with the same meanings as E_Mode_Reg_Debit, so an integer
    /// cast between the two keeps the regulation mode. It adds Sans_objet = 0, written as code "0"
    /// and the only member here without a display label. default(E_Mode_Reg_Debit_CTA) is therefore
    /// Sans_objet. In E_Mode_Reg_Debit, a default of 0 matches no named member.
    /// </summary>
    public enum E_Mode_Reg_Debit_CTA
    {
        /// <summary>
        /// Sans objet
        /// </summary>
        [XmlEnum("0")]
        Sans_objet = 0,

        /// <summary>
        /// Régulation à débit constant et fonctionnement continu
        /// </summary>
        [XmlEnum("1")]
        [RentaRo_Enum("Régulation à débit constant et fonctionnement continu")]
        Regulation_Debit_Constant_et_Fonctionnement_Continu = 1,

        /// <summary>
        /// Régulation à débit constant et fonctionnement intermittent
        /// </summary>
        [XmlEnum("2")]
        [RentaRo_Enum("Régulation à débit constant et fonctionnement intermittent")]
        Regulation_Debit_Constant_et_Fonctionnement_Intermittent = 2,

        /// <summary>
        /// Régulation à débit variable
        /// </summary>
        [XmlEnum("3")]
        [RentaRo_Enum("Régulation à débit variable")]
        Regulation_Debit_Variable = 3
    }
}
