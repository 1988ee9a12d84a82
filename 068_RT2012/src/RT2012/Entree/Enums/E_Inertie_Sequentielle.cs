// Brought from 046_RE2020 (E_Inertie_Sequentielle.cs): the only copy of E_Inertie_Sequentielle in the tree.
using System;
using System.Runtime.Serialization;
using System.Xml.Serialization;
using RentaRo;

namespace RT2012.Extensions.Enums
{
    /// <summary>
    /// Codes 0 to 6 match E_Inertie_Annuelle. An unset field holds 0, which is Custom, not
    /// ParDefaut.
    /// </summary>
    public enum E_Inertie_Sequentielle
    {
        [XmlEnum("0"), RentaRo_Enum("Personnalisée")]
        Custom = 0,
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
