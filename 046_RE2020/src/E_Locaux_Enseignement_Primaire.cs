/*
 * Room types for primary schools, serialized as their numbers in text.
 */
using RE2020.GARTARADecoration;
using System.Xml.Serialization;

namespace RE2020
{
    public enum E_Locaux_Enseignement_Primaire
    {
        [XmlEnum("0"), RentaRo_Enum("Salle de classe")]
        Salle_De_Classe = 0,
        [XmlEnum("1"), RentaRo_Enum("Bureau standard")]
        Bureau = 1,
        [XmlEnum("2"), RentaRo_Enum("Salle de réunion")]
        Salle_De_Reunion = 2,
        [XmlEnum("3"), RentaRo_Enum("Salle de repos")]
        Salle_De_Repos = 3,
        /// <summary>
        /// Numbering jumps from 3 to 5: no member or XML code is 4, so the values in this enum are
        /// not contiguous.
        /// </summary>
        [XmlEnum("5"), RentaRo_Enum("Circulation Accueil")]
        Circulation_Accueil = 5,
        [XmlEnum("6"), RentaRo_Enum("Sanitaires vestiaires")]
        Sanitaire_Vestiaires = 6
    }
}
