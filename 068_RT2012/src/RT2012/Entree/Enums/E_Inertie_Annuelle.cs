// Brought from 046_RE2020 (E_Inertie_Annuelle.cs): the only copy of E_Inertie_Annuelle in the tree.
using System;
using System.Runtime.Serialization;
using System.Xml.Serialization;
using RentaRo;

namespace RT2012.Extensions.Enums
{
    /// <summary>
    /// Each integer value equals its XmlEnum code, so a cast code and the XML text name the same
    /// member.
    /// </summary>
    public enum E_Inertie_Annuelle
    {
        [XmlEnum("0"), RentaRo_Enum("Personnalisée")]
        Custom = 0,
        /// <summary>
        /// ParDefaut takes code 1, so the inertia classes run from Tres_Legere at 2 to Tres_Lourde
        /// at 6, lightest to heaviest.
        /// </summary>
        [XmlEnum("1"), RentaRo_Enum("Par défaut")]
        ParDefaut = 1,
        [XmlEnum("2"), RentaRo_Enum("Très légère")]
        Tres_Legere = 2,
        [XmlEnum("3"), RentaRo_Enum("Légère")]
        Legere = 3,
        [XmlEnum("4"), RentaRo_Enum("Moyenne")]
        Moyenne = 4,
        [XmlEnum("5"), RentaRo_Enum("Lourde")]
        Lourde = 5,
        [XmlEnum("6"), RentaRo_Enum("Très lourde")]
        Tres_Lourde = 6
    }
}
