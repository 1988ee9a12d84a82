/*
 * Offers the same certified and justified options as E_Valeur_Certifie_Justifiee_Declaree, but
 * with a default value in place of declared; codes run 0 to 2, and Valeur_Certifiee is the zero
 * value.
 */
using System.Xml.Serialization;
using RE2020.GARTARADecoration;

namespace RE2020
{
    /// <summary>
    /// Sélection valeur Certifiée / Justifiée / Défaut
    /// </summary>    
    public enum E_Valeur_Certifie_Justifiee_Defaut
    {
        [XmlEnum("0")]
        [RentaRo_Enum("Valeur certifiée")]
        Valeur_Certifiee,

        [XmlEnum("1")]
        [RentaRo_Enum("Valeur justifiée")]
        Valeur_Justifiee,

        [XmlEnum("2")]
        [RentaRo_Enum("Valeur par défaut")]
        Valeur_Par_Defaut

        }
    }
