using System.Xml.Serialization;
using RE2020.GARTARADecoration;

namespace RE2020
{
    /// <summary>
    /// Each value n is a set of n test temperatures, and each set is the one below it plus one
    /// more. For example, 1 is 8.5°C, 2 adds 3.5°C and 3 adds 13.5°C. Labels list temperatures in
    /// the order they were added, not sorted, so 3.5°C comes after 8.5°C.
    /// </summary>
    [System.Runtime.Serialization.DataContractAttribute()]
    public enum E_Temperatures_Amont_Eau_De_Nappe_Eau
    {
        /// <summary>
        /// XmlSerializer writes and reads the XmlEnum text "0", not the member name. Renaming a
        /// member leaves stored XML readable; changing this text or giving it to another member
        /// does not. Text that matches no member makes deserialization throw.
        /// </summary>
        [XmlEnum("0")]
        Sans_objet = 0,
        /// <summary>
        /// Correspond à 8.5°C
        /// </summary>
        [XmlEnum("1")]
        [RentaRo_Enum("8.5°C")]
        Huit_Point_Cinq_celsius = 1,
        /// <summary>
        /// Correspond à 8.5°C, 3.5°C
        /// </summary>
        [XmlEnum("2")]
        [RentaRo_Enum("8.5°C, 3.5°C")]
        Huit_Point_Cinq_Trois_Point_Cinq_celsius = 2,
        /// <summary>
        /// Correspond à 8.5°C, 3.5°C, 13.5°C
        /// </summary>
        [XmlEnum("3")]
        [RentaRo_Enum("8.5°C, 3.5°C, 13.5°C")]
        Huit_Point_Cinq_Trois_Point_Cinq_Treize_Point_Cinq_celsius = 3,
        /// <summary>
        /// Correspond à 8.5°C, 3.5°CC, 13.5°C, 18.5°C
        /// </summary>
        [XmlEnum("4")]
        [RentaRo_Enum("8.5°C, 3.5°CC, 13.5°C, 18.5°C")]
        Huit_Point_Cinq_Trois_Point_Cinq_Treize_Point_Cinq_Dixhuit_Point_Cinq_celsius = 4,
    }


    /// <summary>
    /// Labels here are sorted ascending. 1 is 8.5°C, 2 is 3.5 and 8.5°C, and 3 adds 13.5°C. Through
    /// value 3 these are the same sets as E_Temperatures_Amont_Eau_De_Nappe_Eau in a different
    /// label order.
    /// </summary>
    public enum E_Temperatures_Amont_Eau_De_Nappe_Eau_Ch
    {
        /// <summary>
        /// Zero is default(T), so a field never assigned reads as Sans_objet. It is the only member
        /// with no RentaRo_Enum label.
        /// </summary>
        [XmlEnum("0")]
        Sans_objet = 0,
        /// <summary>
        /// Correspond à 8.5°C
        /// </summary>
        [XmlEnum("1")]
        [RentaRo_Enum("8.5°C")]
        Huit_Point_Cinq_celsius = 1,
        /// <summary>
        /// Correspond à 3.5°C, 8.5°C
        /// </summary>
        [XmlEnum("2")]
        [RentaRo_Enum("3.5°C, 8.5°C")]
        Trois_Point_Cinq_Huit_Point_Cinq_celsius = 2,
        /// <summary>
        /// Correspond à 3.5°C, 8.5°C, 13.5°C
        /// </summary>
        [XmlEnum("3")]
        [RentaRo_Enum("3.5°C, 8.5°C, 13.5°C")]
        Trois_Point_Cinq_Huit_Point_Cinq_Treize_Point_Cinq_celsius = 3,
        /// <summary>
        /// Correspond à 3.5°C, 8.5°C, 13.5°C, 18.5°C
        /// </summary>
        [XmlEnum("4")]
        [RentaRo_Enum("3.5°C, 8.5°C, 13.5°C, 18.5°C")]
        Trois_Point_Cinq_Huit_Point_Cinq_Treize_Point_Cinq_Dixhuit_Point_Cinq_celsius = 4,
    }


    /// <summary>
    /// From value 2 up, the set runs from 3.5°C in 5°C steps. For example, 4 is 3.5, 8.5, 13.5 and
    /// 18.5°C.
    /// </summary>
    [System.Runtime.Serialization.DataContractAttribute()]
    public enum E_Temperatures_Amont_Eau_De_Nappe_Eau_Ecs
    {
        /// <summary>
        /// XmlSerializer output comes from the XmlEnum text, and the shown text comes from
        /// RentaRo_Enum. The member name is part of neither, so read a member's temperatures from
        /// its label.
        /// </summary>
        [XmlEnum("0")]
        Sans_objet = 0,
        /// <summary>
        /// Correspond à 8.5°C
        /// </summary>
        [XmlEnum("1")]
        [RentaRo_Enum("8.5°C")]
        Huit_Point_Cinq_Celsius = 1,
        /// <summary>
        /// Correspond à 3.5°C, 8.5°C
        /// </summary>
        [XmlEnum("2")]
        [RentaRo_Enum("3.5°C, 8.5°C")]
        Huit_Point_Cinq_Trois_Point_Cinq_Celsius = 2,
        /// <summary>
        /// Correspond à 8.5°C, 3.5°C, 13.5°C
        /// </summary>
        [XmlEnum("3")]
        [RentaRo_Enum("3.5°C, 8.5°C, 13.5°C")]
        Treize_Point_Cinq_Huit_Point_Cinq_Trois_Point_Cinq_Celsius = 3,
        /// <summary>
        /// Correspond à 3.5°C, 8.5°C, 13.5°C, 18.5°C
        /// </summary>
        [XmlEnum("4")]
        [RentaRo_Enum("3.5°C, 8.5°C, 13.5°C, 18.5°C")]
        DixHuit_Point_Cinq_Treize_Poit_Cinq_Huit_Point_Cinq_Trois_Point_Cinq_Celsius = 4,
    }

    
    /// <summary>
    /// The sets sit on a 5°C grid from 7.5°C to 22.5°C and are added in the order 12.5, 17.5, 7.5,
    /// 22.5°C. Each label is sorted ascending, so 7.5°C leads from value 3 on.
    /// </summary>
    [System.Runtime.Serialization.DataContractAttribute()]
    public enum E_Temperatures_Amont_Eau_De_Nappe_Eau_Fr
    {
        [XmlEnum("0")]
        Sans_objet = 0,
        /// <summary>
        /// Correspond à 12.5°C
        /// </summary>
        [XmlEnum("1")]
        [RentaRo_Enum("12.5°C")]
        Douze_Point_Cinq_celsius = 1,
        /// <summary>
        /// Correspond à 12.5°C, 17.5°C
        /// </summary>
        [XmlEnum("2")]
        [RentaRo_Enum("12.5°C, 17.5°C")]
        Douze_Point_Cinq_DixSept_Cinq_celsius = 2,
        /// <summary>
        /// Correspond à 7.5°C, 12.5°C, 17.5°C
        /// </summary>
        [XmlEnum("3")]
        [RentaRo_Enum("7.5°C, 12.5°C, 17.5°C")]
        Sept_Point_Cinq_Douze_Point_Cinq_DixSept_Cinq_celsius = 3,
        /// <summary>
        /// Correspond à 7.5°C, 12.5°C, 17.5°C, 22.5°C
        /// </summary>
        [XmlEnum("4")]
        [RentaRo_Enum("7.5°C, 12.5°C, 17.5°C, 22.5°C")]
        Sept_Point_Cinq_Douze_Point_Cinq_DixSept_Cinq_VingtDeux_Point_Cinq_celsius = 4,
    }


    /// <summary>
    /// Temperatures are added in the order 7.5, 2.5, 12.5, 17.5°C, and labels keep that order.
    /// Value 4 covers 2.5°C to 17.5°C in 5°C steps.
    /// </summary>
    [System.Runtime.Serialization.DataContractAttribute()]
    public enum E_Temperatures_Amont_Eau_Eau
    {
        [XmlEnum("0")]
        Sans_objet = 0,
        /// <summary>
        /// Correspond à 7.5°C
        /// </summary>
        [XmlEnum("1")]
        [RentaRo_Enum("7.5°C")]
        Sept_et_demi_celsius = 1,
        /// <summary>
        /// Correspond à 7.5°C, 2.5°C
        /// </summary>
        [XmlEnum("2")]
        [RentaRo_Enum("7.5°C, 2.5°C")]
        Sept_et_demi_celsius_Deux_et_demi_celsius = 2,
        /// <summary>
        /// Correspond à 7.5°C, 2.5°C, 12.5°C
        /// </summary>
        [XmlEnum("3")]
        [RentaRo_Enum("7.5°C, 2.5°C, 12.5°C")]
        Sept_et_demi_celsius_Deux_et_demi_celsius_Douze_et_demi_celsius = 3,
        /// <summary>
        /// Correspond à 7.5°C, 2.5°C, 12.5°C, 17.5°C
        /// </summary>
        [XmlEnum("4")]
        [RentaRo_Enum("7.5°C, 2.5°C, 12.5°C, 17.5°C")]
        Sept_et_demi_celsius_Deux_et_demi_celsius_Douze_et_demi_celsius_Dix_Spet_et_demi_celsius = 4,
    }


    /// <summary>
    /// The grid step is 10°C. Temperatures are added as 32.5, 22.5, 12.5, 2.5 and then 42.5°C, so
    /// value 5 spans 2.5°C to 42.5°C. Each value holds the same temperatures as in
    /// E_Temperatures_Amont_Eau_Tour, listed ascending here.
    /// </summary>
    [System.Runtime.Serialization.DataContractAttribute()]
    public enum E_Temperatures_Amont_Eau_Eau_Fr
    {
        [XmlEnum("0")]
        Sans_objet = 0,
        /// <summary>
        /// Correspond à 32.5°C
        /// </summary>
        [XmlEnum("1")]
        [RentaRo_Enum("32.5°C")]
        Trente_Deux_Point_Cinq_Celsius = 1,
        /// <summary>
        /// Correspond à 22.5°C, 32.5°C
        /// </summary>
        [XmlEnum("2")]
        [RentaRo_Enum("22.5°C, 32.5°C")]
        VingtDeux_Point_Cinq_Trente_Deux_Point_Cinq_Celsius = 2,
        /// <summary>
        /// Correspond à 12.5°C, 22.5°C, 32.5°C
        /// </summary>
        [XmlEnum("3")]
        [RentaRo_Enum("12.5°C, 22.5°C, 32.5°C")]
        Douze_Point_Cinq_VingtDeux_Point_Cinq_Trente_Deux_Point_Cinq_Celsius = 3,
        /// <summary>
        /// Correspond à 2.5°C, 12.5°C, 22.5°C, 32.5°C
        /// </summary>
        [XmlEnum("4")]
        [RentaRo_Enum("2.5°C, 12.5°C, 22.5°C, 32.5°C")]
        Deux_Point_Cinq_Douze_Point_Cinq_VingtDeux_Point_Cinq_Trente_Deux_Point_Cinq_Celsius = 4,
        /// <summary>
        /// Correspond à 2.5°C, 12.5°C, 22.5°C, 32.5°C, 42.5°C
        /// </summary>
        [XmlEnum("5")]
        [RentaRo_Enum("2.5°C, 12.5°C, 22.5°C, 32.5°C, 42.5°C")]
        Deux_Point_Cinq_Douze_Point_Cinq_VingtDeux_Point_Cinq_Trente_Deux_Point_Cinq_QuaranteDeux_Point_Cinq_Celsius = 5,
    }


    /// <summary>
    /// Five temperatures on a 5°C grid from -6.5°C to 13.5°C, added as -1.5, 3.5, 8.5, -6.5 and
    /// 13.5°C. Labels keep that order, so -6.5°C appears after 8.5°C.
    /// </summary>
    [System.Runtime.Serialization.DataContractAttribute()]
    public enum E_Temperatures_Amont_Eau_Glycolee_Eau
    {
        [XmlEnum("0")]
        Sans_objet = 0,
        /// <summary>
        /// Correspond à -1.5°C
        /// </summary>
        [XmlEnum("1")]
        [RentaRo_Enum("-1.5°C")]
        Moins_Un_Point_Cinq_Celsius = 1,
        /// <summary>
        /// Correspond à -1.5°C, 3.5°C
        /// </summary>
        [XmlEnum("2")]
        [RentaRo_Enum("-1.5°C, 3.5°C")]
        Moins_Un_Point_Cinq_Trois_Point_Cinq_Celsius = 2,
        /// <summary>
        /// Correspond à -1.5°C, 3.5°C, 8.5°C
        /// </summary>
        [XmlEnum("3")]
        [RentaRo_Enum("-1.5°C, 3.5°C,  8.5°C")]
        Moins_Un_Point_Cinq_Trois_Point_Cinq_Huit_Point_Cinq_Celsius = 3,
        /// <summary>
        /// Correspond à -1.5°C, 3.5°C, 8.5°C, -6.5°C
        /// </summary>
        [XmlEnum("4")]
        [RentaRo_Enum("-1.5°C, 3.5°C, 8.5°C, -6.5°C")]
        Moins_Un_Point_Cinq_Trois_Point_Cinq_Huit_Point_Cinq_Moins_Six_Point_Cinq_Celsius = 4,
        /// <summary>
        /// Correspond à -1.5°C, 3.5°C, 8.5°C, -6.5°C, 13.5°C
        /// </summary>
        [XmlEnum("5")]
        [RentaRo_Enum("-1.5°C, 3.5°C, 8.5°C, -6.5°C, 13.5°C")]
        Moins_Un_Point_Cinq_Trois_Point_Cinq_Huit_Point_Cinq_Moins_Six_Point_Cinq_Treize_Cinq_Celsius = 5,
    }


    /// <summary>
    /// Every value carries the same label as in E_Temperatures_Amont_Eau_Glycolee_Eau. This is a
    /// separate type, so editing one list leaves the other unchanged.
    /// </summary>
    public enum E_Temperatures_Amont_Eau_Glycolee_Eau_Ch
    {
        [XmlEnum("0")]
        Sans_objet = 0,
        /// <summary>
        /// Correspond à -1.5°C
        /// </summary>
        [XmlEnum("1")]
        [RentaRo_Enum("-1.5°C")]
        Moins_Un_Point_Cinq_Celsius = 1,
        /// <summary>
        /// Correspond à -1.5°C, 3.5°C
        /// </summary>
        [XmlEnum("2")]
        [RentaRo_Enum("-1.5°C, 3.5°C")]
        Moins_Un_Point_Cinq_Trois_Point_Cinq_Celsius = 2,
        /// <summary>
        /// Correspond à -1.5°C, 3.5°C, 8.5°C
        /// </summary>
        [XmlEnum("3")]
        [RentaRo_Enum("-1.5°C, 3.5°C,  8.5°C")]
        Moins_Un_Point_Cinq_Trois_Point_Cinq_Huit_Point_Cinq_Celsius = 3,
        /// <summary>
        /// Correspond à -1.5°C, 3.5°C, 8.5°C, -6.5°C
        /// </summary>
        [XmlEnum("4")]
        [RentaRo_Enum("-1.5°C, 3.5°C, 8.5°C, -6.5°C")]
        Moins_Un_Point_Cinq_Trois_Point_Cinq_Huit_Point_Cinq_Moins_Six_Point_Cinq_Celsius = 4,
        /// <summary>
        /// Correspond à -1.5°C, 3.5°C, 8.5°C, -6.5°C, 13.5°C
        /// </summary>
        [XmlEnum("5")]
        [RentaRo_Enum("-1.5°C, 3.5°C, 8.5°C, -6.5°C, 13.5°C")]
        Moins_Un_Point_Cinq_Trois_Point_Cinq_Huit_Point_Cinq_Moins_Six_Point_Cinq_Treize_Cinq_Celsius = 5,
    }


    /// <summary>
    /// Labels match E_Temperatures_Amont_Eau_Glycolee_Eau value for value. A change there is not
    /// carried over here.
    /// </summary>
    [System.Runtime.Serialization.DataContractAttribute()]
    public enum E_Temperatures_Amont_Eau_Glycolee_Eau_Ecs
    {
        [XmlEnum("0")]
        Sans_objet = 0,
        /// <summary>
        /// Correspond à -1.5°C
        /// </summary>
        [XmlEnum("1")]
        [RentaRo_Enum("-1.5°C")]
        Moins_Un_Point_Cinq_Celsius = 1,
        /// <summary>
        /// Correspond à -1.5°C, 3.5°C
        /// </summary>
        [XmlEnum("2")]
        [RentaRo_Enum("-1.5°C, 3.5°C")]
        Moins_Un_Point_Cinq_Trois_Point_Cinq_Celsius = 2,
        /// <summary>
        /// Correspond à -1.5°C, 3.5°C, 8.5°C
        /// </summary>
        [XmlEnum("3")]
        [RentaRo_Enum("-1.5°C, 3.5°C,  8.5°C")]
        Moins_Un_Point_Cinq_Trois_Point_Cinq_Huit_Point_Cinq_Celsius = 3,
        /// <summary>
        /// Correspond à -1.5°C, 3.5°C, 8.5°C, -6.5°C
        /// </summary>
        [XmlEnum("4")]
        [RentaRo_Enum("-1.5°C, 3.5°C, 8.5°C, -6.5°C")]
        Moins_Un_Point_Cinq_Trois_Point_Cinq_Huit_Point_Cinq_Moins_Six_Point_Cinq_Celsius = 4,
        /// <summary>
        /// Correspond à -1.5°C, 3.5°C, 8.5°C, -6.5°C, 13.5°C
        /// </summary>
        [XmlEnum("5")]
        [RentaRo_Enum("-1.5°C, 3.5°C, 8.5°C, -6.5°C, 13.5°C")]
        Moins_Un_Point_Cinq_Trois_Point_Cinq_Huit_Point_Cinq_Moins_Six_Point_Cinq_Treize_Cinq_Celsius = 5,
    }


    /// <summary>
    /// The sets start at -2.5°C and add 5°C each step. Value n ends at -2.5 + 5 × (n − 1)°C; for
    /// example, 5 ends at 17.5°C.
    /// </summary>
    public enum E_Temperatures_Amont_Eau_Glycolee_Eau_GAHP
    {
        [XmlEnum("0")]
        Sans_objet = 0,
        /// <summary>
        /// Correspond à -2.5°C
        /// </summary>
        [XmlEnum("1")]
        [RentaRo_Enum("-2.5°C")]
        Moins_Deux_et_demi_celsius = 1,
        /// <summary>
        /// Correspond à -2.5°C, 2.5°C
        /// </summary>
        [XmlEnum("2")]
        [RentaRo_Enum("-2.5°C, 2.5°C")]
        Moins_Deux_et_demi_celsius_Deux_et_demi_celsius = 2,
        /// <summary>
        /// Correspond à -2.5°C, 2.5°C, 7.5°C
        /// </summary>
        [XmlEnum("3")]
        [RentaRo_Enum("-2.5°C, 2.5°C, 7.5°C")]
        Moins_Deux_et_demi_celsius_Deux_et_demi_celsius_Sept_et_demi_celsius = 3,
        /// <summary>
        /// Correspond à -2.5°C, 2.5°C, 7.5°C, 12.5°C
        /// </summary>
        [XmlEnum("4")]
        [RentaRo_Enum("-2.5°C, 2.5°C, 7.5°C, 12.5°C")]
        Moins_Deux_et_demi_celsius_Deux_et_demi_celsius_Sept_et_demi_celsius_Douze_et_demi_celsius = 4,
        /// <summary>
        /// Correspond à -2.5°C, 2.5°C, 7.5°C, 12.5°C, 17.5°C
        /// </summary>
        [XmlEnum("5")]
        [RentaRo_Enum("-2.5°C, 2.5°C, 7.5°C, 12.5°C, 17.5°C")]
        Moins_Deux_et_demi_celsius_Deux_et_demi_celsius_Sept_et_demi_celsius_Douze_et_demi_celsius_Dix_Spet_et_demi_celsius = 5,
    }


    /// <summary>
    /// These are the same temperatures as E_Temperatures_Amont_Eau_Eau_Fr at each value. The label
    /// keeps the order of addition, so 42.5°C comes last in value 5 and 2.5°C comes before it.
    /// </summary>
    [System.Runtime.Serialization.DataContractAttribute()]
    public enum E_Temperatures_Amont_Eau_Tour
    {
        [XmlEnum("0")]
        Sans_objet = 0,
        /// <summary>
        /// Correspond à 32.5°C
        /// </summary>
        [XmlEnum("1")]
        [RentaRo_Enum("32.5°C")]
        Trente_deux_et_demi_celsius = 1,
        /// <summary>
        /// Correspond à 32.5°C,22.5°C
        /// </summary>
        [XmlEnum("2")]
        [RentaRo_Enum("32.5°C, 22.5°C")]
        Trente_deux_et_demi_celsius_Vignt_deux_et_demi_celsius = 2,
        /// <summary>
        /// Correspond à 32.5°C,22.5°C,12.5°C
        /// </summary>
        [XmlEnum("3")]
        [RentaRo_Enum("32.5°C, 22.5°C, 12.5°C")]
        Trente_deux_et_demi_celsius_Vignt_deux_et_demi_celsius_Douze_et_demi_celsius = 3,
        /// <summary>
        /// Correspond à 32.5°C,22.5°C,12.5°C,2.5°C
        /// </summary>
        [XmlEnum("4")]
        [RentaRo_Enum("32.5°C, 22.5°C, 12.5°C, 2.5°C")]
        Trente_deux_et_demi_celsius_Vignt_deux_et_demi_celsius_Douze_et_demi_celsius_Deux_et_demi_celsius = 4,
        /// <summary>
        /// Correspond à 32.5°C,22.5°C,12.5°C,2.5°C,42.5°C
        /// </summary>
        [XmlEnum("5")]
        [RentaRo_Enum("32.5°C, 22.5°C, 12.5°C, 2.5°C, 42.5°C")]
        Trente_deux_et_demi_celsius_Vignt_deux_et_demi_celsius_Douze_et_demi_celsius_Deux_et_demi_celsius_Quarante_et_demi_celsius = 5,
    }
    /// <remarks>
    /// Temperature du réseau amont d'eau, sachant les températures d'emploi de l'IU
    /// </remarks>
    public enum E_Temperatures_Amont_Ecs
    {
        /// <summary>
        /// Unlike most lists in this file, zero here has a "Sans objet" label. The sets use whole
        /// degrees: 7, then 2, 20, -7 and 35°C, each label sorted ascending.
        /// </summary>
        [XmlEnum("0")]
        [RentaRo_Enum("Sans objet")]
        Sans_objet = 0,
        /// <summary>
        /// The XML text and the integer value match for every member. Stored files carry only the
        /// digit.
        /// </summary>
        [XmlEnum("1")]
        [RentaRo_Enum("7°C")]
        Sept_celcius = 1,
        [XmlEnum("2")]
        [RentaRo_Enum("2°C, 7°C")]
        Sept_et_Deux_celsius = 2,
        [XmlEnum("3")]
        [RentaRo_Enum("2°C, 7°C, 20°C")]
        Sept_et_Deux_et_Vingt_celsius = 3,
        [XmlEnum("4")]
        [RentaRo_Enum("-7°C, 2°C, 7°C, 20°C")]
        Sept_et_Deux_et_Vingt_et_Moins_Sept_celsius = 4,  
        [XmlEnum("5")]
        [RentaRo_Enum("-7°C, 2°C, 7°C, 20°C, 35°C")]
        Sept_et_Deux_et_Vingt_et_Moins_Sept_et_Trente_Cinq_celsius = 5,
    }


    
    /// <remarks>
    /// Temperature du réseau amont d'eau, sachant les températures d'emploi de l'IU
    /// </remarks>
    public enum E_Temperatures_Amont_Jalvavik
    {
        /// <summary>
        /// Temperatures are added as 8.5, 18.5, -1.5, 48.5 and -6.5°C, and labels keep that order.
        /// The label for value 5 therefore ends with its lowest temperature.
        /// </summary>
        [XmlEnum("0")]
        [RentaRo_Enum("Sans objet")]
        Sans_objet = 0,
        [XmlEnum("1")]
        [RentaRo_Enum("8.5°C")]
        Huit_et_demi_celsius = 1,
        [XmlEnum("2")]
        [RentaRo_Enum("8.5°C, 18.5°C")]
        Huit_et_demi_Dix_huit_et_demi_celcius = 2,
        [XmlEnum("3")]
        [RentaRo_Enum("8.5°C, 18.5°C, -1.5°C")]
        Huit_et_demi_Dix_huit_et_demi_Moins_Un_et_demi_celcius = 3,
        [XmlEnum("4")]
        [RentaRo_Enum("8.5°C, 18.5°C, -1.5°C, 48.5°C")]
        Huit_et_demi_Dix_huit_et_demi_Moins_Un_et_demi_Quarante_huit_et_demi_celcius = 4,  
        [XmlEnum("5")]
        [RentaRo_Enum("8.5°C, 18.5°C, -1.5°C, 48.5°C, -6.5°C")]
        Huit_et_demi_Dix_huit_et_demi_Moins_Un_et_demi_Quarante_huit_et_demi_Moins_Six_et_demi_celcius = 5,
    }


    /// <summary>
    /// Value n adds one temperature on a 10°C grid, in the order 35, 25, 15, 5, 45°C, with labels
    /// sorted ascending. For example, 4 is 5 to 35°C and 5 adds 45°C.
    /// </summary>
    [System.Runtime.Serialization.DataContractAttribute()]
    public enum E_Temperatures_Amont_Refroidisseur_Air_Exterieur_Eau_Fr
    {
        [XmlEnum("0")]
        Sans_objet = 0,
        /// <summary>
        /// Correspond à 35°C
        /// </summary>
        [XmlEnum("1")]
        [RentaRo_Enum("35°C")]
        TrenteCinq_celsius = 1,
        /// <summary>
        /// Correspond à 25°C, 35°C
        /// </summary>
        [XmlEnum("2")]
        [RentaRo_Enum("25°C, 35°C")]
        VingtCinq_TrenteCinq_celsius = 2,
        /// <summary>
        /// Correspond à 15°C, 25°C, 35°C
        /// </summary>
        [XmlEnum("3")]
        [RentaRo_Enum("15°C, 25°C, 35°C")]
        Quinze_VingtCinq_TrenteCinq_celsius = 3,
        /// <summary>
        /// Correspond à 5°C, 15°C, 25°C, 35°C
        /// </summary>
        [XmlEnum("4")]
        [RentaRo_Enum("5°C, 15°C, 25°C, 35°C")]
        Cinq_Quinze_VingtCinq_TrenteCinq_celsius = 4,
        /// <summary>
        /// Correspond à 5°C, 15°C, 25°C, 35°C, 45°C
        /// </summary>
        [XmlEnum("5")]
        [RentaRo_Enum("5°C, 15°C, 25°C, 35°C, 45°C")]
        Cinq_Quinze_VingtCinq_TrenteCinq_QuranteCinq_celsius = 5,
    }
    

    /// <summary>
    /// The sets are 4°C, then 1.5, -4 and 6.5°C added in turn, with labels sorted ascending. The
    /// gaps are not regular: 5.5, 2.5 and 2.5°C.
    /// </summary>
    [System.Runtime.Serialization.DataContractAttribute()]
    public enum E_Temperatures_Amont_Sol_Eau_Ch
    {
        /// <summary>
        /// As in the other lists, zero means no set and has no label.
        /// </summary>
        [XmlEnum("0")]
        Sans_objet = 0,
        /// <summary>
        /// Correspond à 4°C
        /// </summary>
        [XmlEnum("1")]
        [RentaRo_Enum("4°C")]
        Quatre_celsius = 1,
        /// <summary>
        /// Correspond à 4°C, 1.5°C
        /// </summary>
        [XmlEnum("2")]
        [RentaRo_Enum("1.5°C, 4°C")]
        Un_Et_Demi_Quatre_celsius = 2,
        /// <summary>
        /// Correspond à 4°C, 1.5°C, -4°C
        /// </summary>
        [XmlEnum("3")]
        [RentaRo_Enum("-4°C, 1.5°C, 4°C")]
        Moins_Quatre_Un_Et_Demi_Quatre_celsius = 3,
        /// <summary>
        /// Correspond à 4°C, 1.5°C, -4°C, 6.5°C
        /// </summary>
        [XmlEnum("4")]
        [RentaRo_Enum("-4°C, 1.5°C, 4°C, 6.5°C")]
        Moins_Quatre_Un_Et_Demi_Quatre_Six_Et_Demi_celsius = 4,
    }


    /// <summary>
    /// Labels match E_Temperatures_Amont_Sol_Eau_Ch value for value, but the two types are
    /// maintained apart.
    /// </summary>
    [System.Runtime.Serialization.DataContractAttribute()]
    public enum E_Temperatures_Amont_Sol_Eau_Ecs
    {
        [XmlEnum("0")]
        Sans_objet = 0,
        /// <summary>
        /// Correspond à 4°C
        /// </summary>
        [XmlEnum("1")]
        [RentaRo_Enum("4°C")]
        Quatre_celsius = 1,
        /// <summary>
        /// Correspond à 4°C, 1.5°C
        /// </summary>
        [XmlEnum("2")]
        [RentaRo_Enum("1.5°C, 4°C")]
        Un_Et_Demi_Quatre_celsius = 2,
        /// <summary>
        /// Correspond à 4°C, 1.5°C, -4°C
        /// </summary>
        [XmlEnum("3")]
        [RentaRo_Enum("-4°C, 1.5°C, 4°C")]
        Moins_Quatre_Un_Et_Demi_Quatre_celsius = 3,
        /// <summary>
        /// Correspond à 4°C, 1.5°C, -4°C, 6.5°C
        /// </summary>
        [XmlEnum("4")]
        [RentaRo_Enum("-4°C, 1.5°C, 4°C, 6.5°C")]
        Moins_Quatre_Un_Et_Demi_Quatre_Six_Et_Demi_celsius = 4,
    }


    /// <summary>
    /// This is the third list with the same sets as E_Temperatures_Amont_Sol_Eau_Ch. Edits must be
    /// made in each type.
    /// </summary>
    [System.Runtime.Serialization.DataContractAttribute()]
    public enum E_Temperatures_Amont_Sol_Sol_Ch
    {
        [XmlEnum("0")]
        Sans_objet = 0,
        /// <summary>
        /// Correspond à 4°C
        /// </summary>
        [XmlEnum("1")]
        [RentaRo_Enum("4°C")]
        Quatre_celsius = 1,
        /// <summary>
        /// Correspond à 4°C, 1.5°C
        /// </summary>
        [XmlEnum("2")]
        [RentaRo_Enum("1.5°C, 4°C")]
        Un_Et_Demi_Quatre_celsius = 2,
        /// <summary>
        /// Correspond à 4°C, 1.5°C, -4°C
        /// </summary>
        [XmlEnum("3")]
        [RentaRo_Enum("-4°C, 1.5°C, 4°C")]
        Moins_Quatre_Un_Et_Demi_Quatre_celsius = 3,
        /// <summary>
        /// Correspond à 4°C, 1.5°C, -4°C, 6.5°C
        /// </summary>
        [XmlEnum("4")]
        [RentaRo_Enum("-4°C, 1.5°C, 4°C, 6.5°C")]
        Moins_Quatre_Un_Et_Demi_Quatre_Six_Et_Demi_celsius = 4,
    }


    /// <remarks>
    /// Temperature du réseau en aval de l'IU
    /// </remarks>
    public enum E_Temperatures_Aval
    {
        /// <summary>
        /// Zero carries a "Sans objet" label here. Temperatures are added as 15, 10, 20, 2 and
        /// 26°C, and labels keep that order.
        /// </summary>
        [XmlEnum("0")]
        [RentaRo_Enum("Sans objet")]
        Sans_objet = 0,
        [XmlEnum("1")]
        [RentaRo_Enum("15°C")]
        Quinze_celsius = 1,
        [XmlEnum("2")]
        [RentaRo_Enum("15°C, 10°C")]
        Quinze_et_Dix_celcius = 2,
        [XmlEnum("3")]
        [RentaRo_Enum("15°C, 10°C, 20°C")]
        Quinze_et_Dix_et_Vingt_celcius = 3,
        [XmlEnum("4")]
        [RentaRo_Enum("15°C, 10°C, 20°C, 2°C")]
        Quinze_et_Dix_celcius_Vingt_et_Deux_celcius = 4,  
        [XmlEnum("5")]
        [RentaRo_Enum("15°C, 10°C, 20°C, 2°C, 26°C")]
        Quinze_et_Dix_et_Vingt_et_Deux_et_Vingt_Six_celcius = 5,
    }


    /// <summary>
    /// Seven values, the longest list in this file. Temperatures sit on a 10°C grid from 5°C to
    /// 65°C, added as 45, 35, 25, 55, 15, 65 and 5°C, so value 7 covers the whole grid.
    /// </summary>
    [System.Runtime.Serialization.DataContractAttribute()]
    public enum E_Temperatures_Aval_Air_Ambiant_Eau_Ecs
    {
        /// <summary>
        /// The zero member is named Aucune here, but it still serializes as "0" and is the default
        /// value.
        /// </summary>
        [XmlEnum("0")]
        Aucune = 0,
        /// <summary>
        /// Correspond à 45°C
        /// </summary>
        [XmlEnum("1")]
        [RentaRo_Enum("45°C")]
        Quarante_Cinq_celsius = 1,
        /// <summary>
        /// Correspond à 45°C, 35°C
        /// </summary>
        [XmlEnum("2")]
        [RentaRo_Enum("45°C, 35°C")]
        Quarante_Cinq_et_Trente_Cinq_celsius = 2,
        /// <summary>
        /// Correspond à 45°C, 35°C, 25°C
        /// </summary>
        [XmlEnum("3")]
        [RentaRo_Enum("45°C, 35°C, 25°C")]
        Quarante_Cinq_et_Trente_Cinq_et_Vingt_Cinq_celsius = 3,
        /// <summary>
        /// Correspond à 45°C, 35°C, 25°C, 55°C
        /// </summary>
        [XmlEnum("4")]
        [RentaRo_Enum("45°C, 35°C, 25°C, 55°C")]
        Cinquante_Cinq_Quarante_Cinq_et_Trente_Cinq_et_Vingt_Cinq_celsius = 4,
        /// <summary>
        /// Correspond à 45°C, 35°C, 25°C, 55°C, 15°C
        /// </summary>
        [XmlEnum("5")]
        [RentaRo_Enum("45°C, 35°C, 25°C, 55°C, 15°C")]
        Cinquante_Cinq_Quarante_Cinq_et_Trente_Cinq_et_Vingt_Cinq_et_Quinze_celsius = 5,
        /// <summary>
        /// Correspond à 45°C, 35°C, 25°C, 55°C, 15°C, 65°C
        /// </summary>
        [XmlEnum("6")]
        [RentaRo_Enum("45°C, 35°C, 25°C, 55°C, 15°C, 65°C")]
        Soixante_Cinq_Cinquante_Cinq_Quarante_Cinq_et_Trente_Cinq_et_Vingt_Cinq_et_Quinze_celsius = 6,
        /// <summary>
        /// Correspond à 45°C, 35°C, 25°C, 55°C, 15°C, 65°C, 5°C
        /// </summary>
        [XmlEnum("7")]
        [RentaRo_Enum("45°C, 35°C, 25°C, 55°C, 15°C, 65°C, 5°C")]
        Soixante_Cinq_Cinquante_Cinq_Quarante_Cinq_et_Trente_Cinq_et_Vingt_Cinq_et_Quinze_et_Cinq_celsius = 7,
    }


    /// <summary>
    /// Temperatures are added as 32.5, 42.5, 51, 23.5 and 60°C, and labels are sorted ascending, so
    /// 23.5°C leads from value 4 on. The steps between them are 9 or 10°C.
    /// </summary>
    [System.Runtime.Serialization.DataContractAttribute()]
    public enum E_Temperatures_Aval_Air_Eau_Ch
    {
        [XmlEnum("0")]
        Sans_objet = 0,
        /// <summary>
        /// Correspond à 32.5°C
        /// </summary>
        [XmlEnum("1")]
        [RentaRo_Enum("32.5°C")]
        Trente_deux_et_demi_celsius = 1,
        /// <summary>
        /// Correspond à 32.5°C, 42.5°C
        /// </summary>
        [XmlEnum("2")]
        [RentaRo_Enum("32.5°C, 42.5°C")]
        Trente_deux_et_demi_celsius_Quarante_deux_et_demi_celsius = 2,
        /// <summary>
        /// Correspond à 32.5°C, 42.5°C, 51°C
        /// </summary>
        [XmlEnum("3")]
        [RentaRo_Enum("32.5°C, 42.5°C, 51°C")]
        Trente_deux_et_demi_celsius_Quarante_deux_et_demi_celsius_Cinquante_un_celsius = 3,
        /// <summary>
        /// Correspond à 32.5°C, 42.5°C, 51°C, 23.5°C
        /// </summary>
        [XmlEnum("4")]
        [RentaRo_Enum("23.5°C, 32.5°C, 42.5°C, 51°C")]
        Vingt_trois_et_demi_celsius_Trente_deux_et_demi_celsius_Quarante_deux_et_demi_celsius_Cinquante_un_celsius = 4,
        /// <summary>
        /// Correspond à 32.5°C, 42.5°C, 51°C, 23.5°C, 60°C
        /// </summary>
        [XmlEnum("5")]
        [RentaRo_Enum("23.5°C, 32.5°C, 42.5°C, 51°C, 60°C")]
        Vingt_trois_et_demi_celsius_Trente_deux_et_demi_celsius_Quarante_deux_et_demi_celsius_Cinquante_un_celsius_Soixante_celsius = 5,
    }
}
