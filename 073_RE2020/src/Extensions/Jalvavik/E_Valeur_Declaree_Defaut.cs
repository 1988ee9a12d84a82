using RentaRo;
using System.Xml.Serialization;

namespace RE2020.Extensions.Jalvavik
{
    /// <summary>
    /// 0 means that the case does not apply. 1 and 2 give the origin of the value.
    /// </summary>
    public enum E_Valeur_Declaree_Defaut
    {
        #region Elements_Enumeration

        /// <summary>
        /// Sans objet
        /// </summary>
        [XmlEnum("0")]
        [RentaRo_Enum("Sans objet")]
        Sans_objet = 0,

        /// <summary>
        /// Valeur déclarée
        /// </summary>
        [XmlEnum("1")]
        [RentaRo_Enum("Valeur déclarée")]
        Valeur_Declaree = 1,

        /// <summary>
        /// Valeur par défaut
        /// </summary>
        [XmlEnum("2")]
        [RentaRo_Enum("Valeur par défaut")]
        Valeur_Par_Defaut = 2

        #endregion Elements_Enumeration
    }

}
