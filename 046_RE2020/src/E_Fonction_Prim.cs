/*
 * Primary intergroup network kind, with hot at 1 and cold at 2. No member is 0.
 */
using System.Xml.Serialization;
using RE2020.GARTARADecoration;

namespace RE2020 {
    public enum E_Fonction_Prim {
        Reseau_Intergroupe_Chaud = 1,
        Reseau_Intergroupe_Froid = 2,
    }
}
