/*
 * A two-way answer on certified or measured values, coded "1" and "2". No member is zero, so a
 * default value of 0 names no member.
 */
using RE2020.GARTARADecoration;
using System.Xml.Serialization;

namespace RE2020 {
    public enum E_Existe_Valeur_Certifiee_Mesuree_Jalvavik {
        [XmlEnum("1"), RentaRo_Enum("Il existe des valeurs de performance certifiées ou mesurées")] Val_Perf_Certifiee_ou_Mesuree = 1,
        [XmlEnum("2"), RentaRo_Enum("Il n’existe aucune valeur certifiée ou mesurée")] Aucune_Val_Perf_Certifiee_ou_Mesuree
    }
}
