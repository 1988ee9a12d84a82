/*
 * Declares the enumerations used as coded choices for this model's inputs: how source-temperature
 * limits apply, whether an exchanger is present, the dual-service heat pump type, the sets of
 * upstream and downstream temperatures, and how a value is sourced (certified, justified, declared
 * or default). Each member carries an XmlEnum attribute, so XML serialization reads and writes it
 * as its numeric string, and most members also carry a RentaRo_Enum attribute with a French label.
 * Every member named Sans_objet has value 0 and no label attribute.
 */
namespace T5_ELTEDOR_MYRIADE
{
    using System.Xml.Serialization;
    using RentaRo;

    /// <summary>
    /// Per the labels, value 1 stops operation only when both source-temperature limits are reached
    /// at once, while value 2 stops it when either limit is reached.
    /// </summary>
    public enum E_Lim_T
    {
        /// <summary>
        /// Each XmlEnum string equals the member's integer, so renumbering a member changes the
        /// serialized XML as well as the stored integer.
        /// </summary>
        [XmlEnum("0")]
        [RentaRo_Enum("Pas de limite des températures de sources")]
        Pas_de_limite = 0,
        [XmlEnum("1")]
        [RentaRo_Enum("Arrêt sur les limites des deux température de source simultanément")]
        Limite_sur_Tmax_et_Tmin = 1,
        [XmlEnum("2")]
        [RentaRo_Enum("Arrêt sur la limite de l'une ou l'autre température de source")]
        Limite_sur_Tmax_ou_Tmin = 2
    }

    public enum E_Presence_Echangeur
    {
        [XmlEnum("0")]
        [RentaRo_Enum("Sans échangeur")]
        Sans_Echangeur = 0,
        [XmlEnum("1")]
        [RentaRo_Enum("Avec échangeur")]
        Avec_Echangeur = 1
    }

    /// <summary>
    /// Per the labels, values 1 to 6 name the heat pump's source (outdoor air, groundwater, glycol
    /// water, ground, extract air, ambient air), each feeding water. Value 0 has no label.
    /// </summary>
    public enum E_Systeme_Thermodynamique_Double_Service
    {
        [XmlEnum("0")]
        Sans_objet = 0,
        [XmlEnum("1")]
        [RentaRo_Enum("Pac air exterieur / eau")]
        Pac_air_exterieur_eau = 1,
        [XmlEnum("2")]
        [RentaRo_Enum("Pac eau de nappe / eau")]
        Pac_eau_de_nappe_eau = 2,
        [XmlEnum("3")]
        [RentaRo_Enum("Pac eau glycolee / eau")]
        Pac_eau_glycolee_eau = 3,
        [XmlEnum("4")]
        [RentaRo_Enum("Pac sol / eau")]
        Pac_sol_eau = 4,
        [XmlEnum("5")]
        [RentaRo_Enum("Pac air extrait / eau")]
        Pac_air_extrait_eau = 5,
        [XmlEnum("6")]
        [RentaRo_Enum("Pac air ambiant / eau")]
        Pac_air_ambiant_eau = 6
    }

    /// <summary>
    /// Each value n from 1 to 5 names a cumulative list of n upstream temperatures in 5 K steps
    /// from -2.5°C. Each label repeats the previous one and adds one temperature, so value 3 covers
    /// -2.5, 2.5 and 7.5°C.
    /// </summary>
    public enum E_Temperatures_Amont_Eau_Eau
    {
        [XmlEnum("0")]
        Sans_objet = 0,
        [XmlEnum("1")]
        [RentaRo_Enum("-2.5°C")]
        Moins_Deux_et_demi_celsius = 1,
        [XmlEnum("2")]
        [RentaRo_Enum("-2.5°C, 2.5°C")]
        Moins_Deux_et_demi_celsius_Deux_et_demi_celsius = 2,
        [XmlEnum("3")]
        [RentaRo_Enum("-2.5°C, 2.5°C, 7.5°C")]
        Moins_Deux_et_demi_celsius_Deux_et_demi_celsius_Sept_et_demi_celsius = 3,
        [XmlEnum("4")]
        [RentaRo_Enum("-2.5°C, 2.5°C, 7.5°C, 12.5°C")]
        Moins_Deux_et_demi_celsius_Deux_et_demi_celsius_Sept_et_demi_celsius_Douze_et_demi_celsius = 4,
        [XmlEnum("5")]
        [RentaRo_Enum("-2.5°C, 2.5°C, 7.5°C, 12.5°C, 17.5°C")]
        Moins_Deux_et_demi_celsius_Deux_et_demi_celsius_Sept_et_demi_celsius_Douze_et_demi_celsius_Dix_Spet_et_demi_celsius = 5
    }

    /// <summary>
    /// It has the same members, integers and labels as E_Temperatures_Amont_Eau_Eau but is a
    /// distinct type, so a value of one type must be cast to be used as the other.
    /// </summary>
    public enum E_Temperatures_Amont_Eau_Glycolee_Eau_Haute_Temperature
    {
        [XmlEnum("0")]
        Sans_objet = 0,
        [XmlEnum("1")]
        [RentaRo_Enum("-2.5°C")]
        Moins_Deux_et_demi_celsius = 1,
        [XmlEnum("2")]
        [RentaRo_Enum("-2.5°C, 2.5°C")]
        Moins_Deux_et_demi_celsius_Deux_et_demi_celsius = 2,
        [XmlEnum("3")]
        [RentaRo_Enum("-2.5°C, 2.5°C, 7.5°C")]
        Moins_Deux_et_demi_celsius_Deux_et_demi_celsius_Sept_et_demi_celsius = 3,
        [XmlEnum("4")]
        [RentaRo_Enum("-2.5°C, 2.5°C, 7.5°C, 12.5°C")]
        Moins_Deux_et_demi_celsius_Deux_et_demi_celsius_Sept_et_demi_celsius_Douze_et_demi_celsius = 4,
        [XmlEnum("5")]
        [RentaRo_Enum("-2.5°C, 2.5°C, 7.5°C, 12.5°C, 17.5°C")]
        Moins_Deux_et_demi_celsius_Deux_et_demi_celsius_Sept_et_demi_celsius_Douze_et_demi_celsius_Dix_Spet_et_demi_celsius = 5
    }

    /// <summary>
    /// The sets are cumulative like the upstream ones but not in ascending order: the labels add
    /// 45, 60, 35, 30 and then 50°C, so value 4 covers 45, 60, 35 and 30°C.
    /// </summary>
    public enum E_Temperatures_Aval_Eau_Eau_Ch
    {
        [XmlEnum("0")]
        Sans_objet = 0,
        [XmlEnum("1")]
        [RentaRo_Enum("45°C")]
        Quarante_cinq_celsius = 1,
        [XmlEnum("2")]
        [RentaRo_Enum("45°C, 60°C")]
        Quarante_cinq_celsius_Soixante_celsius = 2,
        [XmlEnum("3")]
        [RentaRo_Enum("45°C, 60°C, 35°C")]
        Quarante_cinq_celsius_Soixante_celsius_Trente_cinq_celsius = 3,
        [XmlEnum("4")]
        [RentaRo_Enum("45°C, 60°C, 35°C, 30°C")]
        Quarante_cinq_celsius_Soixante_celsius_Trente_cinq_celsius_Trente_celsius = 4,
        [XmlEnum("5")]
        [RentaRo_Enum("45°C, 60°C, 35°C, 30°C, 50°C")]
        Quarante_cinq_celsius_Soixante_celsius_Trente_cinq_celsius_Trente_celsius_Cinquante_celsius = 5
    }

    /// <summary>
    /// It has the same integers and labels as E_Temperatures_Aval_Eau_Eau_Ch.
    /// </summary>
    public enum E_Temperatures_Aval_Eau_Eau_Ecs
    {
        [XmlEnum("0")]
        Sans_objet = 0,
        [XmlEnum("1")]
        [RentaRo_Enum("45°C")]
        Quarante_cinq_celsius = 1,
        [XmlEnum("2")]
        [RentaRo_Enum("45°C, 60°C")]
        Quarante_cinq_celsius_Soixante_celsius = 2,
        [XmlEnum("3")]
        [RentaRo_Enum("45°C, 60°C, 35°C")]
        Quarante_cinq_celsius_Soixante_celsius_Trente_cinq_celsius = 3,
        [XmlEnum("4")]
        [RentaRo_Enum("45°C, 60°C, 35°C, 30°C")]
        Quarante_cinq_celsius_Soixante_celsius_Trente_cinq_celsius_Trente_celsius = 4,
        [XmlEnum("5")]
        [RentaRo_Enum("45°C, 60°C, 35°C, 30°C, 50°C")]
        Quarante_cinq_celsius_Soixante_celsius_Trente_cinq_celsius_Trente_celsius_Cinquante_celsius = 5
    }

    /// <summary>
    /// The order of 30 and 35°C is swapped compared with the water-water downstream lists. Value 3
    /// adds 30°C here where E_Temperatures_Aval_Eau_Eau_Ch adds 35°C, so equal integers do not mean
    /// equal sets.
    /// </summary>
    public enum E_Temperatures_Aval_Eau_Glycolee_Eau_Haute_Temperature_Ch
    {
        [XmlEnum("0")]
        Sans_objet = 0,
        [XmlEnum("1")]
        [RentaRo_Enum("45°C")]
        Quarante_cinq_celsius = 1,
        [XmlEnum("2")]
        [RentaRo_Enum("45°C, 60°C")]
        Quarante_cinq_celsius_Soixante_celsius = 2,
        [XmlEnum("3")]
        [RentaRo_Enum("45°C, 60°C, 30°C")]
        Quarante_cinq_celsius_Soixante_celsius_Trente_celsius = 3,
        [XmlEnum("4")]
        [RentaRo_Enum("45°C, 60°C, 30°C, 35°C")]
        Quarante_cinq_celsius_Soixante_celsius_Trente_celsius_Trente_cinq_celsius = 4,
        [XmlEnum("5")]
        [RentaRo_Enum("45°C, 60°C, 30°C, 35°C, 50°C")]
        Quarante_cinq_celsius_Soixante_celsius_Trente_celsius_Trente_cinq_celsius_Cinquante_celsius = 5
    }

    /// <summary>
    /// The list starts at 60°C and goes downward through 60, 50, 45, 35 and 30°C. Value 2 therefore
    /// means 60 and 50°C, not the 45 and 60°C that value 2 means in the other downstream types.
    /// </summary>
    public enum E_Temperatures_Aval_Eau_Glycolee_Eau_Haute_Temperature_Ecs
    {
        [XmlEnum("0")]
        Sans_objet = 0,
        [XmlEnum("1")]
        [RentaRo_Enum("60°C")]
        Soixante_celsius = 1,
        [XmlEnum("2")]
        [RentaRo_Enum("60°C, 50°C")]
        Soixante_celsius_Cinquante_celsius = 2,
        [XmlEnum("3")]
        [RentaRo_Enum("60°C, 50°C, 45°C")]
        Soixante_celsius_Cinquante_celsius_Quarante_cinq_celsius = 3,
        [XmlEnum("4")]
        [RentaRo_Enum("60°C, 50°C, 45°C, 35°C")]
        Soixante_celsius_Cinquante_celsius_Quarante_cinq_celsius_Trente_cinq_celsius = 4,
        [XmlEnum("5")]
        [RentaRo_Enum("60°C ,50°C, 45°C, 35°C, 30°C")]
        Soixante_celsius_Cinquante_celsius_Quarante_cinq_celsius_Trente_cinq_celsius_Trente_celsius = 5
    }

    /// <summary>
    /// Values 0 and 1 match E_Valeur_Certifie_Justifiee_Defaut, but value 2 means a declared value
    /// here and a default value there.
    /// </summary>
    public enum E_Valeur_Certifie_Justifiee_Declaree
    { 
        [XmlEnum("0")]
        [RentaRo_Enum("Valeur certifiée")]
        Valeur_Certifiee = 0,
        [XmlEnum("1")]
        [RentaRo_Enum("Valeur justifiée")]
        Valeur_Justifiee = 1,
        [XmlEnum("2")]
        [RentaRo_Enum("Valeur déclarée")]
        Valeur_Declaree = 2
    }

    public enum E_Valeur_Certifie_Justifiee_Defaut
    {
        [XmlEnum("0")]
        [RentaRo_Enum("Valeur certifiée")]
        Valeur_Certifiee = 0,
        [XmlEnum("1")]
        [RentaRo_Enum("Valeur justifiée")]
        Valeur_Justifiee = 1,
        [XmlEnum("2")]
        [RentaRo_Enum("Valeur par défaut")]
        Valeur_Par_Defaut = 2
    }

    /// <summary>
    /// Here 0 has no label, and the declared and default values sit at 1 and 2. Integer 2 matches
    /// E_Valeur_Certifie_Justifiee_Defaut, while declared is 2 in
    /// E_Valeur_Certifie_Justifiee_Declaree but 1 here.
    /// </summary>
    public enum E_Valeur_Declaree_Defaut
    {
        [XmlEnum("0")]
        Sans_objet = 0,
        [XmlEnum("1")]
        [RentaRo_Enum("Valeur déclarée")]
        Valeur_Declaree = 1,
        [XmlEnum("2")]
        [RentaRo_Enum("Valeur par défaut")]
        Valeur_Par_Defaut = 2
    }
}
