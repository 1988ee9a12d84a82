using System.Xml.Serialization;
using RE2020.GARTARADecoration;

namespace RE2020
{
    /// <summary>
    /// Sélection valeur Certifiée / Justifiée / Certifiée/ Déclarée / Défaut pour les valeurs du ballon CHS
    /// </summary>    
    public enum E_Val_Certifiee_Declaree_Defaut_Ballon
    {
        /// <summary>
        /// Sans_objet is code 0, has no label, and is what an unset field holds.
        /// </summary>
        [XmlEnum("0")]
        Sans_objet,
                
        [XmlEnum("1")]
        [RentaRo_Enum("Valeur par défaut")]
        Valeur_Par_Defaut_Ballon,

        /// <summary>
        /// Users see this as the justified value, whatever the member name suggests. It is stored
        /// as "2".
        /// </summary>
        [XmlEnum("2")]
        [RentaRo_Enum("Valeur justifiée")]
        Valeur_Declaree_Ballon,

        [XmlEnum("3")]
        [RentaRo_Enum("Valeur certifiée")]
        Valeur_Certifiee_Ballon
    }
}
