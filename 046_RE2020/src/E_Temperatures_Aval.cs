/*
 * Declares enumerations that each encode a choice among growing lists of downstream temperatures,
 * so that a value can be stored as a short numeric code and shown as a readable list. Each enum
 * starts with Sans_objet, serialized as "0". Each later member's XmlEnum code equals the count of
 * temperatures in its RentaRo_Enum label, and that label adds one temperature to the previous
 * member's list. No member has an explicit initializer, so the integer values run 0, 1, 2 in
 * declaration order and match the XML codes. The types share no code or state, and several repeat
 * the same label lists under different names.
 */
using RE2020.GARTARADecoration;
using System.Runtime.Serialization;
using System.Xml.Serialization;

namespace RE2020;

/// <summary>
/// Five levels: code "1" holds only 45°C and each further code appends one value. Code "5"
/// therefore covers 45, 60, 35, 30 and 50°C, and the labels keep that order of addition rather than
/// sorting it.
/// </summary>
[DataContract]
public enum E_Temperatures_Aval_Eau_Eau
{
    /// <summary>
    /// Sans_objet has no RentaRo_Enum label here. It is written to XML as "0" and is also the
    /// enum's default value, so an unset field of this type reads as this member.
    /// </summary>
    [XmlEnum("0")]
    Sans_objet,

    [XmlEnum("1")]
    [RentaRo_Enum("45°C"
    )]
    Quarante_cinq_celsius,

    [XmlEnum("2")]
    [RentaRo_Enum("45°C, 60°C"
    )]
    Quarante_cinq_celsius_Soixante_celsius,

    [XmlEnum("3")]
    [RentaRo_Enum("45°C, 60°C, 35°C"
    )]
    Quarante_cinq_celsius_Soixante_celsius_Trente_cinq_celsius,

    [XmlEnum("4")]
    [RentaRo_Enum("45°C, 60°C, 35°C, 30°C"
    )]
    Quarante_cinq_celsius_Soixante_celsius_Trente_cinq_celsius_Trente_celsius,

    [XmlEnum("5")]
    [RentaRo_Enum("45°C, 60°C, 35°C, 30°C, 50°C"
    )]
    Quarante_cinq_celsius_Soixante_celsius_Trente_cinq_celsius_Trente_celsius_Cinquante_celsius,
}

/// <summary>
/// Same five-level scheme with lower values, from 9.5°C alone up to 4, 9.5, 15, 20.5 and 26°C. The
/// same labels appear in E_Temperatures_Aval_Eau_De_Nappe_Eau_Fr and
/// E_Temperatures_Aval_Refroidisseur_Air_Exterieur_Eau_Fr.
/// </summary>
[DataContract]
public enum E_Temperatures_Aval_Eau_Eau_Fr
{
    [XmlEnum("0")]
    Sans_objet,

    [XmlEnum("1")]
    [RentaRo_Enum("9.5°C"
    )]
    Neuf_Point_Cinq_celsius,

    [XmlEnum("2")]
    [RentaRo_Enum("9.5°C, 20.5°C"
    )]
    Neuf_Point_Cinq_Vingt_Point_Cinq_celsius,

    [XmlEnum("3")]
    [RentaRo_Enum("9.5°C, 15°C, 20.5°C"
    )]
    Neuf_Point_Cinq_Quinze_Vingt_Point_Cinq_celsius,

    [XmlEnum("4")]
    [RentaRo_Enum("9.5°C, 15°C, 20.5°C, 26°C"
    )]
    Neuf_Point_Cinq_Quinze_Vingt_Point_Cinq_VingtSix_celsius,

    /// <summary>
    /// Labels in this enum are sorted ascending, so each added value lands where it falls: 15°C
    /// between 9.5 and 20.5 at code "3", and 4°C first at code "5".
    /// </summary>
    [XmlEnum("5")]
    [RentaRo_Enum("4°C, 9.5°C, 15°C, 20.5°C, 26°C"
    )]
    Quatre_Neuf_Point_Cinq_Quinze_Vingt_Point_Cinq_VingtSix_celsius,
}

/// <summary>
/// Seven levels, the longest lists in the file. Each code adds one value in the order 45, 35, 25,
/// 55, 15, 65, 5°C, and the label keeps that order, so code "7" lists all seven unsorted.
/// </summary>
[DataContract]
public enum E_Temperatures_Aval_Eau_De_Boucle_Eau_Ecs
{
    [XmlEnum("0")]
    Sans_objet,

    [XmlEnum("1")]
    [RentaRo_Enum("45°C"
    )]
    Quarante_Cinq_celsius,

    [XmlEnum("2")]
    [RentaRo_Enum("45°C, 35°C"
    )]
    Quarante_Cinq_et_Trente_Cinq_celsius,

    [XmlEnum("3")]
    [RentaRo_Enum("45°C, 35°C, 25°C"
    )]
    Quarante_Cinq_et_Trente_Cinq_et_vingt_Cinq_celsius,

    [XmlEnum("4")]
    [RentaRo_Enum("45°C, 35°C, 25°C, 55°C"
    )]
    Quarante_Cinq_et_Trente_Cinq_et_vingt_Cinq_et_Cinquante_Cinq_celsius,

    [XmlEnum("5")]
    [RentaRo_Enum("45°C, 35°C, 25°C, 55°C, 15°C"
    )]
    Quarante_Cinq_et_Trente_Cinq_et_vingt_Cinq_et_Cinquante_Cinq_et_Quinze_celsius,

    [XmlEnum("6")]
    [RentaRo_Enum("45°C, 35°C, 25°C, 55°C, 15°C, 65°C"
    )]
    Quarante_Cinq_et_Trente_Cinq_et_vingt_Cinq_et_Cinquante_Cinq_et_Quinze_et_Soixante_Cinq_celsius,

    /// <summary>
    /// Code "7" is the highest level; a stored code above it has no member in this enum.
    /// </summary>
    [XmlEnum("7")]
    [RentaRo_Enum("45°C, 35°C, 25°C, 55°C, 15°C, 65°C, 5°C"
    )]
    Quarante_Cinq_et_Trente_Cinq_et_vingt_Cinq_et_Cinquante_Cinq_et_Quinze_et_Soixante_Cinq_et_Cinq_celsius,
}

/// <summary>
/// Levels go from 20°C down to 5°C, and each label lists its values from highest to lowest.
/// </summary>
[DataContract]
public enum E_Temperatures_Aval_Eau_De_Nappe_Air
{
    [XmlEnum("0")]
    Sans_objet,

    [XmlEnum("1")]
    [RentaRo_Enum("20°C"
    )]
    Vingt_celsius,

    [XmlEnum("2")]
    [RentaRo_Enum("20°C, 15°C"
    )]
    Vingt_Quinze_celsius,

    /// <summary>
    /// Code "3" puts the added 25°C first, which keeps the descending order.
    /// </summary>
    [XmlEnum("3")]
    [RentaRo_Enum("25°C, 20°C, 15°C"
    )]
    Vingt_Cinq_Vingt_Quinze_celsius,

    [XmlEnum("4")]
    [RentaRo_Enum("25°C, 20°C, 15°C, 10°C"
    )]
    Vingt_Cinq_Vingt_Quinze_Dix_celsius,

    [XmlEnum("5")]
    [RentaRo_Enum("25°C, 20°C, 15°C, 10°C, 5°C"
    )]
    Vingt_Cinq_Vingt_Quinze_Dix_Cinq_celsius,
}

/// <summary>
/// Four levels only, codes "0" to "4". The labels are sorted ascending, with 27°C alone at code "1"
/// and 22 to 37°C in 5°C steps at code "4".
/// </summary>
[DataContract]
public enum E_Temperatures_Aval_Eau_De_Nappe_Air_Fr
{
    [XmlEnum("0")]
    Sans_objet,

    [XmlEnum("1")]
    [RentaRo_Enum("27°C"
    )]
    Vingt_Sept_celsius,

    [XmlEnum("2")]
    [RentaRo_Enum("22°C, 27°C"
    )]
    Vingt_Sept_Vingt_Deux_celsius,

    [XmlEnum("3")]
    [RentaRo_Enum("22°C, 27°C, 32°C"
    )]
    Trente_Deux_Vingt_Sept_Vingt_Deux_celsius,

    [XmlEnum("4")]
    [RentaRo_Enum("22°C, 27°C, 32°C, 37°C"
    )]
    Trente_Sept_Trente_Deux_Vingt_Sept_Vingt_Deux_celsius,
}

/// <summary>
/// Levels built on 32.5°C: codes "2" and "3" add 42.5 and 51°C above it, code "4" adds 23.5°C below
/// it, and code "5" adds 60°C. Every label is sorted ascending.
/// </summary>
[DataContract]
public enum E_Temperatures_Aval_Eau_De_Nappe_Eau
{
    [XmlEnum("0")]
    Sans_objet,

    [XmlEnum("1")]
    [RentaRo_Enum("32.5°C"
    )]
    TrenteDeux_Point_Cinq_celsius,

    [XmlEnum("2")]
    [RentaRo_Enum("32.5°C et 42.5°C"
    )]
    TrenteDeux_Point_Cinq_Quarante_Deux_Point_Cinq_celsius,

    [XmlEnum("3")]
    [RentaRo_Enum("32.5°C, 42.5°C, 51°C"
    )]
    TrenteDeux_Point_Cinq_Quarante_Deux_Point_Cinq_Cinquante_Un_celsius,

    /// <summary>
    /// Code "4" adds 23.5°C, the first value below 32.5°C, and places it at the front to keep the
    /// label ascending.
    /// </summary>
    [XmlEnum("4")]
    [RentaRo_Enum("23.5°C, 32.5°C, 42.5°C, 51°C"
    )]
    VingtTrois_Point_Cinq_TrenteDeux_Point_Cinq_Quarante_Deux_Point_Cinq_Cinquante_Un_celsius,

    [XmlEnum("5")]
    [RentaRo_Enum("23.5°C, 32.5°C, 42.5°C, 51°C, 60°C"
    )]
    VingtTrois_Point_Cinq_TrenteDeux_Point_Cinq_Quarante_Deux_Point_Cinq_Cinquante_Un_Soixante_celsius,
}

/// <summary>
/// Same seven-level list as E_Temperatures_Aval_Eau_De_Boucle_Eau_Ecs, with labels identical code
/// for code. The two types share integer values, so a cast through int, such as
/// (E_Temperatures_Aval_Eau_De_Nappe_Eau_Ecs)(int)x, keeps code "4" and its four-value list.
/// </summary>
[DataContract]
public enum E_Temperatures_Aval_Eau_De_Nappe_Eau_Ecs
{
    [XmlEnum("0")]
    Sans_objet,

    [XmlEnum("1")]
    [RentaRo_Enum("45°C"
    )]
    Quarante_Cinq_celsius,

    [XmlEnum("2")]
    [RentaRo_Enum("45°C, 35°C"
    )]
    Quarante_Cinq_et_Trente_Cinq_celsius,

    [XmlEnum("3")]
    [RentaRo_Enum("45°C, 35°C, 25°C"
    )]
    Quarante_Cinq_et_Trente_Cinq_et_Vingt_Cinq_celsius,

    /// <summary>
    /// From code "4" on, the label keeps appending (55°C here) while the member name lists the new
    /// value first; serialization writes "4" whatever the name says.
    /// </summary>
    [XmlEnum("4")]
    [RentaRo_Enum("45°C, 35°C, 25°C, 55°C"
    )]
    Cinquante_Cinq_Quarante_Cinq_et_Trente_Cinq_et_Vingt_Cinq_celsius,

    [XmlEnum("5")]
    [RentaRo_Enum("45°C, 35°C, 25°C, 55°C, 15°C"
    )]
    Cinquante_Cinq_Quarante_Cinq_et_Trente_Cinq_et_Vingt_Cinq_et_Quinze_celsius,

    [XmlEnum("6")]
    [RentaRo_Enum("45°C, 35°C, 25°C, 55°C, 15°C, 65°C"
    )]
    Soixante_Cinq_Cinquante_Cinq_Quarante_Cinq_et_Trente_Cinq_et_Vingt_Cinq_et_Quinze_celsius,

    [XmlEnum("7")]
    [RentaRo_Enum("45°C, 35°C, 25°C, 55°C, 15°C, 65°C, 5°C"
    )]
    Soixante_Cinq_Cinquante_Cinq_Quarante_Cinq_et_Trente_Cinq_et_Vingt_Cinq_et_Quinze_et_Cinq_celsius,
}

/// <summary>
/// Labels match E_Temperatures_Aval_Eau_Eau_Fr level for level, from 9.5°C alone to the five values
/// 4 to 26°C.
/// </summary>
[DataContract]
public enum E_Temperatures_Aval_Eau_De_Nappe_Eau_Fr
{
    [XmlEnum("0")]
    Sans_objet,

    [XmlEnum("1")]
    [RentaRo_Enum("9.5°C"
    )]
    Neuf_Point_Cinq_celsius,

    [XmlEnum("2")]
    [RentaRo_Enum("9.5°C, 20.5°C"
    )]
    Neuf_Point_Cinq_Vingt_Point_Cinq_celsius,

    [XmlEnum("3")]
    [RentaRo_Enum("9.5°C, 15°C, 20.5°C"
    )]
    Neuf_Point_Cinq_Quinze_Vingt_Point_Cinq_celsius,

    [XmlEnum("4")]
    [RentaRo_Enum("9.5°C, 15°C, 20.5°C, 26°C"
    )]
    Neuf_Point_Cinq_Quinze_Vingt_Point_Cinq_VingtSix_celsius,

    [XmlEnum("5")]
    [RentaRo_Enum("4°C, 9.5°C, 15°C, 20.5°C, 26°C"
    )]
    Quatre_Neuf_Point_Cinq_Quinze_Vingt_Point_Cinq_VingtSix_celsius,
}

/// <summary>
/// Labels match E_Temperatures_Aval_Eau_De_Nappe_Eau: five levels, from 32.5°C alone to the list
/// 23.5, 32.5, 42.5, 51 and 60°C.
/// </summary>
[DataContract]
public enum E_Temperatures_Aval_Eau_Glycolee_Eau
{
    [XmlEnum("0")]
    Sans_objet,

    [XmlEnum("1")]
    [RentaRo_Enum("32.5°C"
    )]
    TrenteDeux_Point_Cinq_celsius,

    [XmlEnum("2")]
    [RentaRo_Enum("32.5°C et 42.5°C"
    )]
    TrenteDeux_Point_Cinq_Quarante_Deux_Point_Cinq_celsius,

    [XmlEnum("3")]
    [RentaRo_Enum("32.5°C, 42.5°C, 51°C"
    )]
    TrenteDeux_Point_Cinq_Quarante_Deux_Point_Cinq_Cinquante_Un_celsius,

    [XmlEnum("4")]
    [RentaRo_Enum("23.5°C, 32.5°C, 42.5°C, 51°C"
    )]
    VingtTrois_Point_Cinq_TrenteDeux_Point_Cinq_Quarante_Deux_Point_Cinq_Cinquante_Un_celsius,

    [XmlEnum("5")]
    [RentaRo_Enum("23.5°C, 32.5°C, 42.5°C, 51°C, 60°C"
    )]
    VingtTrois_Point_Cinq_TrenteDeux_Point_Cinq_Quarante_Deux_Point_Cinq_Cinquante_Un_Soixante_celsius,
}

/// <summary>
/// This enum has no DataContract attribute. Its XmlEnum codes and labels match
/// E_Temperatures_Aval_Eau_Glycolee_Eau, so XML output for equal levels is the same text.
/// </summary>
public enum E_Temperatures_Aval_Eau_Glycolee_Eau_Ch
{
    [XmlEnum("0")]
    Sans_objet,

    [XmlEnum("1")]
    [RentaRo_Enum("32.5°C"
    )]
    TrentDeux_Point_Cinq_celsius,

    [XmlEnum("2")]
    [RentaRo_Enum("32.5°C et 42.5°C"
    )]
    TrentDeux_Point_Cinq_Quarante_Deux_Point_Cinq_celsius,

    [XmlEnum("3")]
    [RentaRo_Enum("32.5°C, 42.5°C, 51°C"
    )]
    TrentDeux_Point_Cinq_Quarante_Deux_Point_Cinq_Cinquante_Un_celsius,

    [XmlEnum("4")]
    [RentaRo_Enum("23.5°C, 32.5°C, 42.5°C, 51°C"
    )]
    VingtTrois_Point_Cinq_TrentDeux_Point_Cinq_Quarante_Deux_Point_Cinq_Cinquante_Un_celsius,

    [XmlEnum("5")]
    [RentaRo_Enum("23.5°C, 32.5°C, 42.5°C, 51°C, 60°C"
    )]
    VingtTrois_Point_Cinq_TrentDeux_Point_Cinq_Quarante_Deux_Point_Cinq_Cinquante_Un_Soixante_celsius,
}

/// <summary>
/// This enum also has no DataContract attribute; its codes and labels repeat
/// E_Temperatures_Aval_Eau_De_Nappe_Eau level for level.
/// </summary>
public enum E_Temperatures_Aval_Eau_De_Nappe_Eau_Ch
{
    [XmlEnum("0")]
    Sans_objet,

    [XmlEnum("1")]
    [RentaRo_Enum("32.5°C"
    )]
    TrenteDeux_Point_Cinq_celsius,

    [XmlEnum("2")]
    [RentaRo_Enum("32.5°C et 42.5°C"
    )]
    TrenteDeux_Point_Cinq_Quarante_Deux_Point_Cinq_celsius,

    [XmlEnum("3")]
    [RentaRo_Enum("32.5°C, 42.5°C, 51°C"
    )]
    TrenteDeux_Point_Cinq_Quarante_Deux_Point_Cinq_Cinquante_Un_celsius,

    [XmlEnum("4")]
    [RentaRo_Enum("23.5°C, 32.5°C, 42.5°C, 51°C"
    )]
    VingtTrois_Point_Cinq_TrenteDeux_Point_Cinq_Quarante_Deux_Point_Cinq_Cinquante_Un_celsius,

    [XmlEnum("5")]
    [RentaRo_Enum("23.5°C, 32.5°C, 42.5°C, 51°C, 60°C"
    )]
    VingtTrois_Point_Cinq_TrenteDeux_Point_Cinq_Quarante_Deux_Point_Cinq_Cinquante_Un_Soixante_celsius,
}

/// <summary>
/// Same seven-level list as the other Ecs enums: 45°C first, then 35, 25, 55, 15, 65 and 5°C
/// appended in that order.
/// </summary>
[DataContract]
public enum E_Temperatures_Aval_Eau_Glycolee_Eau_Ecs
{
    [XmlEnum("0")]
    Sans_objet,

    [XmlEnum("1")]
    [RentaRo_Enum("45°C"
    )]
    Quarante_Cinq_celsius,

    [XmlEnum("2")]
    [RentaRo_Enum("45°C, 35°C"
    )]
    Quarante_Cinq_et_Trente_Cinq_celsius,

    [XmlEnum("3")]
    [RentaRo_Enum("45°C, 35°C, 25°C"
    )]
    Quarante_Cinq_et_Trente_Cinq_et_vingt_Cinq_celsius,

    [XmlEnum("4")]
    [RentaRo_Enum("45°C, 35°C, 25°C, 55°C"
    )]
    Cinquante_Cinq_Quarante_Cinq_et_Trente_Cinq_et_vingt_Cinq_celsius,

    [XmlEnum("5")]
    [RentaRo_Enum("45°C, 35°C, 25°C, 55°C, 15°C"
    )]
    Cinquante_Cinq_Quarante_Cinq_et_Trente_Cinq_et_vingt_Cinq_et_Quinze_celsius,

    [XmlEnum("6")]
    [RentaRo_Enum("45°C, 35°C, 25°C, 55°C, 15°C, 65°C"
    )]
    Soixante_Cinq_Cinquante_Cinq_Quarante_Cinq_et_Trente_Cinq_et_vingt_Cinq_et_Quinze_celsius,

    [XmlEnum("7")]
    [RentaRo_Enum("45°C, 35°C, 25°C, 55°C, 15°C, 65°C, 5°C"
    )]
    Soixante_Cinq_Cinquante_Cinq_Quarante_Cinq_et_Trente_Cinq_et_vingt_Cinq_et_Quinze_et_Cinq_celsius,
}

/// <summary>
/// Four levels: 45°C first, then 50, 30 and 35°C appended in that order, so code "4" covers 30 to
/// 50°C.
/// </summary>
[DataContract]
public enum E_Temperatures_Aval_Eau_glycolee_Eau_classique
{
    [XmlEnum("0")]
    Sans_objet,

    [XmlEnum("1")]
    [RentaRo_Enum("45°C"
    )]
    Quarante_cinq_celsius,

    [XmlEnum("2")]
    [RentaRo_Enum("45°C, 50°C"
    )]
    Quarante_cinq_celsius_Cinquante_celsius,

    [XmlEnum("3")]
    [RentaRo_Enum("45°C, 50°C, 30°C"
    )]
    Quarante_cinq_celsius_Cinquante_celsius_Trente_celsius,

    [XmlEnum("4")]
    [RentaRo_Enum("45°C, 50°C, 30°C, 35°C"
    )]
    Quarante_cinq_celsius_Cinquante_celsius_Trente_celsius_Trente_cinq_celsius,
}

/// <summary>
/// Like E_Temperatures_Aval_Eau_Eau, this has five levels that add values after 45°C. It differs at
/// code "3", which adds 30°C here where the other adds 35°C; from code "4" on, the two hold the
/// same values.
/// </summary>
[DataContract]
public enum E_Temperatures_Aval_Eau_glycolee_Eau_haute_temperature
{
    [XmlEnum("0")]
    Sans_objet,

    [XmlEnum("1")]
    [RentaRo_Enum("45°C"
    )]
    Quarante_cinq_celsius,

    [XmlEnum("2")]
    [RentaRo_Enum("45°C, 60°C"
    )]
    Quarante_cinq_celsius_Soixante_celsius,

    [XmlEnum("3")]
    [RentaRo_Enum("45°C, 60°C, 30°C"
    )]
    Quarante_cinq_celsius_Soixante_celsius_Trente_celsius,

    [XmlEnum("4")]
    [RentaRo_Enum("45°C, 60°C, 30°C, 35°C"
    )]
    Quarante_cinq_celsius_Soixante_celsius_Trente_celsius_Trente_cinq_celsius,

    [XmlEnum("5")]
    [RentaRo_Enum("45°C, 60°C, 30°C, 35°C, 50°C"
    )]
    Quarante_cinq_celsius_Soixante_celsius_Trente_celsius_Trente_cinq_celsius_Cinquante_celsius,
}

/// <summary>
/// Here Sans_objet carries its own label and the temperatures are sorted ascending. The values
/// added per level follow the Ecs order 45, 35, 25, 55, 15, 65, 5°C, so code "7" spans 5 to 65°C in
/// 10°C steps.
/// </summary>
public enum E_Temperatures_Aval_Ecs
{
    /// <summary>
    /// Only this enum and E_Temperatures_Aval_Jalvavik give level "0" a label, so here it has
    /// displayable text like the other levels.
    /// </summary>
    [XmlEnum("0")]
    [RentaRo_Enum("Sans objet")]
    Sans_objet,

    [XmlEnum("1")]
    [RentaRo_Enum("45°C")]
    Quarante_cinq_celsius,

    [XmlEnum("2")]
    [RentaRo_Enum("35°C, 45°C")]
    Quarante_cinq_et_Trente_cinq_celsius,

    [XmlEnum("3")]
    [RentaRo_Enum("25°C, 35°C, 45°C")]
    Quarante_cinq_et_Trente_cinq_et_Vingt_cinq_celsius,

    [XmlEnum("4")]
    [RentaRo_Enum("25°C, 35°C, 45°C, 55°C")]
    Cinquante_cinq_et_Quarante_cinq_et_Trente_cinq_et_Vingt_cinq_celsius,

    [XmlEnum("5")]
    [RentaRo_Enum("15°C, 25°C, 35°C, 45°C, 55°C")]
    Cinquante_cinq_et_Quarante_cinq_et_Trente_cinq_et_Vingt_Cinq_et_Quinze_celsius,

    [XmlEnum("6")]
    [RentaRo_Enum("15°C, 25°C, 35°C, 45°C, 55°C, 65°C")]
    Soixante_cinq_et_Cinquante_cinq_et_Quarante_cinq_et_Trente_cinq_et_Vingt_cinq_et_Quinze_celsius,

    [XmlEnum("7")]
    [RentaRo_Enum("5°C, 15°C, 25°C, 35°C, 45°C, 55°C, 65°C")]
    Soixante_cinq_et_Cinquante_cinq_Quarante_cinq_et_Trente_cinq_et_Vingt_cinq_et_Quinze_et_Cinq_celsius,
}

/// <summary>
/// Same five levels and labels as E_Temperatures_Aval_Eau_De_Nappe_Eau, from 32.5°C alone up to
/// 23.5 through 60°C. Like E_Temperatures_Aval_Ecs, it has a labeled Sans_objet.
/// </summary>
public enum E_Temperatures_Aval_Jalvavik
{
    [XmlEnum("0")]
    [RentaRo_Enum("Sans objet")]
    Sans_objet,

    [XmlEnum("1")]
    [RentaRo_Enum("32.5°C"
    )]
    Trente_deux_et_demi_celsius,

    [XmlEnum("2")]
    [RentaRo_Enum("32.5°C, 42.5°C"
    )]
    Trente_deux_et_demi_et_Quarante_deux_et_demi_celsius,

    [XmlEnum("3")]
    [RentaRo_Enum("32.5°C, 42.5°C, 51°C")]
    Trente_deux_et_demi_et_Quarante_deux_et_demi_et_Cinquante_un_et_demi_celsius,

    [XmlEnum("4")]
    [RentaRo_Enum("23.5°C, 32.5°C, 42.5°C, 51°C")]
    Vingt_trois_et_demi_et_Trente_deux_et_demi_et_Quarante_deux_et_demi_et_Cinquante_un_et_demi_celsius,

    [XmlEnum("5")]
    [RentaRo_Enum("23.5°C, 32.5°C, 42.5°C, 51°C, 60°C")]
    Vingt_trois_et_demi_et_Trente_deux_et_demi_et_Quarante_deux_et_demi_et_Cinquante_un_et_demi_et_Soixante_celsius,
}


/// <summary>
/// Labels repeat E_Temperatures_Aval_Eau_Eau_Fr level for level, ascending from 9.5°C.
/// </summary>
[DataContract]
public enum E_Temperatures_Aval_Refroidisseur_Air_Exterieur_Eau_Fr
{
    [XmlEnum("0")]
    Sans_objet,

    [XmlEnum("1")]
    [RentaRo_Enum("9.5°C"
    )]
    Neuf_Point_Cinq_celsius,

    [XmlEnum("2")]
    [RentaRo_Enum("9.5°C, 20.5°C"
    )]
    Neuf_Point_Cinq_Vingt_Point_Cinq_celsius,

    [XmlEnum("3")]
    [RentaRo_Enum("9.5°C, 15°C, 20.5°C"
    )]
    Neuf_Point_Cinq_Quinze_Vingt_Point_Cinq_celsius,

    [XmlEnum("4")]
    [RentaRo_Enum("9.5°C, 15°C, 20.5°C, 26°C"
    )]
    Neuf_Point_Cinq_Quinze_Vingt_Point_Cinq_VingtSix_celsius,

    [XmlEnum("5")]
    [RentaRo_Enum("4°C, 9.5°C, 15°C, 20.5°C, 26°C"
    )]
    Quatre_Neuf_Point_Cinq_Quinze_Vingt_Point_Cinq_VingtSix_celsius,
}

/// <summary>
/// Codes "1" to "4" follow the same labels as the _Fr enums. Code "5" adds 4.5°C rather than 4°C,
/// so its lowest value differs from E_Temperatures_Aval_Refroidisseur_Air_Exterieur_Eau_Fr.
/// </summary>
[DataContract]
public enum E_Temperatures_Aval_Refroidisseur_Eau_Eau
{
    [XmlEnum("0")]
    Sans_objet,

    [XmlEnum("1")]
    [RentaRo_Enum("9.5°C"
    )]
    Neuf_et_demi_celsius,

    [XmlEnum("2")]
    [RentaRo_Enum("9.5°C, 20.5°C"
    )]
    Neuf_et_demi_celsius_Vignt_et_demi_celsius,

    [XmlEnum("3")]
    [RentaRo_Enum("9.5°C, 15°C, 20.5°C"
    )]
    Neuf_et_demi_celsius_Quinze_celsius_Vignt_et_demi_celsius,

    [XmlEnum("4")]
    [RentaRo_Enum("9.5°C, 15°C, 20.5°C, 26°C"
    )]
    Neuf_et_demi_celsius_Quinze_celsius_Vignt_et_demi_celsius_Vignt_six_celsius,

    [XmlEnum("5")]
    [RentaRo_Enum("4.5°C, 9.5°C, 15°C, 20.5°C, 26°C"
    )]
    Quatre_celsius_Neuf_et_demi_celsius_Quinze_celsius_Vignt_et_demi_celsius_Vignt_six_celsius,
}
