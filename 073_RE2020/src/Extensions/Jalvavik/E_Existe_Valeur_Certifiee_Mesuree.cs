using RentaRo;
using System.Xml.Serialization;

namespace RE2020.Extensions.Jalvavik
{
    /// <summary>
    /// Codes start at 1, so 0 is not a valid member. The XML text is the digit.
    /// </summary>
    public enum E_Existe_Valeur_Certifiee_Mesuree
    {
        #region Elements_Enumeration

        /// <summary>
        /// Il existe des valeurs de performance certifiées ou mesurées
        /// </summary>
        [XmlEnum("1")]
        [RentaRo_Enum("Il existe des valeurs de performance certifiées ou mesurées")]
        Val_Perf_Certifiee_ou_Mesuree = 1,

        /// <summary>
        /// Il n’existe aucune valeur certifiée ou mesurée
        /// </summary>
        [XmlEnum("2")]
        [RentaRo_Enum("Il n’existe aucune valeur certifiée ou mesurée")]
        Aucune_Val_Perf_Certifiee_ou_Mesuree = 2

        #endregion Elements_Enumeration
    }

}
