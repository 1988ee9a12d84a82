/*
 * Enumerations for the triple-service heat pump data. Each member carries an XmlEnum code, and
 * most members carry a RentaRo_Enum label. The numeric value always equals its XML code. Most
 * enums reserve 0 for Sans_objet or Aucune, usually without a label, so a field left at its
 * default reads as "not applicable".
 */
using System.Xml.Serialization;
using RentaRo;

namespace T5_Lorvolin_PAC_TripleService
{
    /// <summary>
    /// The XmlEnum strings are the codes stored in the input XML, so changing them breaks reading
    /// existing files; RentaRo_Enum holds the label shown for each value.
    /// </summary>
    public enum E_PAC_AQUAREA
    {
        [RentaRo_Enum("HR 200")]
        [XmlEnum("0")]
        HR_200 = 0,
        [RentaRo_Enum("HRS 200")]
        [XmlEnum("1")]
        HRS_200 = 1

    }

    /// <summary>
    /// Only one real system type exists besides Sans_objet, so any used value here is 1, the
    /// outdoor-air/water heat pump.
    /// </summary>
    public enum E_Systeme_Thermodynamique_triple_Service
    {
        [XmlEnum("0")]
        Sans_objet = 0,
        [XmlEnum("1")]
        [RentaRo_Enum("Pac air exterieur / eau")]
        Pac_air_exterieur_eau = 1,
    
    }
    /// <summary>
    /// The number of temperatures in each label equals the value, from 1 ("7°C") up to 5 ("-15°C"
    /// through "20°C").
    /// </summary>
    public enum E_Temperatures_Amont_Air_Eau_Ch
    {
        [XmlEnum("0")]
        Sans_objet = 0,
        [XmlEnum("1")]
        [RentaRo_Enum("7°C")]
        Sept_celsius = 1,
        [XmlEnum("2")]
        [RentaRo_Enum("-7°C, 7°C")]
        Moins_Sept_celsius_Sept_celsius = 2,
        [XmlEnum("3")]
        [RentaRo_Enum("-7°C, 2°C, 7°C")]
        Moins_Sept_celsius_Deux_celsius_Sept_celsius = 3,
        [XmlEnum("4")]
        [RentaRo_Enum("-7°C, 2°C; 7°C, 20°C")]
        Moins_Sept_celsius_Deux_celsius_Sept_celsius_Vingt_celsius = 4,
        [XmlEnum("5")]
        [RentaRo_Enum("-15°C, -7°C, 2°C, 7°C, 20°C")]
        Moins_Quinze_celsius_Moins_Sept_celsius_Deux_celsius_Sept_celsius_Vingt_celsius = 5,
    }

    /// <summary>
    /// As for heating upstream temperatures, the value matches how many outlet temperatures the
    /// label lists; for example, 3 lists 32.5, 42.5 and 51°C.
    /// </summary>
    public enum E_Temperatures_Aval_Air_Eau_Ch
    {
        [XmlEnum("0")]
        Sans_objet = 0,
        [XmlEnum("1")]
        [RentaRo_Enum("32.5°C")]
        Trente_deux_et_demi_celsius = 1,
        [XmlEnum("2")]
        [RentaRo_Enum("32.5°C, 42.5°C")]
        Trente_deux_et_demi_celsius_Quarante_deux_et_demi_celsius = 2,
        [XmlEnum("3")]
        [RentaRo_Enum("32.5°C, 42.5°C, 51°C")]
        Trente_deux_et_demi_celsius_Quarante_deux_et_demi_celsius_Cinquante_un_et_demi_celsius = 3,
        [XmlEnum("4")]
        [RentaRo_Enum("23.5°C, 32.5°C, 42.5°C, 51°C")]
        Vingt_trois_et_demi_celsius_Trente_deux_et_demi_celsius_Quarante_deux_et_demi_celsius_Cinquante_un_et_demi_celsius = 4,
        [XmlEnum("5")]
        [RentaRo_Enum("23.5°C, 32.5°C, 42.5°C, 51°C, 60°C")]
        Vingt_trois_et_demi_celsius_Trente_deux_et_demi_celsius_Quarante_deux_et_demi_celsius_Cinquante_un_et_demi_celsius_Soixante_celsius = 5,

    }

    /// <summary>
    /// Here the zero member is Aucune, not Sans_objet. The labels list 1 to 5 temperatures,
    /// matching the value, and the member names are used as they stand.
    /// </summary>
    public enum E_Temperatures_Amont_Air_Eau_Fr
    {
        [XmlEnum("0")]
        Aucune = 0,
        [XmlEnum("1")]
        [RentaRo_Enum("35°C")]
        TrentCinq_celsius = 1,
        [XmlEnum("2")]
        [RentaRo_Enum("25°C,45°C")]
        Trente_Cinq_celsius_et_Quarante_cinq_Celsius = 2,
        [XmlEnum("3")]
        [RentaRo_Enum("15°C, 25°C; 35°C")]
        Trente_Cinq_et_Quarante_cinq_et_vingt_cinq_Celsius = 3,
        [XmlEnum("4")]
        [RentaRo_Enum("5°C, 15°C; 25°C, 35°C")]
        Trente_Cinq_et_Quarante_cinq_et_vingt_cinq_et_quinze_Celsius = 4,
        [XmlEnum("5")]
        [RentaRo_Enum("5°C, 15°C; 25°C, 35°C, 45°C")]
        Trente_Cinq_et_Quarante_cinq_et_vingt_cinq_et_quinze_et_cinq_Celsius = 5,

    }

    /// <summary>
    /// Same pattern as the cooling upstream set. For example, 2 lists 9.5 and 20.5°C, and 5 adds
    /// 4°C at the low end.
    /// </summary>
    public enum E_Temperatures_Aval_Air_Eau_Fr
    {
        [XmlEnum("0")]
        Aucune = 0,
        [XmlEnum("1")]
        [RentaRo_Enum("9.5°C")]
        Neuf_et_demi_celsius = 1,
        [XmlEnum("2")]
        [RentaRo_Enum("9.5°C, 20.5°C")]
        Neuf_et_demi_et_vingt_et_demi_celsius = 2,
        [XmlEnum("3")]
        [RentaRo_Enum("9.5°C, 15°C, 20.5°C")]
        Neuf_et_demi_et_quinze_et_vingt_et_demi_celsius = 3,
        [XmlEnum("4")]
        [RentaRo_Enum("9.5°C, 15°C, 20.5°C, 26°C")]
        Neuf_et_demi_et_quinze_et_vingt_et_demi_et_vingt_six_celsius = 4,
        [XmlEnum("5")]
        [RentaRo_Enum("4°C, 9.5°C, 15°C, 20.5°C, 26°C")]
        Quatre_et_Neuf_et_demi_et_quinze_et_vingt_et_demi_et_vingt_six_celsius = 5,

    }

    /// <summary>
    /// There is no Sans_objet member, so 0 is a real choice. An unset field of this type defaults
    /// to Valeur_Certifiee.
    /// </summary>
    public enum E_Valeur_Certifie_Justifiee_Defaut
    { 
        [RentaRo_Enum("Valeur certifiée")]
        [XmlEnum("0")]
        Valeur_Certifiee = 0,
        [XmlEnum("1")]
        [RentaRo_Enum("Valeur justifiée")]
        Valeur_Justifiee = 1,
        [XmlEnum("2")]
        [RentaRo_Enum("Valeur par défaut")]
        Valeur_Par_Defaut = 2


    }


    /// <summary>
    /// Codes are shifted compared with E_Valeur_Certifie_Justifiee_Defaut because 0 is Sans_objet.
    /// Here code "2" means default value, while code "1" means declared value rather than justified
    /// value.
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

    /// <summary>
    /// Unlike most of the other enums, Sans_objet here has a displayed label.
    /// </summary>
    public enum E_Existe_Valeur_Certifiee
    {
        [XmlEnum("0")]
        [RentaRo_Enum("Sans objet")]
        Sans_objet = 0,
        [RentaRo_Enum("Il existe des valeurs de performance certifiées ou mesurées")]
        [XmlEnum("1")]
        Val_Perf_Certifiee_ou_Mesuree = 1,
        [XmlEnum("2")]
        [RentaRo_Enum("Il n’existe aucune valeur certifiée ou mesurée")]
        Aucune_Val_Per_Certifiee_ou_Mesuree = 2
    }
    /// <summary>
    /// Value 1 covers both continuous and on/off compressor operation, while value 2 covers on/off
    /// cycling only.
    /// </summary>
    public enum E_Fonctionnement_Compresseur
    {
        [XmlEnum("0")]
        Sans_objet = 0,
        [XmlEnum("1")]
        [RentaRo_Enum("Fonctionnement en mode continu du compresseur ou en cycle marche arrêt du compresseur")]
        Fonctionnement_mode_continu_compresseur = 1,
        [RentaRo_Enum("Fonctionnement en cycle marche arrêt du compresseur")]
        [XmlEnum("2")]
        Fonctionnement_cycle_marche_arret_compresseur = 2
    }
    /// <summary>
    /// Zero is a real choice here, no limit, so an unset field means no source-temperature limit.
    /// </summary>
    public enum E_Lim_T
    {
   
        [RentaRo_Enum("Pas de limite des températures de sources")]
        [XmlEnum("0")]
        Pas_de_limite = 0,
        /// <summary>
        /// Shutdown happens only when both source temperatures reach their limits at the same time.
        /// Value 2 shuts down when either temperature does.
        /// </summary>
        [RentaRo_Enum("Arrêt sur les limites des deux température de source simultanément")]
        [XmlEnum("1")]
        Limite_sur_Tmax_et_Tmin = 1,
        [XmlEnum("2")]
        [RentaRo_Enum("Arrêt sur la limite de l'une ou l'autre température de source")]
        Limite_sur_Tmax_ou_Tmin = 2
    }

    /// <summary>
    /// Emitter types 1 to 3 go from high inertia to low inertia, and 4 is air-based systems.
    /// </summary>
    public enum E_Emetteur
    {  
   [XmlEnum("0")]
        Sans_objet = 0,
   [XmlEnum("1")]
        [RentaRo_Enum("Plancher et plafond chauffant ou rafraichissant intégrés au bâti d'inertie forte")]
        Plancher_et_plafond_chauffant_ou_rafraichissant_integres_au_bati_inertie_forte = 1,
    [XmlEnum("2")]
        [RentaRo_Enum("Radiateurs, plafonds chauffants ou rafraichissant d'inertie moyenne")]
        Radiateurs_et_plafonds_chauffants_ou_rafraichissant_d_inertie_moyenne = 2,
   [XmlEnum("3")]
        [RentaRo_Enum("Ventilo-convecteurs, plafonds chauffants ou rafraichissant d'inertie faible")]
        VCV_plafonds_chauffants_ou_rafraichissant_d_inertie_faible =3,
   [XmlEnum("4")]
        [RentaRo_Enum("Systèmes à air")]
        systemes_a_air = 4
    }

}
