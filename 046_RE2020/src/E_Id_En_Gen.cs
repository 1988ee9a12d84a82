/*
 * Six energy sources coded "0" to "5". E_Fonction_Gen_Id_En_Gen repeats this order within each of
 * its function blocks.
 */
using System.Runtime.Serialization;
using System.Xml.Serialization;

namespace RE2020 {
    [DataContract]
    public enum E_Id_En_Gen {
        [XmlEnum("0")] Gaz = 0,
        [XmlEnum("1")] Fioul = 1,
        [XmlEnum("2")] Charbon = 2,
        [XmlEnum("3")] Bois = 3,
        [XmlEnum("4")] Electricite = 4,
        [XmlEnum("5")] Reseau_de_fourniture = 5
    }
}
