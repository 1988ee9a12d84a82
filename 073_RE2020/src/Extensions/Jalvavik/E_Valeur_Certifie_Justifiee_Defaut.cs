/*
 * Origin of a value: certified, justified or default, written to XML as 0, 1 or 2.
 */
using RentaRo;
using System.Xml.Serialization;

namespace RE2020.Extensions.Jalvavik
{
    /// <summary>
    /// Shares its labels with E_Statut_Performances but numbers differ: default is 2 here and 3
    /// there, so map by name, not by int.
    /// </summary>
    public enum E_Valeur_Certifie_Justifiee_Defaut
    {
        #region Elements_Enumeration

        /// <summary>
        /// Valeur certifiée
        /// </summary>
        [XmlEnum("0")]
        [RentaRo_Enum("Valeur certifiée")]
        Valeur_Certifiee = 0,

        /// <summary>
        /// Valeur justifiée
        /// </summary>
        [XmlEnum("1")]
        [RentaRo_Enum("Valeur justifiée")]
        Valeur_Justifiee = 1,

        /// <summary>
        /// Valeur par défaut
        /// </summary>
        [XmlEnum("2")]
        [RentaRo_Enum("Valeur par défaut")]
        Valeur_Par_Defaut = 2

        #endregion Elements_Enumeration
    }

}
