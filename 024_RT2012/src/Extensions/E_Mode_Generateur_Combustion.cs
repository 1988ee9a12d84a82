/*
 * Identifies a combustion generator among fifteen kinds: gas, oil and wood boilers by technology,
 * gas radiators, gas water heaters, gas storage heaters, warm-air generators, and radiant tubes or
 * panels. Each XmlEnum text is the member's own number, from 0 to 14.
 */
using RentaRo;
using System.Xml.Serialization;
namespace RT2012.Extensions{
    public enum E_Mode_Generateur_Combustion{

        /// <summary>
        /// Value 0 is a real generator, not a "not applicable" case, so an unset field of this type
        /// reads as a gas condensing boiler.
        /// </summary>
        [XmlEnum("0"),
        RentaRo_EnumAttribute("Chaudière gaz à condensation")]
        Chaudiere_gaz_condensation = 0,

        [XmlEnum("1"),
        RentaRo_EnumAttribute("Chaudière gaz basse température")]
        Chaudiere_gaz_basse_temperature = 1,

        [XmlEnum("2"),
        RentaRo_EnumAttribute("Chaudière gaz standard")]
        Chaudiere_gaz_standard = 2,

        [XmlEnum("3"),
        RentaRo_EnumAttribute("Chaudière fioul à condensation")]
        Chaudiere_fioul_condensation = 3,

        [XmlEnum("4"),
        RentaRo_EnumAttribute("Chaudière fioul basse température")]
        Chaudiere_fioul_basse_temperature = 4,

        [XmlEnum("5"),
        RentaRo_EnumAttribute("Chaudière fioul standard")]
        Chaudiere_fioul_standard = 5,

        [XmlEnum("6"),
        RentaRo_EnumAttribute("Chaudière bois")]
        Chaudiere_bois = 6,

        [XmlEnum("7"),
        RentaRo_EnumAttribute("Radiateur gaz")]
        Radiateur_gaz = 7,

        [XmlEnum("8"),
        RentaRo_EnumAttribute("Chauffe eau gaz")]
        Chauffe_eau_gaz = 8,

        /// <summary>
        /// Values 9 and 10 split into standard and condensing what E_Generateur holds under the
        /// single value 105, Accumulateur_Gaz.
        /// </summary>
        [XmlEnum("9"),
        RentaRo_EnumAttribute("Accumulateur gaz standard")]
        Accumulateur_gaz_standard = 9,

        [XmlEnum("10"),
        RentaRo_EnumAttribute("Accumulateur gaz à condensation")]
        Accumulateur_gaz_condensation = 10,

        [XmlEnum("11"),
        RentaRo_EnumAttribute("Générateur d'air chaud standard")]
        Generateur_air_chaud_standard = 11,

        [XmlEnum("12"),
        RentaRo_EnumAttribute("Générateur d'air chaud à condensation")]
        Generateur_air_chaud_condensation = 12,

        [XmlEnum("13"),
        RentaRo_EnumAttribute("Tube radiant")]
        Tube_radiant = 13,

        [XmlEnum("14"),
        RentaRo_EnumAttribute("Panneau radiant")]
        Panneau_radiant = 14
    }
}
