// Brought from 046_RE2020 (E_Inertie_Quotidienne.cs): the only copy of E_Inertie_Quotidienne in the tree.
using System;
using System.Runtime.Serialization;
using System.Xml.Serialization;
using RentaRo;

namespace RT2012.Extensions.Enums
{
    /// <summary>
    /// There is no ParDefaut member here, so the same class names carry codes one lower than in
    /// E_Inertie_Annuelle. For example, Legere is 2 here but 3 there, so casting an integer across
    /// the two enums changes the class.
    /// </summary>
    public enum E_Inertie_Quotidienne
    {
        [XmlEnum("0"), RentaRo_Enum("Personnalisée")]
        Custom = 0,
        [XmlEnum("1"), RentaRo_Enum("Très Légère")]
        Tres_Legere = 1,
        [XmlEnum("2"), RentaRo_Enum("Légère")]
        Legere = 2,
        [XmlEnum("3"), RentaRo_Enum("Moyenne")]
        Moyenne = 3,
        [XmlEnum("4"), RentaRo_Enum("Lourde")]
        Lourde = 4,
        [XmlEnum("5"), RentaRo_Enum("Très lourde")]
        Tres_Lourde = 5,
    }
}
