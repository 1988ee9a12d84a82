/*
 * Names the energy source of an urban network, pairing each member with an XML code and a French
 * label through RentaRo_EnumAttribute.
 */
using System.Runtime.Serialization;
using System.Xml.Serialization;
using RentaRo;

namespace  COMETH.Extensions.Enums
{
	[DataContract]
	public enum RT_TypesReseauUrbain 
	{

        /// <summary>
        /// Sans_Objet takes value 0, which is also default(RT_TypesReseauUrbain), so a field never
        /// set reads as no type.
        /// </summary>
        [XmlEnum("0")]
        [RentaRo_EnumAttribute("Sans Objet")]
        Sans_Objet,

        [XmlEnum("1")]
        [RentaRo_EnumAttribute("Type Biomasse")]
        TypeBiomasse,

        [XmlEnum("2")]
        [RentaRo_EnumAttribute("Type Fioul")]
        TypeFioul,

        [XmlEnum("3")]
        [RentaRo_EnumAttribute("Type Gaz Naturel")]
        TypeGazNaturel,

        [XmlEnum("4")]
        [RentaRo_EnumAttribute("Type Charbon")]
        TypeCharbon,

        [XmlEnum("5")]
        [RentaRo_EnumAttribute("Type Cogénération Gaz Naturel")]
        TypeCogeGazNaturel,

        [XmlEnum("6")]
        [RentaRo_EnumAttribute("Type Cogénération Fioul")]
        TypeCogeFioul,

        [XmlEnum("7")]
        [RentaRo_EnumAttribute("Type Cogénération Biomasse")]
        TypeCogBiomasse,

        [XmlEnum("8")]
        [RentaRo_EnumAttribute("Type Cogénération Biogaz")]
        TypeCogeBioGaz,

        [XmlEnum("9")]
        [RentaRo_EnumAttribute("Type Géothermie")]
        TypeGeothermie,

        /// <summary>
        /// TypeBioGaz comes last with code 10 while the cogeneration biogas member sits at 8; codes
        /// follow member order, not a grouping by fuel.
        /// </summary>
        [XmlEnum("10")]
        [RentaRo_EnumAttribute("Type Biogaz")]
        TypeBioGaz,


	}     
}
