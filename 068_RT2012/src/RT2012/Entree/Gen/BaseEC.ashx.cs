/*
 * Declares fixed choice lists of temperature sets that XmlSerializer reads and writes. Each member
 * is stored in XML as a digit string through XmlEnumAttribute, and each non-zero member also
 * carries a RentaRo_Enum label that spells out its temperatures in °C. In every enum, code "0" has
 * no label, and code n lists exactly n temperatures, each list being the one before it plus one
 * new value. Members take no explicit numbers, so their integer values follow declaration order
 * and equal their XML codes. The zero member is also the default value of each enum.
 */
namespace RT2012.Entree.Gen
{
    using System.Xml.Serialization;

    /// <summary>
    /// Six labelled codes. Each code appends one temperature to the end of the previous list
    /// instead of sorting it, so code "3" reads 15°C, 20°C, 10°C, and code "6" ends with 5°C, the
    /// lowest value, added last.
    /// </summary>
    public enum E_Temperatures_Amont_Air_Ambiant_Eau_Ecs
    {

        /// <summary>
        /// Only code "0" lacks a RentaRo_Enum label. Being integer 0, it is also what a field of
        /// this type holds before anything is assigned, so such a field is written as "0".
        /// </summary>
        [System.Xml.Serialization.XmlEnumAttribute("0")]
        Sans_objet,

        /// <summary>
        /// The XML code equals the number of temperatures in the label: "1" carries one value here,
        /// and "6" further down carries six. Reordering or inserting members would change the
        /// integer values but not the XML text.
        /// </summary>
        [System.Xml.Serialization.XmlEnumAttribute("1")]
        [RentaRo.RentaRo_Enum("15°C")]
        Quinze_Celsius,

        [System.Xml.Serialization.XmlEnumAttribute("2")]
        [RentaRo.RentaRo_Enum("15°C, 20°C")]
        Quinze_Vingt_Celsius,

        [System.Xml.Serialization.XmlEnumAttribute("3")]
        [RentaRo.RentaRo_Enum("15°C, 20°C, 10°C")]
        Quinze_Vingt_Dix_Celsius,

        [System.Xml.Serialization.XmlEnumAttribute("4")]
        [RentaRo.RentaRo_Enum("15°C, 20°C, 10°C, 25°C")]
        Quinze_Vingt_Dix_vingtCinq_Celsius,

        [System.Xml.Serialization.XmlEnumAttribute("5")]
        [RentaRo.RentaRo_Enum("15°C, 20°C, 10°C, 25°C, 30°C")]
        Quinze_Vingt_Dix_vingtCinq_Trente_Celsius,

        [System.Xml.Serialization.XmlEnumAttribute("6")]
        [RentaRo.RentaRo_Enum("15°C, 20°C, 10°C, 25°C, 30°C, 5°C")]
        Quinze_Vingt_Dix_vingtCinq_Trente_Cinq_Celsius,
    }

    /// <summary>
    /// Labels here stay in ascending order, so a new temperature can appear at the front: code "5"
    /// puts -15°C before the -7°C that starts code "4".
    /// E_Temperatures_Amont_Air_Extrait_Air_Recycle carries the same labels code for code, but the
    /// two are separate types and need an explicit cast to pass one where the other is expected.
    /// </summary>
    public enum E_Temperatures_Amont_Air_Eau_Ch
    {

        [System.Xml.Serialization.XmlEnumAttribute("0")]
        Sans_objet,

        [System.Xml.Serialization.XmlEnumAttribute("1")]
        [RentaRo.RentaRo_Enum("7°C")]
        Sept_celsius,

        [System.Xml.Serialization.XmlEnumAttribute("2")]
        [RentaRo.RentaRo_Enum("-7°C, 7°C")]
        Moins_Sept_celsius_Sept_celsius,

        [System.Xml.Serialization.XmlEnumAttribute("3")]
        [RentaRo.RentaRo_Enum("-7°C, 2°C, 7°C")]
        Moins_Sept_celsius_Deux_celsius_Sept_celsius,

        [System.Xml.Serialization.XmlEnumAttribute("4")]
        [RentaRo.RentaRo_Enum("-7°C, 2°C; 7°C, 20°C")]
        Moins_Sept_celsius_Deux_celsius_Sept_celsius_Vingt_celsius,

        [System.Xml.Serialization.XmlEnumAttribute("5")]
        [RentaRo.RentaRo_Enum("-15°C, -7°C, 2°C, 7°C, 20°C")]
        Moins_Quinze_celsius_Moins_Sept_celsius_Deux_celsius_Sept_celsius_Vingt_celsius,
    }

    /// <summary>
    /// The zero member is named Aucune rather than Sans_objet, but it still reads and writes as
    /// "0". Temperatures are appended in the order 7, 2, 20, -7 and then 35°C, so code "5" is the
    /// only list here that holds 35°C.
    /// </summary>
    public enum E_Temperatures_Amont_Air_Eau_Ecs
    {

        [System.Xml.Serialization.XmlEnumAttribute("0")]
        Aucune,

        [System.Xml.Serialization.XmlEnumAttribute("1")]
        [RentaRo.RentaRo_Enum("7°C")]
        Sept_celsius,

        [System.Xml.Serialization.XmlEnumAttribute("2")]
        [RentaRo.RentaRo_Enum("7°C, 2°C")]
        Sept_Deux_celsius,

        [System.Xml.Serialization.XmlEnumAttribute("3")]
        [RentaRo.RentaRo_Enum("7°C, 2°C, 20°C")]
        Sept_Deux_Vigt_Celsius,

        [System.Xml.Serialization.XmlEnumAttribute("4")]
        [RentaRo.RentaRo_Enum("7°C, 2°C; 20°C, -7°C")]
        Sept_Deux_Vingt_MoinsSept_Celsius,

        [System.Xml.Serialization.XmlEnumAttribute("5")]
        [RentaRo.RentaRo_Enum("7°C, 2°C, 20°C, -7°C, 35°C")]
        Sept_Deux_Vingt_MoinsSept_TrenteCinq_Celsius,
    }

    /// <summary>
    /// Temperatures are spaced 10°C apart. The first four codes grow downward from 35°C by adding
    /// at the front, and code "5" then adds 45°C at the end.
    /// E_Temperatures_Amont_Air_Exterieur_Air_Recycle_Fr repeats these labels exactly.
    /// </summary>
    public enum E_Temperatures_Amont_Air_Eau_Fr
    {

        [System.Xml.Serialization.XmlEnumAttribute("0")]
        Sans_objet,

        [System.Xml.Serialization.XmlEnumAttribute("1")]
        [RentaRo.RentaRo_Enum("35°C")]
        TrenteCinq_celsius,

        [System.Xml.Serialization.XmlEnumAttribute("2")]
        [RentaRo.RentaRo_Enum("25°C, 35°C")]
        VingtCinq_TrenteCinq_celsius,

        [System.Xml.Serialization.XmlEnumAttribute("3")]
        [RentaRo.RentaRo_Enum("15°C, 25°C, 35°C")]
        Quinze_VingtCinq_TrenteCinq_celsius,

        [System.Xml.Serialization.XmlEnumAttribute("4")]
        [RentaRo.RentaRo_Enum("5°C, 15°C, 25°C, 35°C")]
        Cinq_Quinze_VingtCinq_TrenteCinq_celsius,

        [System.Xml.Serialization.XmlEnumAttribute("5")]
        [RentaRo.RentaRo_Enum("5°C, 15°C, 25°C, 35°C, 45°C")]
        Cinq_Quinze_VingtCinq_TrenteCinq_QuranteCinq_celsius,
    }

    /// <summary>
    /// Same five labels as E_Temperatures_Amont_Air_Eau_Fr, but declared separately, so editing one
    /// list leaves the other unchanged. Code "2", for example, reads 25°C, 35°C in both.
    /// </summary>
    public enum E_Temperatures_Amont_Air_Exterieur_Air_Recycle_Fr
    {

        [System.Xml.Serialization.XmlEnumAttribute("0")]
        Sans_objet,

        [System.Xml.Serialization.XmlEnumAttribute("1")]
        [RentaRo.RentaRo_Enum("35°C")]
        TrenteCinq_celsius,

        [System.Xml.Serialization.XmlEnumAttribute("2")]
        [RentaRo.RentaRo_Enum("25°C, 35°C")]
        VingtCinq_TrenteCinq_celsius,

        [System.Xml.Serialization.XmlEnumAttribute("3")]
        [RentaRo.RentaRo_Enum("15°C, 25°C, 35°C")]
        Quinze_VingtCinq_TrenteCinq_celsius,

        [System.Xml.Serialization.XmlEnumAttribute("4")]
        [RentaRo.RentaRo_Enum("5°C, 15°C, 25°C, 35°C")]
        Cinq_Quinze_VingtCinq_TrenteCinq_celsius,

        [System.Xml.Serialization.XmlEnumAttribute("5")]
        [RentaRo.RentaRo_Enum("5°C, 15°C, 25°C, 35°C, 45°C")]
        Cinq_Quinze_VingtCinq_TrenteCinq_QuranteCinq_celsius,
    }

    /// <summary>
    /// Appended order 20, 15, 25, 10, then 5°C. The first four codes match
    /// E_Temperatures_Amont_Air_Extrait_Eau_Ecs, but code "5" here adds 5°C where that enum adds
    /// 30°C, so the same code can mean different lists across the two types.
    /// </summary>
    public enum E_Temperatures_Amont_Air_Extrait_Air_Neuf
    {

        [System.Xml.Serialization.XmlEnumAttribute("0")]
        Sans_objet,

        [System.Xml.Serialization.XmlEnumAttribute("1")]
        [RentaRo.RentaRo_Enum("20°C")]
        Vingt_celsius,

        [System.Xml.Serialization.XmlEnumAttribute("2")]
        [RentaRo.RentaRo_Enum("20°C, 15°C")]
        Vingt_Quinze_celsius,

        [System.Xml.Serialization.XmlEnumAttribute("3")]
        [RentaRo.RentaRo_Enum("20°C, 15°C, 25°C")]
        Vingt_celsius_Quinze_celsius_Vingt_Cinq_celsius,

        [System.Xml.Serialization.XmlEnumAttribute("4")]
        [RentaRo.RentaRo_Enum("20°C, 15°C; 25°C, 10°C")]
        Vingt_celsius_Quinze_celsius_Vingt_Cinq_celsius_Dix_celsius,

        [System.Xml.Serialization.XmlEnumAttribute("5")]
        [RentaRo.RentaRo_Enum("20°C, 15°C, 25°C, 10°C, 5°C")]
        Vingt_celsius_Quinze_celsius_Vingt_Cinq_celsius_Dix_celsius_Cinq_celsius,
    }

    /// <summary>
    /// Only four labelled codes, so "4" is the highest code this type accepts. The list starts at
    /// 27°C and grows by appending 32, 22 and then 37°C, all 5°C apart or more.
    /// </summary>
    public enum E_Temperatures_Amont_Air_Extrait_Air_Neuf_Fr
    {

        [System.Xml.Serialization.XmlEnumAttribute("0")]
        Sans_objet,

        [System.Xml.Serialization.XmlEnumAttribute("1")]
        [RentaRo.RentaRo_Enum("27°C")]
        VingtSept_Celsius,

        [System.Xml.Serialization.XmlEnumAttribute("2")]
        [RentaRo.RentaRo_Enum("27°C, 32°C")]
        VingtSept_TrenteDeux_Celsius,

        [System.Xml.Serialization.XmlEnumAttribute("3")]
        [RentaRo.RentaRo_Enum("27°C, 32°C, 22°C")]
        VingtSept_TrenteDeux_VingtDeux_Celsius,

        [System.Xml.Serialization.XmlEnumAttribute("4")]
        [RentaRo.RentaRo_Enum("27°C, 32°C, 22°C, 37°C")]
        VingtSept_TrenteDeux_VingtDeux_TrenteSept_Celsius,
    }

    /// <summary>
    /// Carries the same five labels as E_Temperatures_Amont_Air_Eau_Ch, ascending from 7°C alone to
    /// -15°C through 20°C at code "5".
    /// </summary>
    public enum E_Temperatures_Amont_Air_Extrait_Air_Recycle
    {

        [System.Xml.Serialization.XmlEnumAttribute("0")]
        Sans_objet,

        [System.Xml.Serialization.XmlEnumAttribute("1")]
        [RentaRo.RentaRo_Enum("7°C")]
        Sept_celsius,

        [System.Xml.Serialization.XmlEnumAttribute("2")]
        [RentaRo.RentaRo_Enum("-7°C, 7°C")]
        Moins_Sept_celsius_Sept_celsius,

        [System.Xml.Serialization.XmlEnumAttribute("3")]
        [RentaRo.RentaRo_Enum("-7°C, 2°C, 7°C")]
        Moins_Sept_celsius_Deux_celsius_Sept_celsius,

        [System.Xml.Serialization.XmlEnumAttribute("4")]
        [RentaRo.RentaRo_Enum("-7°C, 2°C; 7°C, 20°C")]
        Moins_Sept_celsius_Deux_celsius_Sept_celsius_Vingt_celsius,

        [System.Xml.Serialization.XmlEnumAttribute("5")]
        [RentaRo.RentaRo_Enum("-15°C, -7°C, 2°C, 7°C, 20°C")]
        Moins_Quinze_celsius_Moins_Sept_celsius_Deux_celsius_Sept_celsius_Vingt_celsius,
    }

    /// <summary>
    /// The longest of the lists starting at 20°C, with six labelled codes. Codes "1" to "4" match
    /// E_Temperatures_Amont_Air_Extrait_Air_Neuf. Code "5" appends 30°C, and only code "6" adds
    /// 5°C. A document written as "5" for this type therefore lists 30°C and no 5°C.
    /// </summary>
    public enum E_Temperatures_Amont_Air_Extrait_Eau_Ecs
    {

        [System.Xml.Serialization.XmlEnumAttribute("0")]
        Sans_objet,

        [System.Xml.Serialization.XmlEnumAttribute("1")]
        [RentaRo.RentaRo_Enum("20°C")]
        Vingt_celsius,

        [System.Xml.Serialization.XmlEnumAttribute("2")]
        [RentaRo.RentaRo_Enum("20°C, 15°C")]
        Vingt_Quinze_celsius,

        [System.Xml.Serialization.XmlEnumAttribute("3")]
        [RentaRo.RentaRo_Enum("20°C, 15°C, 25°C")]
        Vingt_Quinze_et_Vingt_Cinq_celsius,

        [System.Xml.Serialization.XmlEnumAttribute("4")]
        [RentaRo.RentaRo_Enum("20°C, 15°C; 25°C, 10°C")]
        Vingt_Quinze_et_Vingt_Cinq_et_Dix_celsius,

        [System.Xml.Serialization.XmlEnumAttribute("5")]
        [RentaRo.RentaRo_Enum("20°C, 15°C, 25°C, 10°C, 30°C")]
        Vingt_Quinze_et_Vingt_Cinq_et_Dix_Trente_celsius,

        [System.Xml.Serialization.XmlEnumAttribute("6")]
        [RentaRo.RentaRo_Enum("20°C, 15°C, 25°C, 10°C, 30°C, 5°C")]
        Vingt_Quinze_et_Vingt_Cinq_et_Dix_Trente_et_Cinq_celsius,
    }

    /// <summary>
    /// Temperatures ending in .5 and spaced 10°C apart, kept ascending. Codes "2" to "4" each add a
    /// value below the previous lowest (22.5, 12.5, 2.5°C), and code "5" adds 42.5°C at the top.
    /// The labels use a dot as decimal mark and match E_Temperatures_Amont_Eau_Eau_Fr code for
    /// code.
    /// </summary>
    public enum E_Temperatures_Amont_Eau_Air_Fr
    {

        [System.Xml.Serialization.XmlEnumAttribute("0")]
        Sans_objet,

        [System.Xml.Serialization.XmlEnumAttribute("1")]
        [RentaRo.RentaRo_Enum("32.5°C")]
        Trentre_Deux_Point_Cinq_Celsius,

        [System.Xml.Serialization.XmlEnumAttribute("2")]
        [RentaRo.RentaRo_Enum("22.5°C, 32.5°C")]
        VingtDeux_Point_Cinq_Trentre_Deux_Point_Cinq_Celsius,

        [System.Xml.Serialization.XmlEnumAttribute("3")]
        [RentaRo.RentaRo_Enum("12.5°C, 22.5°C, 32.5°C")]
        Douze_Point_Cinq_VingtDeux_Point_Cinq_Trentre_Deux_Point_Cinq_Celsius,

        [System.Xml.Serialization.XmlEnumAttribute("4")]
        [RentaRo.RentaRo_Enum("2.5°C, 12.5°C, 22.5°C, 32.5°C")]
        Deux_Point_Cinq_Douze_Point_Cinq_VingtDeux_Point_Cinq_Trentre_Deux_Point_Cinq_Celsius,

        [System.Xml.Serialization.XmlEnumAttribute("5")]
        [RentaRo.RentaRo_Enum("2.5°C, 12.5°C, 22.5°C, 32.5°C, 42.5°C")]
        Deux_Point_Cinq_Douz_Point_Cinqe_VingtDeux_Point_Cinq_Trentre_Deux_Point_Cinq_QuaranteDeux_Point_Cinq_Celsius,
    }

    /// <summary>
    /// Steps of 5°C around 18.5°C, kept ascending. Code "2" adds 13.5°C below, "3" adds 23.5°C
    /// above, "4" adds 8.5°C below and "5" adds 28.5°C above, so code "5" spans 8.5°C to 28.5°C.
    /// </summary>
    public enum E_Temperatures_Amont_Eau_De_Boucle_Air
    {

        [System.Xml.Serialization.XmlEnumAttribute("0")]
        Sans_objet,

        [System.Xml.Serialization.XmlEnumAttribute("1")]
        [RentaRo.RentaRo_Enum("18.5°C")]
        DixHuit_Point_Cinq_celsius,

        [System.Xml.Serialization.XmlEnumAttribute("2")]
        [RentaRo.RentaRo_Enum("13.5°C, 18.5°C")]
        Treize_Point_Cinq_DixHuit_Point_Cinq_celsius,

        [System.Xml.Serialization.XmlEnumAttribute("3")]
        [RentaRo.RentaRo_Enum("13.5°C, 18.5°C, 23.5°C")]
        Treize_Point_Cinq_DixHuit_Point_Cinq_Vingt_Trois_Point_Cinq_celsius,

        [System.Xml.Serialization.XmlEnumAttribute("4")]
        [RentaRo.RentaRo_Enum("8.5°C, 13.5°C, 18.5°C, 23.5°C")]
        Huit_Point_Cinq_Treize_Point_Cinq_DixHuit_Point_Cinq_Vingt_Trois_Point_Cinq_celsius,

        [System.Xml.Serialization.XmlEnumAttribute("5")]
        [RentaRo.RentaRo_Enum("8.5°C, 13.5°C, 18.5°C, 23.5°C, 28.5°C")]
        Huit_Point_Cinq_Treize_Point_Cinq_DixHuit_Point_Cinq_Vingt_Trois_Point_Cinq_Vingt_Huit_Point_Cinq_celsius,
    }

    /// <summary>
    /// Four labelled codes, rising in 5°C steps from 3.5°C to 18.5°C. Its labels are identical to
    /// those of E_Temperatures_Amont_Eau_De_Nappe_Eau, while
    /// E_Temperatures_Amont_Eau_De_Nappe_Eau_Ecs holds the same sets in appended order.
    /// </summary>
    public enum E_Temperatures_Amont_Eau_De_Nappe_Air
    {

        [System.Xml.Serialization.XmlEnumAttribute("0")]
        Sans_objet,

        [System.Xml.Serialization.XmlEnumAttribute("1")]
        [RentaRo.RentaRo_Enum("8.5°C")]
        Huit_Point_Cinq_celsius,

        [System.Xml.Serialization.XmlEnumAttribute("2")]
        [RentaRo.RentaRo_Enum("3.5°C, 8.5°C")]
        Trois_Point_Cinq_Huit_Point_Cinq_celsius,

        [System.Xml.Serialization.XmlEnumAttribute("3")]
        [RentaRo.RentaRo_Enum("3.5°C, 8.5°C, 13.5°C")]
        Trois_Point_Cinq_Huit_Point_Cinq_Treize_Point_Cinq_celsius,

        [System.Xml.Serialization.XmlEnumAttribute("4")]
        [RentaRo.RentaRo_Enum("3.5°C, 8.5°C, 13.5°C, 18.5°C")]
        Trois_Point_Cinq_Huit_Point_Cinq_Treize_Point_Cinq_Dixhuit_Point_Cinq_celsius,
    }

    /// <summary>
    /// Four labelled codes, kept ascending. 12.5°C gains 17.5°C above, then 7.5°C below, then
    /// 22.5°C above, so code "4" spans 7.5°C to 22.5°C.
    /// </summary>
    public enum E_Temperatures_Amont_Eau_De_Nappe_Air_Fr
    {

        [System.Xml.Serialization.XmlEnumAttribute("0")]
        Sans_objet,

        [System.Xml.Serialization.XmlEnumAttribute("1")]
        [RentaRo.RentaRo_Enum("12.5°C")]
        Douze_Point_Cinq_celsius,

        [System.Xml.Serialization.XmlEnumAttribute("2")]
        [RentaRo.RentaRo_Enum("12.5°C, 17.5°C")]
        Douze_Point_Cinq_DixSept_Cinq_celsius,

        [System.Xml.Serialization.XmlEnumAttribute("3")]
        [RentaRo.RentaRo_Enum("7.5°C, 12.5°C, 17.5°C")]
        Sept_Point_Cinq_Douze_Point_Cinq_DixSept_Cinq_celsius,

        [System.Xml.Serialization.XmlEnumAttribute("4")]
        [RentaRo.RentaRo_Enum("7.5°C, 12.5°C, 17.5°C, 22.5°C")]
        Sept_Point_Cinq_Douze_Point_Cinq_DixSept_Cinq_VingtDeux_Point_Cinq_celsius,
    }

    /// <summary>
    /// Same four labels as E_Temperatures_Amont_Eau_De_Nappe_Air, starting at 8.5°C and reaching
    /// 3.5°C to 18.5°C at code "4".
    /// </summary>
    public enum E_Temperatures_Amont_Eau_De_Nappe_Eau
    {

        [System.Xml.Serialization.XmlEnumAttribute("0")]
        Sans_objet,

        [System.Xml.Serialization.XmlEnumAttribute("1")]
        [RentaRo.RentaRo_Enum("8.5°C")]
        Huit_Point_Cinq_celsius,

        [System.Xml.Serialization.XmlEnumAttribute("2")]
        [RentaRo.RentaRo_Enum("3.5°C, 8.5°C")]
        Trois_Point_Cinq_Huit_Point_Cinq_celsius,

        [System.Xml.Serialization.XmlEnumAttribute("3")]
        [RentaRo.RentaRo_Enum("3.5°C, 8.5°C, 13.5°C")]
        Trois_Point_Cinq_Huit_Point_Cinq_Treize_Point_Cinq_celsius,

        [System.Xml.Serialization.XmlEnumAttribute("4")]
        [RentaRo.RentaRo_Enum("3.5°C, 8.5°C, 13.5°C, 18.5°C")]
        Trois_Point_Cinq_Huit_Point_Cinq_Treize_Point_Cinq_Dixhuit_Point_Cinq_celsius,
    }

    /// <summary>
    /// Each code holds the same set of temperatures as E_Temperatures_Amont_Eau_De_Nappe_Eau, but
    /// new values are appended instead of sorted. Code "2" therefore reads 8.5°C, 3.5°C rather than
    /// 3.5°C, 8.5°C, so label texts differ even where the sets are equal.
    /// </summary>
    public enum E_Temperatures_Amont_Eau_De_Nappe_Eau_Ecs
    {

        [System.Xml.Serialization.XmlEnumAttribute("0")]
        Sans_objet,

        [System.Xml.Serialization.XmlEnumAttribute("1")]
        [RentaRo.RentaRo_Enum("8.5°C")]
        Huit_Point_Cinq_Celsius,

        [System.Xml.Serialization.XmlEnumAttribute("2")]
        [RentaRo.RentaRo_Enum("8.5°C, 3.5°C")]
        Huit_Point_Cinq_Trois_Point_Cinq_Celsius,

        [System.Xml.Serialization.XmlEnumAttribute("3")]
        [RentaRo.RentaRo_Enum("8.5°C, 3.5°C, 13.5°C")]
        Huit_Point_Cinq_Trois_Point_Cinq_Treize_Point_Cinq_Celsius,

        [System.Xml.Serialization.XmlEnumAttribute("4")]
        [RentaRo.RentaRo_Enum("8.5°C, 3.5°C, 13.5°C, 18.5°C")]
        Huit_Point_Cinq_Trois_Point_Cinq_Treize_Point_Cinq_DixHuit_Point_Cinq_Celsius,
    }

    /// <summary>
    /// Same labels as E_Temperatures_Amont_Eau_Air_Fr. Code "4" is 2.5°C, 12.5°C, 22.5°C, 32.5°C,
    /// and code "5" appends 42.5°C.
    /// </summary>
    public enum E_Temperatures_Amont_Eau_Eau_Fr
    {

        [System.Xml.Serialization.XmlEnumAttribute("0")]
        Sans_objet,

        [System.Xml.Serialization.XmlEnumAttribute("1")]
        [RentaRo.RentaRo_Enum("32.5°C")]
        Trente_Deux_Point_Cinq_Celsius,

        [System.Xml.Serialization.XmlEnumAttribute("2")]
        [RentaRo.RentaRo_Enum("22.5°C, 32.5°C")]
        VingtDeux_Point_Cinq_Trente_Deux_Point_Cinq_Celsius,

        [System.Xml.Serialization.XmlEnumAttribute("3")]
        [RentaRo.RentaRo_Enum("12.5°C, 22.5°C, 32.5°C")]
        Douze_Point_Cinq_VingtDeux_Point_Cinq_Trente_Deux_Point_Cinq_Celsius,

        [System.Xml.Serialization.XmlEnumAttribute("4")]
        [RentaRo.RentaRo_Enum("2.5°C, 12.5°C, 22.5°C, 32.5°C")]
        Deux_Point_Cinq_Douze_Point_Cinq_VingtDeux_Point_Cinq_Trente_Deux_Point_Cinq_Celsius,

        [System.Xml.Serialization.XmlEnumAttribute("5")]
        [RentaRo.RentaRo_Enum("2.5°C, 12.5°C, 22.5°C, 32.5°C, 42.5°C")]
        Deux_Point_Cinq_Douze_Point_Cinq_VingtDeux_Point_Cinq_Trente_Deux_Point_Cinq_QuaranteDeux_Point_Cinq_Celsius,
    }

    /// <summary>
    /// The only list that starts below zero, at -1.5°C. Values are appended 5°C apart in the order
    /// 3.5, 8.5, then -6.5 and 13.5°C, so code "4" is the first to reach below -1.5°C.
    /// </summary>
    public enum E_Temperatures_Amont_Eau_Glycolee_Eau
    {

        [System.Xml.Serialization.XmlEnumAttribute("0")]
        Sans_objet,

        [System.Xml.Serialization.XmlEnumAttribute("1")]
        [RentaRo.RentaRo_Enum("-1.5°C")]
        Moins_Un_Point_Cinq_Celsius,

        [System.Xml.Serialization.XmlEnumAttribute("2")]
        [RentaRo.RentaRo_Enum("-1.5°C, 3.5°C")]
        Moins_Un_Point_Cinq_Trois_Point_Cinq_Celsius,

        [System.Xml.Serialization.XmlEnumAttribute("3")]
        [RentaRo.RentaRo_Enum("-1.5°C, 3.5°C,  8.5°C")]
        Moins_Un_Point_Cinq_Trois_Point_Cinq_Huit_Point_Cinq_Celsius,

        [System.Xml.Serialization.XmlEnumAttribute("4")]
        [RentaRo.RentaRo_Enum("-1.5°C, 3.5°C, 8.5°C, -6.5°C")]
        Moins_Un_Point_Cinq_Trois_Point_Cinq_Huit_Point_Cinq_Moins_Six_Point_Cinq_Celsius,

        [System.Xml.Serialization.XmlEnumAttribute("5")]
        [RentaRo.RentaRo_Enum("-1.5°C, 3.5°C, 8.5°C, -6.5°C, 13.5°C")]
        Moins_Un_Point_Cinq_Trois_Point_Cinq_Huit_Point_Cinq_Moins_Six_Point_Cinq_Treize_Cinq_Celsius,
    }

    /// <summary>
    /// Four labelled codes, kept ascending. 4°C gains 1.5°C, then -4°C, then 6.5°C. The same four
    /// labels appear in E_Temperatures_Amont_Sol_Eau_Ecs and E_Temperatures_Amont_Sol_Sol_Ch.
    /// </summary>
    public enum E_Temperatures_Amont_Sol_Eau_Ch
    {

        [System.Xml.Serialization.XmlEnumAttribute("0")]
        Sans_objet,

        [System.Xml.Serialization.XmlEnumAttribute("1")]
        [RentaRo.RentaRo_Enum("4°C")]
        Quatre_celsius,

        [System.Xml.Serialization.XmlEnumAttribute("2")]
        [RentaRo.RentaRo_Enum("1.5°C, 4°C")]
        Un_Et_Demi_Qautre_celsius,

        [System.Xml.Serialization.XmlEnumAttribute("3")]
        [RentaRo.RentaRo_Enum("-4°C, 1.5°C, 4°C")]
        Moins_Quatre_Un_Et_Demi_Quatre_celsius,

        [System.Xml.Serialization.XmlEnumAttribute("4")]
        [RentaRo.RentaRo_Enum("-4°C, 1.5°C, 4°C, 6.5°C")]
        Moins_Quatre_Un_Et_Demi_Quatre_Six_Et_Demi_celsius,
    }

    /// <summary>
    /// Labels identical to E_Temperatures_Amont_Sol_Eau_Ch, with code "3" reading -4°C, 1.5°C, 4°C.
    /// </summary>
    public enum E_Temperatures_Amont_Sol_Eau_Ecs
    {

        [System.Xml.Serialization.XmlEnumAttribute("0")]
        Sans_objet,

        [System.Xml.Serialization.XmlEnumAttribute("1")]
        [RentaRo.RentaRo_Enum("4°C")]
        Quatre_celsius,

        [System.Xml.Serialization.XmlEnumAttribute("2")]
        [RentaRo.RentaRo_Enum("1.5°C, 4°C")]
        Un_Et_Demi_Qautre_celsius,

        [System.Xml.Serialization.XmlEnumAttribute("3")]
        [RentaRo.RentaRo_Enum("-4°C, 1.5°C, 4°C")]
        Moins_Quatre_Un_Et_Demi_Quatre_celsius,

        [System.Xml.Serialization.XmlEnumAttribute("4")]
        [RentaRo.RentaRo_Enum("-4°C, 1.5°C, 4°C, 6.5°C")]
        Moins_Quatre_Un_Et_Demi_Quatre_Six_Et_Demi_celsius,
    }

    /// <summary>
    /// Third enum with the -4°C to 6.5°C labels. Its members have the same names and codes as the
    /// other two, but values still need an explicit cast between the types.
    /// </summary>
    public enum E_Temperatures_Amont_Sol_Sol_Ch
    {

        [System.Xml.Serialization.XmlEnumAttribute("0")]
        Sans_objet,

        [System.Xml.Serialization.XmlEnumAttribute("1")]
        [RentaRo.RentaRo_Enum("4°C")]
        Quatre_celsius,

        [System.Xml.Serialization.XmlEnumAttribute("2")]
        [RentaRo.RentaRo_Enum("1.5°C, 4°C")]
        Un_Et_Demi_Qautre_celsius,

        [System.Xml.Serialization.XmlEnumAttribute("3")]
        [RentaRo.RentaRo_Enum("-4°C, 1.5°C, 4°C")]
        Moins_Quatre_Un_Et_Demi_Quatre_celsius,

        [System.Xml.Serialization.XmlEnumAttribute("4")]
        [RentaRo.RentaRo_Enum("-4°C, 1.5°C, 4°C, 6.5°C")]
        Moins_Quatre_Un_Et_Demi_Quatre_Six_Et_Demi_celsius,
    }

    /// <summary>
    /// Seven labelled codes, the most of any list here, so valid XML codes run from "0" to "7".
    /// Values are appended in the order 45, 35, 25, 55, 15, 65, then 5°C. The zero member is named
    /// Aucune, yet the labels match E_Temperatures_Aval_Air_Eau_Ecs code for code.
    /// </summary>
    public enum E_Temperatures_Aval_Air_Ambiant_Eau_Ecs
    {

        [System.Xml.Serialization.XmlEnumAttribute("0")]
        Aucune,

        [System.Xml.Serialization.XmlEnumAttribute("1")]
        [RentaRo.RentaRo_Enum("45°C")]
        Quarante_Cinq_celsius,

        [System.Xml.Serialization.XmlEnumAttribute("2")]
        [RentaRo.RentaRo_Enum("45°C, 35°C")]
        Quarante_Cinq_et_Trente_Cinq_celsius,

        [System.Xml.Serialization.XmlEnumAttribute("3")]
        [RentaRo.RentaRo_Enum("45°C, 35°C, 25°C")]
        Quarante_Cinq_et_Trente_Cinq_et_vingt_Cinq_celsius,

        [System.Xml.Serialization.XmlEnumAttribute("4")]
        [RentaRo.RentaRo_Enum("45°C, 35°C, 25°C, 55°C")]
        Cinquante_Cinq_Quarante_Cinq_et_Trente_Cinq_et_vingt_Cinq_celsius,

        [System.Xml.Serialization.XmlEnumAttribute("5")]
        [RentaRo.RentaRo_Enum("45°C, 35°C, 25°C, 55°C, 15°C")]
        Cinquante_Cinq_Quarante_Cinq_et_Trente_Cinq_et_vingt_Cinq_et_Quinze_celsius,

        [System.Xml.Serialization.XmlEnumAttribute("6")]
        [RentaRo.RentaRo_Enum("45°C, 35°C, 25°C, 55°C, 15°C, 65°C")]
        Soixante_Cinq_Cinquante_Cinq_Quarante_Cinq_et_Trente_Cinq_et_vingt_Cinq_et_Quinze_celsius,

        /// <summary>
        /// Highest code of this type: seven temperatures from 5°C to 65°C, listed in the order in
        /// which they were added.
        /// </summary>
        [System.Xml.Serialization.XmlEnumAttribute("7")]
        [RentaRo.RentaRo_Enum("45°C, 35°C, 25°C, 55°C, 15°C, 65°C, 5°C")]
        Soixante_Cinq_Cinquante_Cinq_Quarante_Cinq_et_Trente_Cinq_et_vingt_Cinq_et_Quinze_et_Cinq_celsius,
    }

    /// <summary>
    /// Kept ascending, starting at 32.5°C. Code "2" adds 42.5°C, "3" adds 51°C, "4" adds 23.5°C at
    /// the front and "5" adds 60°C at the end, giving five values from 23.5°C to 60°C.
    /// </summary>
    public enum E_Temperatures_Aval_Air_Eau_Ch
    {

        [System.Xml.Serialization.XmlEnumAttribute("0")]
        Sans_objet,

        [System.Xml.Serialization.XmlEnumAttribute("1")]
        [RentaRo.RentaRo_Enum("32.5°C")]
        Trente_deux_et_demi_celsius,

        [System.Xml.Serialization.XmlEnumAttribute("2")]
        [RentaRo.RentaRo_Enum("32.5°C, 42.5°C")]
        Trente_deux_et_demi_celsius_Quarante_deux_et_demi_celsius,

        [System.Xml.Serialization.XmlEnumAttribute("3")]
        [RentaRo.RentaRo_Enum("32.5°C, 42.5°C, 51°C")]
        Trente_deux_et_demi_celsius_Quarante_deux_et_demi_celsius_Cinquante_un_et_demi_celsius,

        [System.Xml.Serialization.XmlEnumAttribute("4")]
        [RentaRo.RentaRo_Enum("23.5°C, 32.5°C, 42.5°C, 51°C")]
        Vingt_trois_et_demi_celsius_Trente_deux_et_demi_celsius_Quarante_deux_et_demi_celsius_Cinquante_un_et_demi_celsius,

        [System.Xml.Serialization.XmlEnumAttribute("5")]
        [RentaRo.RentaRo_Enum("23.5°C, 32.5°C, 42.5°C, 51°C, 60°C")]
        Vingt_trois_et_demi_celsius_Trente_deux_et_demi_celsius_Quarante_deux_et_demi_celsius_Cinquante_un_et_demi_celsius_Soixante_celsius,
    }

    /// <summary>
    /// Same seven labels as E_Temperatures_Aval_Air_Ambiant_Eau_Ecs, but its zero member is named
    /// Sans_objet. Both zero members serialize as "0", so XML from either type carries the same
    /// codes.
    /// </summary>
    public enum E_Temperatures_Aval_Air_Eau_Ecs
    {

        [System.Xml.Serialization.XmlEnumAttribute("0")]
        Sans_objet,

        [System.Xml.Serialization.XmlEnumAttribute("1")]
        [RentaRo.RentaRo_Enum("45°C")]
        Quarante_Cinq_celsius,

        [System.Xml.Serialization.XmlEnumAttribute("2")]
        [RentaRo.RentaRo_Enum("45°C, 35°C")]
        Quarante_Cinq_et_Trente_Cinq_celsius,

        [System.Xml.Serialization.XmlEnumAttribute("3")]
        [RentaRo.RentaRo_Enum("45°C, 35°C, 25°C")]
        Quarante_Cinq_et_Trente_Cinq_et_vingt_Cinq_celsius,

        [System.Xml.Serialization.XmlEnumAttribute("4")]
        [RentaRo.RentaRo_Enum("45°C, 35°C, 25°C, 55°C")]
        Cinquante_Cinq_Quarante_Cinq_et_Trente_Cinq_et_vingt_Cinq_celsius,

        [System.Xml.Serialization.XmlEnumAttribute("5")]
        [RentaRo.RentaRo_Enum("45°C, 35°C, 25°C, 55°C, 15°C")]
        Cinquante_Cinq_Quarante_Cinq_et_Trente_Cinq_et_vingt_Cinq_et_Quinze_celsius,

        [System.Xml.Serialization.XmlEnumAttribute("6")]
        [RentaRo.RentaRo_Enum("45°C, 35°C, 25°C, 55°C, 15°C, 65°C")]
        Soixante_Cinq_Cinquante_Cinq_Quarante_Cinq_et_Trente_Cinq_et_vingt_Cinq_et_Quinze_celsius,

        [System.Xml.Serialization.XmlEnumAttribute("7")]
        [RentaRo.RentaRo_Enum("45°C, 35°C, 25°C, 55°C, 15°C, 65°C, 5°C")]
        Soixante_Cinq_Cinquante_Cinq_Quarante_Cinq_et_Trente_Cinq_et_vingt_Cinq_et_Quinze_et_Cinq_celsius,
    }
}
