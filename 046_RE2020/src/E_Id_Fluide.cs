/*
 * Fluid kind with Sans_objet at 0 and Eau, Air and Fluide at 1 to 3. Each value equals its XML
 * code.
 */
using System.Runtime.Serialization;
using System.Xml.Serialization;

namespace RE2020 {
    [DataContract]
    public enum E_Id_Fluide {
        [XmlEnum("0")] Sans_objet = 0,
        [XmlEnum("1")] Eau = 1,
        [XmlEnum("2")] Air = 2,
        [XmlEnum("3")] Fluide = 3
    }
}
