/*
 * Declares the enums for the thermal-calculation inputs: fuels, generator modes, emitters,
 * regulation, inertia and calculation options. Every member has an XmlEnum code, which
 * XmlSerializer writes and reads in place of the member name, and most members also have a
 * RentaRo_Enum text. No enum has methods or state, so all coupling lies in the codes. Codes are
 * chosen per enum: the same number can mean different things in two enums, and one meaning can
 * carry different numbers. In each enum the XmlEnum code equals the member's integer value, so an
 * int cast and the XML text agree. XmlSerializer ignores the [DataContract] that some of these
 * enums carry.
 */
using RentaRo;
using System.Xml.Serialization;
using System.Runtime.Serialization;
using System.Xml.Linq;
using System;

namespace RE2020.Extensions.Enums
{
    #region Génération

    /// <summary>
    /// Représente les type de combustible pour les chaudières
    /// </summary>
    [DataContract]
    public enum E_Combustible_Gaz
    {
        /// <summary>
        /// Codes 0 and 1 mean the same as in E_Combustible, so an int cast maps Gaz_naturel to
        /// GazNaturel and GPL to GPL. Parsing by name does not map the first member, because
        /// Gaz_naturel and GazNaturel differ.
        /// </summary>
        [XmlEnum("0"), RentaRo_Enum("Gaz naturel")]
        Gaz_naturel = 0,
        /// <summary>
        /// XmlSerializer accepts only the codes declared here. Reading "2" into this type throws
        /// rather than giving FioulDomestique, which exists only in E_Combustible.
        /// </summary>
        [XmlEnum("1"), RentaRo_Enum("GPL (butane et propane)")]
        GPL = 1,
    }

    [DataContract]
    public enum E_Combustible
    {
        /// <summary>
        /// There is no Sans_objet member, so a fuel field that was never set holds 0 and reads as
        /// GazNaturel.
        /// </summary>
        [XmlEnum("0"), RentaRo_Enum("Gaz naturel")]
        GazNaturel = 0,
        [XmlEnum("1"), RentaRo_Enum("GPL (butane et propane)")]
        GPL = 1,
        [XmlEnum("2"), RentaRo_Enum("Fioul domestique")]
        FioulDomestique = 2,
        [XmlEnum("3"), RentaRo_Enum("Bois granulés")]
        BoisGranules = 3,
        [XmlEnum("4"), RentaRo_Enum("Bois bûches")]
        BoisBuches = 4,
        [XmlEnum("5"), RentaRo_Enum("Bois plaquettes")]
        BoisPlaquettes = 5,
        
    }

    /// <summary>
    /// Two-state flag written as "0" or "1". The default value 0 is Sans_Echangeur.
    /// </summary>
    public enum E_Presence_Echangeur
    {
        [XmlEnum("0"), RentaRo_Enum("Sans échangeur")]
        Sans_Echangeur = 0,
        [XmlEnum("1"), RentaRo_Enum("Avec échangeur")]
        Avec_Echangeur = 1,
    }

    /// <summary>
    /// Localisation de la génération de chaud/froid/ECS
    /// </summary>
    public enum E_Position_Gen
    {
        /// <summary>
        /// Same names and values as E_Position, so an int cast between the two keeps the meaning.
        /// Only E_Position carries [DataContract].
        /// </summary>
        [XmlEnum("0"), RentaRo_Enum("Hors volume chauffé")]
        Hors_Volume_Chauffe = 0,
        [XmlEnum("1"), RentaRo_Enum("En volume chauffé")]
        En_Volume_Chauffe = 1,
    }

    /// <summary>
    /// Localisation de la génération de chaud/froid/ECS
    /// </summary>
    [DataContract]
    public enum E_Position
    {
        [XmlEnum("0"), RentaRo_Enum("Hors volume chauffé")]
        Hors_Volume_Chauffe = 0,
        [XmlEnum("1"), RentaRo_Enum("En volume chauffé")]
        En_Volume_Chauffe = 1,
    }

    /// <summary>
    /// Mode de gestion de générateur combiné
    /// </summary>

    public enum E_Id_FouGen_Mod3
    {
        /// <summary>
        /// Members without a RentaRo_Enum label have no display text from that attribute. Only
        /// the XmlEnum code is tied to them.
        /// </summary>
        [XmlEnum("0")]
        Sans_objet = 0,
        [XmlEnum("1")]
        Chauffage = 1,
        [XmlEnum("2")]
        Refroidissement = 2,
        [XmlEnum("3")]
        ECS = 3,
        [XmlEnum("4")]
        Chauffage_et_ECS = 4,
    }
    /// <summary>
    /// Each E_Id_FouGen_Mode* enum is a subset of modes. It keeps 0 for Sans_objet, and a mode
    /// found in E_Id_FouGen_Mod3 keeps the code it has there (1 heating, 2 cooling, 3 ECS, 4
    /// heating plus ECS). An int cast into an enum that lacks the code gives an unnamed value: ECS
    /// (3) cast to E_Id_FouGen_Mode4 yields a bare 3.
    /// </summary>
    public enum E_Id_FouGen_Mode4
    {
        [XmlEnum("0")]
        Sans_objet = 0,
        [XmlEnum("1"), RentaRo_Enum("Chauffage")]
        Chauffage = 1,
    }
    public enum E_Id_FouGen_Mode5
    {
        [XmlEnum("0")]
        Sans_objet = 0,
        [XmlEnum("3"), RentaRo_Enum("ECS")]
        ECS = 3,
    }
    /// <summary>
    /// Has the three single-service codes of E_Id_FouGen_Mod3 but not its combined code 4.
    /// </summary>
    public enum E_Id_FouGen_Mode7
    {
        [XmlEnum("0")]
        Sans_objet = 0,
        [XmlEnum("1"), RentaRo_Enum("Chauffage")]
        Chauffage = 1,
        [XmlEnum("2"), RentaRo_Enum("Refroidissement")]
        Refroidissement = 2,
        [XmlEnum("3"), RentaRo_Enum("ECS")]
        ECS = 3,
    }
    /// <summary>
    /// Heating plus cooling is code 5 here, in Mode12 and in Mode17, but code 2 in Mode13 and
    /// Mode16. A value of this combination therefore cannot move between those enums by int cast.
    /// </summary>
    public enum E_Id_FouGen_Mode8
    {
        [XmlEnum("0")]
        Sans_objet = 0,
        [XmlEnum("5")]
        Chauffage_et_Refroidissement = 5,
    }
    public enum E_Id_FouGen_Mode10
    {
        [XmlEnum("0")]
        Sans_objet = 0,
        [XmlEnum("1"), RentaRo_Enum("Chauffage")]
        Chauffage = 1,
        [XmlEnum("3"), RentaRo_Enum("ECS")]
        ECS = 3,
    }

    public enum E_Id_FouGen_Mode12
    {
        [XmlEnum("0")]
        Sans_objet = 0,
        [XmlEnum("1"), RentaRo_Enum("Chauffage")]
        Chauffage = 1,
        /// <summary>
        /// Refroidissement_et_ECS takes code 3, which Mod3, Mode5, Mode7, Mode10, Mode17 and Mode19
        /// give to ECS alone; Mode14 gives the same name code 7. A stored "3" reads as cooling plus
        /// ECS only when the field is typed as this enum.
        /// </summary>
        [XmlEnum("3"),RentaRo_Enum("Refroidissement_et_ECS")]
        Refroidissement_et_ECS = 3,
        [XmlEnum("4"), RentaRo_Enum("Chauffage_et_ECS")]
        Chauffage_et_ECS = 4,
        [XmlEnum("5"), RentaRo_Enum("Chauffage_et_Refroidissement")]
        Chauffage_et_Refroidissement = 5,
        /// <summary>
        /// The text Chauffage_Refroidissement_ECS has no _et_, unlike the member name and the texts
        /// in Mode16 and Mode19. Code 6 is the same in all three enums.
        /// </summary>
        [XmlEnum("6"), RentaRo_Enum("Chauffage_Refroidissement_ECS")]
        Chauffage_et_Refroidissement_et_ECS = 6,

    }
    public enum E_Id_FouGen_Mode13
    {
        [XmlEnum("0")]
        Sans_objet = 0,
        [XmlEnum("1"), RentaRo_Enum("Chauffage")]
        Chauffage = 1,
        /// <summary>
        /// Code 2 means heating plus cooling here, while Mod3 and Mode7 give code 2 to
        /// Refroidissement alone.
        /// </summary>
        [XmlEnum("2"), RentaRo_Enum("Chauffage_et_Refroidissement")]
        Chauffage_et_Refroidissement = 2,
    }
    public enum E_Id_FouGen_Mode14
    {
        [XmlEnum("0")]
        Sans_objet = 0,
        [XmlEnum("4"), RentaRo_Enum("Chauffage_et_ECS")]
        Chauffage_et_ECS = 4,
        /// <summary>
        /// Code 7 appears only in this enum. Mode12 gives the same member name code 3.
        /// </summary>
        [XmlEnum("7"), RentaRo_Enum("Refroidissement_et_ECS")]
        Refroidissement_et_ECS = 7,

    }
    public enum E_Id_FouGen_Mode15
    {
        [XmlEnum("0")]
        Sans_objet = 0,
        [XmlEnum("1"), RentaRo_Enum("Chauffage")]
        Chauffage = 1,
        [XmlEnum("4"), RentaRo_Enum("Chauffage_et_ECS")]
        Chauffage_et_ECS = 4,
    }
    /// <summary>
    /// Uses Mode13's code 2 for heating plus cooling, and the same code 6 as Mode12 and Mode19 for
    /// all three services.
    /// </summary>
    public enum E_Id_FouGen_Mode16
    {
        [XmlEnum("0")]
        Sans_objet = 0,
        [XmlEnum("1"), RentaRo_Enum("Chauffage")]
        Chauffage = 1,
        [XmlEnum("2"), RentaRo_Enum("Chauffage_et_Refroidissement")]
        Chauffage_et_Refroidissement = 2,
        [XmlEnum("4"), RentaRo_Enum("Chauffage_et_ECS")]
        Chauffage_et_ECS = 4,
        [XmlEnum("6"), RentaRo_Enum("Chauffage_et_Refroidissement_et_ECS")]
        Chauffage_et_Refroidissement_et_ECS = 6,
    }
    public enum E_Id_FouGen_Mode17
    {
        [XmlEnum("0")]
        Sans_objet = 0,
        [XmlEnum("1"), RentaRo_Enum("Chauffage")]
        Chauffage = 1,
        [XmlEnum("3"), RentaRo_Enum("ECS")]
        ECS = 3,
        [XmlEnum("5"), RentaRo_Enum("Chauffage_et_Refroidissement")]
        Chauffage_et_Refroidissement = 5,
    }
    /// <summary>
    /// Only two states: unset, or heating plus ECS. Any other code fails to deserialize into this
    /// type.
    /// </summary>
    public enum E_Id_FouGen_Mode18
    {
        [XmlEnum("0")]
        Sans_objet = 0,
        [XmlEnum("4"), RentaRo_Enum("Chauffage_et_ECS")]
        Chauffage_et_ECS = 4,
    }
    public enum E_Id_FouGen_Mode19
    {
        [XmlEnum("0")]
        Sans_objet = 0,
        [XmlEnum("3"), RentaRo_Enum("ECS")]
        ECS = 3,
        [XmlEnum("4"), RentaRo_Enum("Chauffage_et_ECS")]
        Chauffage_et_ECS = 4,
        [XmlEnum("6"), RentaRo_Enum("Chauffage_et_Refroidissement_et_ECS")]
        Chauffage_et_Refroidissement_et_ECS = 6,
    }

    /// <summary>
    /// Mode de gestion du générateur : réversibilité de la génération de chaud et de froid par un même équipement
    /// </summary>
    public enum E_Cat_Gen_Thermo_Elec_Rev
    {
        /// <summary>
        /// Members are declared as 503, 509, 508, 507, but Enum.GetValues returns them sorted by
        /// value (0, 503, 507, 508, 509). A list built from the type therefore does not follow
        /// declaration order. Because the code equals the integer, DRV is stored as "509".
        /// </summary>
        [XmlEnum("0")]
        Sans_objet = 0,
        [XmlEnum("503"), RentaRo_Enum("Générateur réversible standard")]
        Pac_Ou_Climatisteur_Reversible = 503,
        [XmlEnum("509"), RentaRo_Enum("DRV")]
        DRV = 509,
        [XmlEnum("508"), RentaRo_Enum("Thermofrigopompe")]
        Thermofrigopompe = 508,
        [XmlEnum("507"), RentaRo_Enum("Générateur thermodynamique sur boucle d'eau")]
        Pac_Sour_Boucle_Eau = 507,
    }

    public enum E_Cycle_Fr
    {
        /// <summary>
        /// The default 0 is Sans_objet, so a generator with no cycle type set serializes as "0".
        /// </summary>
        [XmlEnum("0")]
        Sans_objet = 0,
        [XmlEnum("1"), RentaRo_Enum("Machine à cycle simple effet ou GAX")]
        machine_a_cycle_simple_effet_ou_GAX = 1,
        [XmlEnum("2"), RentaRo_Enum("Machine à cycle double effet")]
        machine_a_cycle_double_effet = 2,
    }

    #endregion // Génération

    /// <summary>
    /// Only the code is stored. Per the labels, codes 1 to 3 go from strong to weak inertia, and
    /// code 4 is air systems.
    /// </summary>
    public enum E_Emetteur
    {
        [XmlEnum("0")]
        Sans_objet = 0,
        [XmlEnum("1"), RentaRo_Enum("Plancher et plafond chauffant ou rafraichissant intégrés au bâti d'inertie forte")]
        Plancher_et_plafond_chauffant_ou_rafraichissant_integres_au_bati_inertie_forte = 1,
        [XmlEnum("2"), RentaRo_Enum("Radiateurs, plafonds chauffants ou rafraichissant d'inertie moyenne")]
        Radiateurs_et_plafonds_chauffants_ou_rafraichissant_d_inertie_moyenne = 2,
        [XmlEnum("3"), RentaRo_Enum("Ventilo-convecteurs, plafonds chauffants ou rafraichissant d'inertie faible")]
        VCV_plafonds_chauffants_ou_rafraichissant_d_inertie_faible = 3,
        [XmlEnum("4"), RentaRo_Enum("Systèmes à air")]
        systemes_a_air = 4,
    }
    /// <summary>
    /// There is no Sans_objet member, so the default 0 is Face_Arriere_Libre.
    /// </summary>
    public enum E_Coef_Confinement
    {
        [XmlEnum("0"), RentaRo_Enum("Face Arrière Libre")]
        Face_Arriere_Libre = 0,
        [XmlEnum("1"), RentaRo_Enum("Face Arrière Confinée")]
        Face_Arriere_Confine = 1,
        [XmlEnum("2"), RentaRo_Enum("Autre")]
        Autre = 2,
    }

    public enum E_Lim_T
    {
        /// <summary>
        /// Per the labels, code 1 stops only when both source temperature limits are reached at
        /// once, and code 2 stops when either one is.
        /// </summary>
        [XmlEnum("0"), RentaRo_Enum("Pas de limite des températures de sources")]
        Pas_de_limite = 0,
        [XmlEnum("1"), RentaRo_Enum("Arrêt sur les limites des deux température de source simultanément")]
        Limite_sur_Tmax_et_Tmin = 1,
        [XmlEnum("2"), RentaRo_Enum("Arrêt sur la limite de l'une ou l'autre température de source")]
        Limite_sur_Tmax_ou_Tmin = 2,
    }

    /// <summary>
    /// No member has a RentaRo_Enum text, only XmlEnum codes 0 to 6. The default 0 is Th_B.
    /// </summary>
    [DataContract]
    public enum E_Mode_de_calcul
    {
        [XmlEnum("0")]
        Th_B = 0,
        [XmlEnum("1")]
        Th_C = 1,
        [XmlEnum("2")]
        Th_EB = 2,
        [XmlEnum("3")]
        Th_EC = 3,
        [XmlEnum("4")]
        Th_ERef = 4,
        [XmlEnum("5")]
        Th_DB = 5,
        [XmlEnum("6")]
        Th_DC = 6,
    }

    /// <summary>
    /// Classe des chaudières à bois
    /// </summary>
    public enum E_Classe_Chaudiere_Bois
    {
        /// <summary>
        /// Sans objet
        /// </summary>
        [XmlEnum("0")]
        Sans_objet = 0,
        /// <summary>
        /// Classes 1 to 5 take codes 1 to 5, so the stored number equals the class number. Code 0
        /// stays for Sans_objet.
        /// </summary>
        [XmlEnum("1"), RentaRo_Enum("Classe 1")]
        Classe_1 = 1,
        [XmlEnum("2"), RentaRo_Enum("Classe 2")]
        Classe_2 = 2,
        [XmlEnum("3"), RentaRo_Enum("Classe 3")]
        Classe_3 = 3,
        [XmlEnum("4"), RentaRo_Enum("Classe 4")]
        Classe_4 = 4,
        [XmlEnum("5"), RentaRo_Enum("Classe 5")]
        Classe_5 = 5,
    }

    /// <summary>
    /// Mode de fonctionnement des chaudières à bois
    /// </summary>
    public enum E_Chaudiere_Bois
    {
        [XmlEnum("0")]
        Sans_objet = 0,
        /// <summary>
        /// The four codes cross two choices. Odd codes are natural draught and even codes forced
        /// air; codes 1–2 are manual feed and 3–4 automatic.
        /// </summary>
        [XmlEnum("1"), RentaRo_Enum("Tirage naturel alimentation manuelle")]
        Tirage_naturel_alimentation_manuelle = 1,
        [XmlEnum("2"), RentaRo_Enum("Air pulsé alimentation manuelle")]
        Air_pulse_alimentation_manuelle = 2,
        [XmlEnum("3"), RentaRo_Enum("Tirage naturel alimentation automatique")]
        Tirage_naturel_alimentation_automatique = 3,
        [XmlEnum("4"), RentaRo_Enum("Air pulsé alimentation automatique")]
        Air_pulse_alimentation_automatique = 4,
    }

    /// <summary>
    /// Mode de chargement des chaudières à bois
    /// </summary>
    public enum E_Chargement_Chaudiere_Bois
    {
        [XmlEnum("0")]
        Sans_objet = 0,
        [XmlEnum("1"), RentaRo_Enum("Chaudière atmosphérique à biomasse à chargement manuel")]
        Chaudiere_atmospherique_a_biomasse_a_chargement_manuel = 1,
        [XmlEnum("2"), RentaRo_Enum("Chaudière à biomasse assistée par ventilateur à chargement manuel")]
        Chaudiere_a_biomasse_assistee_par_ventilateur_a_chargement_manuel = 2,
        /// <summary>
        /// Automatic loading is a single code 3 here, while E_Chaudiere_Bois splits automatic feed
        /// into codes 3 and 4. The two enums do not map onto each other by int cast.
        /// </summary>
        [XmlEnum("3"), RentaRo_Enum("Chaudière à biomasse à chargement automatique")]
        Chaudiere_a_biomasse_a_chargement_automatique = 3,
    }

    #region Régulations

    /// <summary>
    /// Mode de régulation du débit de la CTA double flux Hybride
    /// </summary>
    public enum E_Mode_Reg_Debit_CTA
    {
        /// <summary>
        /// The default 0 is Sans_objet, the state written when no CTA regulation applies.
        /// </summary>
        [XmlEnum("0")]
        Sans_objet = 0,
        [XmlEnum("1"), RentaRo_Enum("Régulation à débit constant et fonctionnement continu")]
        Regulation_Debit_Constant_et_Fonctionnement_Continu = 1,
        [XmlEnum("2"), RentaRo_Enum("Régulation à débit constant et fonctionnement intermittent")]
        Regulation_Debit_Constant_et_Fonctionnement_Intermittent = 2,
        [XmlEnum("3"), RentaRo_Enum("Régulation à débit variable")]
        Regulation_Debit_Variable = 3,
    }

    /// <summary>
    /// Mode de régulation de la boucle solaire
    /// </summary>
    public enum E_Mode_Regulation_Boucle_Solaire
    {
        /// <summary>
        /// There is no Sans_objet member, so an unset field reads as temperature regulation (0).
        /// </summary>
        [XmlEnum("0"), RentaRo_Enum("Régulation sur la température")]
        Regulation_Temperature = 0,
        [XmlEnum("1"), RentaRo_Enum("Régulation sur le rayonnement solaire")]
        Regulation_Rayonnement_Solaire = 1,
    }

    public enum E_Niveau_Pression
    {
        /// <summary>
        /// The default 0 is the standard-pressure case, which the label calls the fallback for all
        /// other networks.
        /// </summary>
        [XmlEnum("0"), RentaRo_Enum("Réseau en pression standard (autres cas)")]
        Pression_Standard = 0,
        [XmlEnum("1"), RentaRo_Enum("Réseau associé à une ventilation mécanique basse pression")]
        Basse_Pression = 1,
    }

    public enum E_Isolation_Reseau_Urbain
    {
        [XmlEnum("0")]
        Sans_objet = 0,
        /// <summary>
        /// Each code moves both classes down by one. Code 1 is secondary 4 / primary 5 and code 4
        /// is secondary 1 / primary 2, so higher codes carry lower class numbers.
        /// </summary>
        [XmlEnum("1"), RentaRo_Enum("Isolation du secondaire classe 4 et isolation du primaire classe 5")]
        classe_secondaire_4_primaire_5 = 1,
        [XmlEnum("2"), RentaRo_Enum("Isolation du secondaire classe 3 et isolation du primaire classe 4")]
        classe_secondaire_3_primaire_4 = 2,
        [XmlEnum("3"), RentaRo_Enum("Isolation du secondaire classe 2 et isolation du primaire classe 3")]
        classe_secondaire_2_primaire_3 = 3,
        [XmlEnum("4"), RentaRo_Enum("Isolation du secondaire classe 1 et isolation du primaire classe 2")]
        classe_secondaire_1_primaire_2 = 4,

    }

    public enum E_Evac_Fumee
    {
        /// <summary>
        /// Code 0 is a real choice, the fan-assisted case of any type, not an unset state.
        /// </summary>
        [XmlEnum("0"), RentaRo_Enum("Avec ventilateur côté combustion (tout type)")]
        Tout_type = 0,
        [XmlEnum("1"), RentaRo_Enum("Par micro ventouse")]
        Micro_ventouse = 1,
        [XmlEnum("2"), RentaRo_Enum("Par une cheminée")]
        Cheminee = 2,
    }

    public enum E_Ecrantage
    {
        /// <summary>
        /// The default 0 is Ouvert.
        /// </summary>
        [XmlEnum("0"), RentaRo_Enum("Ouvert")]
        Ouvert = 0,
        [XmlEnum("1"), RentaRo_Enum("Normal")]
        Normal = 1,
        [XmlEnum("2"), RentaRo_Enum("Ecranté")]
        Ecrante = 2,
    }
    #endregion // Régulations

    #region Calcul

    public enum E_Option_Sensibilite
    {
        /// <summary>
        /// Code 0, labelled Non, means no study. Codes 1 to 3 widen the study from Bbio without
        /// solar and light gains, to Bbio, to the full Th-B, Th-C and Th-E set.
        /// </summary>
        [XmlEnum("0"), RentaRo_Enum("Non")]
        Sans_Etude_Sensibilite = 0,
        [XmlEnum("1"), RentaRo_Enum("Etude de sensibilité Bbio sans apports solaires et lumineux (Th-B)")]
        Etude_Sensibilite_Bbio_Sans_Apport_Solaire_Lumineux = 1,
        [XmlEnum("2"), RentaRo_Enum("Etude de sensibilité Bbio (Th-B)")]
        Etude_Sensibilite_Bbio = 2,
        [XmlEnum("3"), RentaRo_Enum("Etude de sensibilité complète (Th-B, Th-C et Th-E)")]
        Etude_Sensibilite_Complete = 3,
    }

    /// <summary>
    /// Type d'inertie utilisée pour le calcul
    /// </summary>
    public enum E_Inertie_Annuelle
    {
        /// <summary>
        /// Codes 0 and 1 are Custom and ParDefaut, so each class code is one higher than in
        /// E_Inertie_Quotidienne, which has no ParDefaut. For example, code 2 is Tres_Legere here
        /// but Legere there, so convert by meaning, not by int cast.
        /// </summary>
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
    }

    /// <summary>
    /// Type d'inertie utilisée pour le calcul des indicateurs à échelle journalière (températures et besoin)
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

    public enum E_Inertie_Sequentielle
    {
        /// <summary>
        /// Codes 0 to 4 match E_Inertie_Annuelle member for member, so an int cast from that enum
        /// keeps the meaning. Code 5, Lourde, exists only here.
        /// </summary>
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
    }

    /// <summary>
    /// Base de temps pour les simulation
    /// </summary>
    [DataContract]
    public enum E_Periode_Base
    {
        /// <summary>
        /// The default 0 simulates the whole year. Code 1 limits the run to the heating season.
        /// </summary>
        [XmlEnum("0"), RentaRo_Enum("Toute l'année")]
        Toute_Annee = 0,
        [XmlEnum("1"), RentaRo_Enum("Saison de chauffage seulement")]
        Saison_Chauffage_Seulement = 1,
    }

    #endregion // Calcul

    public enum E_Gestion_Ventilation
    {
        /// <summary>
        /// Codes run from no fan (0) through manual only (1) to two automatic modes. Mode 2 needs
        /// the fans running permanently; mode 3 lets them stop completely at the set point.
        /// </summary>
        [XmlEnum("0"), RentaRo_Enum("Pas de ventilateur")]
        Pas_De_Ventilateur = 0,
        [XmlEnum("1"), RentaRo_Enum("Régulation manuelle uniquement")]
        Regulation_Manuelle_Uniquement = 1,
        [XmlEnum("2"), RentaRo_Enum("Régulation automatique nécessitant un fonctionnement permanent des ventilateurs")]
        Regulation_Automatique_Necessitant_Un_Fonctionnement_Permanent_Des_Ventilateurs = 2,
        [XmlEnum("3"), RentaRo_Enum("Régulation automatique permettant un arrêt total des ventilateurs lorsque la température de consigne est atteinte")]
        Regulation_Automatique_Permettant_Un_Arret_Total_Des_Ventilateurs_Lorsque_La_Temperature_De_Consigne_Est_Atteinte = 3,
    }

    public enum E_Jour_Nuit
    {
        /// <summary>
        /// The order of attributes inside the brackets does not matter. Code 2 is its own state for
        /// day and night, not a bit combination, since Nuit is 0.
        /// </summary>
        [RentaRo_Enum("Nuit"), XmlEnum("0")]
        Nuit = 0,
        [RentaRo_Enum("Jour"), XmlEnum("1")]
        Jour = 1,
        [RentaRo_Enum("Jour et Nuit"), XmlEnum("2")]
        Jouretnuit = 2,
    }

    public enum E_Existe_Valeur_Certifiee
    {
        /// <summary>
        /// Unlike every other Sans_objet member in these enums, this one has a RentaRo_Enum text,
        /// and its name starts in lower case.
        /// </summary>
        [XmlEnum("0"),RentaRo_Enum("Sans objet")]
        sans_objet = 0,
        [XmlEnum("1"), RentaRo_Enum("Il existe des valeurs de performance certifiées ou mesurées")]
        Val_Perf_Certifiee_ou_Mesuree = 1,
        [XmlEnum("2"), RentaRo_Enum("Il n’existe aucune valeur certifiée ou mesurée")]
        Aucune_Val_Per_Certifiee_ou_Mesuree = 2,
    }

    /// <summary>
    /// Mode de gestion d'un ventilateur chauffeur
    /// </summary>
    public enum E_Mode_gestion_brasseur
    {
        /// <summary>
        /// Members have no explicit values, so the compiler numbers them 0, 1, 2 in declaration
        /// order. These match the XmlEnum codes only while that order is kept: moving or inserting
        /// a member shifts the integers, while the XML codes stay with their names.
        /// </summary>
        [XmlEnum("0"), RentaRo_Enum("Gestion manuelle")]
        Gestion_manuelle,
        [XmlEnum("1"), RentaRo_Enum("Gestion automatique avec thermostats")]
        Gestion_automatique_thermostats,
        [XmlEnum("2"), RentaRo_Enum("Gestion toute automatique")]
        Gestion_toute_automatique,
    }

    [DataContract]
    public enum E_Phase_CTAparAssemblageMod
    {
        /// <summary>
        /// No member has a RentaRo_Enum text. The default 0 is Sans_objet.
        /// </summary>
        [XmlEnum("0")]
        Sans_objet = 0,
        [XmlEnum("1")]
        PhasePassive = 1,
        [XmlEnum("2")]
        PhaseActive = 2,
    }

    public enum E_Position_Recuperateur
    {
        /// <summary>
        /// Per the labels, code 0 is upstream of both the mixers and the tank, code 1 the heater's
        /// cold-water feed, and code 2 upstream of the mixers only. Code 0 is thus a real position,
        /// not an unset state.
        /// </summary>
        [XmlEnum("0"), RentaRo_Enum("En amont des mitigeurs et du ballon d'eau chaude")]
        AmontMitigeursBallon = 0,
        [XmlEnum("1"), RentaRo_Enum("Alimentation en eau froide du chauffe-eau")]
        AmontBallon = 1,
        [XmlEnum("2"), RentaRo_Enum("En amont des mitigeurs seulement")]
        AmontMitigeurs = 2,
    }
}
