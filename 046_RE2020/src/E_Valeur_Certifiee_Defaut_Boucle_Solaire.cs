using System.Xml.Serialization;
using RE2020.GARTARADecoration;


namespace RE2020
    {
    /// <summary>
    /// Sélection valeur Certifiée / Justifiée / Défaut pour Boucle Solaire CHS
    /// </summary>
    public enum E_Valeur_Certifiee_Defaut_Boucle_Solaire
        {
        /// <summary>
        /// There are only two choices here, with no justified option. The default value is code 0
        /// and certified is code 1.
        /// </summary>
        [XmlEnum("0")]
        [RentaRo_Enum("Valeur par défaut")]
        Valeur_Par_Defaut_Boucle_Solaire,

        [XmlEnum("1")]
        [RentaRo_Enum("Valeur certifiée")]
        Valeur_Certifiee_Boucle_Solaire,
        }
    }
