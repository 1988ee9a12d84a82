/*
 * Lists the fuel and cogeneration source types, numbered 0 (Sans_Objet) to 8. XmlSerializer writes
 * each member as the digit string in its XmlEnum attribute, and RentaRo_Enum supplies the label
 * shown for it.
 */
using System.Xml.Serialization;
using RentaRo;
using COMETH.Extensions.Enums.Gen;

namespace COMETH.Extensions.Enums.Gen
{
    
    public enum RT_TypesResau
    {
        /// <summary>
        /// The XmlEnum text equals the numeric value, so saved files hold numbers rather than
        /// names. A member can be renamed without breaking files, but changing its XmlEnum text
        /// would.
        /// </summary>
        [XmlEnum("0")]
        [RentaRo_Enum("Sans Objet")]
        Sans_Objet = 0,

        [XmlEnum("1")]
        [RentaRo_Enum("Type Biomasse")]
        TypeBiomasse = 1,

        [XmlEnum("2")]
        [RentaRo_Enum("Type Fioul")]
        TypeFioul = 2,

        [XmlEnum("3")]
        [RentaRo_Enum("Type Gaz Naturel ")]
        TypeGazNaturel = 3,

        [XmlEnum("4")]
        [RentaRo_Enum("Typa Charbon")]
        TypeCharbon = 4,

        [XmlEnum("5")]
        [RentaRo_Enum("Type Cogénération Gaz Naturel")]
        TypeCogeGazNaturel = 5,

        [XmlEnum("6")]
        [RentaRo_Enum("Type Cogénération Gaz Fioul")]
        TypeCogeFioul = 6,

        [XmlEnum("7")]
        [RentaRo_Enum("Type Cogénération Biomasse")]
        TypeCogBiomasse = 7,

        /// <summary>
        /// The display label differs from the one for TypeCogBiomasse, so the two entries can be
        /// told apart by label.
        /// </summary>
        [XmlEnum("8")]
        [RentaRo_Enum("Type Cogénération Biogaz")]
        TypeCogeBioGaz = 8,
    }

}
