/*
 * Like E_Existe_Valeur_Certifiee_Mesuree, but a labelled sans_objet at 0 makes the zero default a
 * named member. The later values count up implicitly to 1 and 2.
 */
using RE2020.GARTARADecoration;
using System.Xml.Serialization;

namespace RE2020 {
    public enum E_Existe_Valeur_Certifiee {
        [XmlEnum("0"), RentaRo_Enum("Sans objet")] sans_objet = 0,
        [XmlEnum("1"), RentaRo_Enum("Il existe des valeurs de performance certifiées ou mesurées")] Val_Perf_Certifiee_ou_Mesuree,
        [XmlEnum("2"), RentaRo_Enum("Il n’existe aucune valeur certifiée ou mesurée")] Aucune_Val_Per_Certifiee_ou_Mesuree,
    }
}
