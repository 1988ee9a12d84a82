/*
 * Has the same members, codes and labels as E_Existe_Valeur_Certifiee_Mesuree_Jalvavik. With no
 * zero member, the default value 0 is unnamed.
 */
using RE2020.GARTARADecoration;
using System.Xml.Serialization;

namespace RE2020 {
    public enum E_Existe_Valeur_Certifiee_Mesuree {
        [XmlEnum("1"), RentaRo_Enum("Il existe des valeurs de performance certifiées ou mesurées")] Val_Perf_Certifiee_ou_Mesuree = 1,
        [XmlEnum("2"), RentaRo_Enum("Il n’existe aucune valeur certifiée ou mesurée")] Aucune_Val_Perf_Certifiee_ou_Mesuree
    }
}
