/*
 * Declares the fixed choice lists used by the calculation, among them generator kinds, energy
 * carriers, distribution and circulator control, lighting control, calendar units and value-status
 * flags. Many members carry an XmlEnum text. XmlSerializer writes that text instead of the member
 * name, and reads the text back to the member. Where a member has no XmlEnum, XmlSerializer writes
 * the member name, so renaming it changes the stored text. Several lists repeat another list's
 * members, or share its names under other numbers. An integer cast between two lists keeps the
 * meaning only where the numbers have been checked to match.
 */
using System.Xml.Serialization;
using RentaRo;
using System.Runtime.Serialization;

namespace RE2020.Extensions
{
    /// <summary>
    /// Each XmlEnum string is the code written to and read from project files. Changing a code
    /// breaks reading of files that are already saved. The RentaRo_EnumAttribute text is only the
    /// display label.
    /// </summary>
    public enum E_Fonctionnement_Moteur
    {
        /// <summary>
        /// Marche_arret is 0, which is default(E_Fonctionnement_Moteur). A field that is never
        /// assigned therefore reads as on-off cycles, which agrees with the "(par défaut)" in its
        /// label.
        /// </summary>
        [RentaRo_EnumAttribute("Cycles marche-arrêt (par défaut)")]
        [XmlEnum("0")]
        Marche_arret = 0,
        [RentaRo_EnumAttribute("Vitesse variable")]
        [XmlEnum("1")]
        Vitesse_variable = 1,
    }

    /// <summary>
    /// Only Sans_objet lacks a RentaRo_EnumAttribute. The two gradation members, 1 and 2, each have
    /// one.
    /// </summary>
    public enum E_Fr_Grad_ecl
    {
        [XmlEnum("0")]
        Sans_objet = 0,
        [RentaRo_EnumAttribute("Gestion non fractionnée")]
        [XmlEnum("1")]
        Gestion_non_fractionnee = 1,
        [RentaRo_EnumAttribute("Gestion fractionnée")]
        [XmlEnum("2")]
        Gestion_fractionnee = 2,
    }

    /// <summary>
    /// In every member the XmlEnum text is the decimal form of the member's number, so the stored
    /// code and the cast integer agree. The hundreds group the members: 1xx gas, 2xx oil, 4xx wood,
    /// 5xx electric and heat pumps, 6xx networks, 7xx cogeneration, and 15xx and up for tank
    /// entries.
    /// </summary>
    [DataContract]
    public enum E_Generateur
    {
        /// <summary>
        /// SansObjet is the only member at 0, so an unassigned E_Generateur reads as SansObjet and
        /// not as any generator.
        /// </summary>
        [XmlEnum("0")]
        SansObjet = 0,
        [XmlEnum("100")]
        Chaudiere_Standard_Gaz = 100,
        [XmlEnum("101")]
        Chaudiere_Basse_Temperature_Gaz = 101,
        [XmlEnum("102")]
        Chaudiere_Condensation_Gaz = 102,
        [XmlEnum("103")]
        Radiateurs_Gaz = 103,
        [XmlEnum("104")]
        Chauffe_Eau_Gaz = 104,
        [XmlEnum("105")]
        Accumulateur_Gaz = 105,
        [XmlEnum("106")]
        Generateur_Air_Chaud_Standard = 106,
        [XmlEnum("107")]
        Generateur_Air_Chaud_Condensation = 107,
        [XmlEnum("108")]
        Tube_Radiant_Gaz = 108,
        [XmlEnum("109")]
        Panneau_Radiant_Au_Gaz = 109,

        /// <summary>
        /// The oil block has no 3xx block after it. Code 300 exists only in
        /// E_Numero_Generateur_ECS, so a 300 cast into this enum matches no member.
        /// </summary>
        [XmlEnum("200")]
        Chaudiere_Standard_Fioul = 200,
        [XmlEnum("201")]
        Chaudiere_Condensation_Fioul = 201,
        [XmlEnum("202")]
        Chaudiere_Condensation = 202,
        [XmlEnum("203")]
        Chaudiere_Basse_Temperature_Fioul = 203,

        /// <summary>
        /// The wood codes skip 401 and 402. Those numbers have no member, and a stored "401" has no
        /// XmlEnum match.
        /// </summary>
        [XmlEnum("400")]
        Chaudiere_au_Bois = 400,
        [XmlEnum("403")]
        Poele_a_bois = 403,
        [XmlEnum("404")]
        Insert_bois = 404,

        [XmlEnum("500")]
        Generateur_Effet_Joule_Direct = 500,
        [XmlEnum("501")]
        Generateur_ECS_Effet_Joule_Direct = 501,
        [XmlEnum("502")]
        Ballon_Effet_Joule = 502,

        /// <summary>
        /// Codes 503 through 513 run without gaps. The tank block reuses several of them plus 1000,
        /// for example 1511 and 1512 for 511 and 512.
        /// </summary>
        [XmlEnum("503")]
        PAC_Compression_Electrique = 503,
        [XmlEnum("504")]
        PAC_A_Absorption = 504,

        [XmlEnum("505")]
        PAC_Moteur_Gaz = 505,
        [XmlEnum("506")]
        Generateur_DRV_Moteur_Gaz = 506,

        [XmlEnum("507")]
        Pac_Sur_Boucle_Eau = 507,
        [XmlEnum("508")]
        Thermofrigopompe = 508,

        [XmlEnum("509")]
        Generateur_DRV = 509,

        [XmlEnum("510")]
        PAC_Electrique_NonReversible = 510,
        [XmlEnum("511")]
        PAC_Electrique_Reversible = 511,
        [XmlEnum("512")]
        PAC_Electrique_DoubleService = 512,
        [XmlEnum("513")]
        PAC_Electrique_TripleService = 513,

        [XmlEnum("600")]
        Reseau_De_Chaleur = 600,
        [XmlEnum("601")]
        Reseau_De_Froid = 601,

        [XmlEnum("700")]
        Systeme_cogeneration_gaz = 700,
        [XmlEnum("701")]
        Systeme_cogeneration_fioul = 701,
        [XmlEnum("702")]
        Systeme_cogeneration_biomasse = 702,
        [XmlEnum("703")]
        Systeme_cogeneration = 703,

        [XmlEnum("800")]
        Production_Stockage = 800,

        [XmlEnum("900")]
        Pile_Combustible = 900,

        /// <summary>
        /// Each tank code from 1502 to 1513 is 1000 above a 5xx code of this enum. For example,
        /// 1502 sits 1000 above 502.
        /// </summary>
        [XmlEnum("1502")]
        Ballon_Base_Effet_Joule = 1502,
        [XmlEnum("1503")]
        Ballon_Base_PAC_Absorption_Electrique = 1503,
        [XmlEnum("1504")]
        Ballon_Base_PAC_Absorption_Gaz = 1504,
        [XmlEnum("1505")]
        Ballon_Base_PAC_Moteur_Gaz_Avec_ECS_NonReversible = 1505,
        [XmlEnum("1506")]
        Ballon_Base_PAC_Moteur_Gaz_Avec_ECS_Reversible = 1506,
        [XmlEnum("1507")]
        Ballon_Base_Sur_Boucle_Solaire = 1507,
        [XmlEnum("1508")]
        Ballon_Base_PAC_Absorption_Gaz_DoubleService = 1508,

        [XmlEnum("1511")]
        Ballon_Base_PAC_Electrique = 1511,
        [XmlEnum("1512")]
        Ballon_Base_PAC_Electrique_DoubleService = 1512,
        /// <summary>
        /// The value 1513 follows PAC_Electrique_TripleService (513), as for the other tank
        /// entries. Renumbering either member changes what is stored and read back.
        /// </summary>
        [XmlEnum("1513")]
        Ballon_Base_PAC_Electrique_TripleService = 1513,

        /// <summary>
        /// 1600, 1700 and 1900 are 1000 above the network group (600), the cogeneration group (700)
        /// and Pile_Combustible (900). Code 1800 has no 800-based counterpart here under a matching
        /// name.
        /// </summary>
        [XmlEnum("1600")]
        Ballon_Base_Reseau_fourniture = 1600,

        [XmlEnum("1700")]
        Ballon_base_micro_cogeneration = 1700,

        [XmlEnum("1800")]
        Ballon_base = 1800,
        [XmlEnum("1900")]
        Ballon_base_pile_combustible = 1900,
        /// <summary>
        /// The backup-tank codes step by 100, from 2000 to 2200, and 2300 follows them as a
        /// separate generator.
        /// </summary>
        [XmlEnum("2000")]
        Ballon_appoint_combustion = 2000,
        [XmlEnum("2100")]
        Ballon_appoint_effet_joule = 2100,
        [XmlEnum("2200")]
        Ballon_appoint_reseau_fourniture = 2200,
        [XmlEnum("2300")]
        Generateur_Thermodynamique_Elec_Eaux_grises = 2300,
    }

    /// <summary>
    /// Codes 1 and 2 mean the same setting here and in E_Gest_2nd_Fr. Code 3, outdoor-temperature
    /// modulation, exists only in this list.
    /// </summary>
    public enum E_Gest_2nd_Ch
    {
        [XmlEnum("0")]
        Sans_objet = 0,
        [RentaRo_EnumAttribute("Température de départ constante")]
        [XmlEnum("1")]
        Temperature_Depart_Constante = 1,
        [RentaRo_EnumAttribute("Température de retour constante")]
        [XmlEnum("2")]
        Temperature_Retour_Constante = 2,
        [RentaRo_EnumAttribute("Modulation en fonction de la température extérieure")]
        [XmlEnum("3")]
        Modulations_En_Fonction_Temperature_Exterieure = 3,
    }

    /// <summary>
    /// Same codes as E_Gest_2nd_Ch for 0 to 2. A value of 3 cast from E_Gest_2nd_Ch lands on no
    /// member here.
    /// </summary>
    public enum E_Gest_2nd_Fr
    {
        [XmlEnum("0")]
        Sans_objet = 0,
        [RentaRo_EnumAttribute("Température de départ constante")]
        [XmlEnum("1")]
        Temperature_Depart_Constante = 1,
        [RentaRo_EnumAttribute("Température de retour constante")]
        [XmlEnum("2")]
        Temperature_Retour_Constante = 2,
    }

    /// <summary>
    /// The public list carries the stored codes 0 to 3. The internal _Ch and _Fr copies below keep
    /// the same numbers, so an int cast from this list keeps the member name.
    /// </summary>
    public enum E_Gest_Circ_2nd
    {
        [RentaRo_EnumAttribute("Pas de circulateurs")]
        [XmlEnum("0")]
        Pas_De_Circulateurs = 0,
        [RentaRo_EnumAttribute("Vitesse constante")]
        [XmlEnum("1")]
        Vitesse_Constante = 1,
        [RentaRo_EnumAttribute("Vitesse variable et maintien du réseau à une pression différentielle constante")]
        [XmlEnum("2")]
        Vitesse_Variable_Et_Maintien_Du_Reseau_Pression_Differentielle_constante = 2,
        [RentaRo_EnumAttribute("Vitesse variable et variations de la pression différentielle du réseau")]
        [XmlEnum("3")]
        Vitesse_Variable_Et_Variation_Du_Pression_Differentielle = 3,
    }

    /// <summary>
    /// No XmlEnum or label here. The members match E_Gest_Circ_2nd one for one in name and number,
    /// so (E_Gest_Circ_2nd_Ch)(int)value maps cleanly.
    /// </summary>
    internal enum E_Gest_Circ_2nd_Ch
    {
        Pas_De_Circulateurs = 0,
        Vitesse_Constante = 1,
        Vitesse_Variable_Et_Maintien_Du_Reseau_Pression_Differentielle_constante = 2,
        Vitesse_Variable_Et_Variation_Du_Pression_Differentielle = 3,
    }

    /// <summary>
    /// Identical in names and numbers to E_Gest_Circ_2nd_Ch, so a cast between the two keeps each
    /// member.
    /// </summary>
    internal enum E_Gest_Circ_2nd_Fr
    {
        Pas_De_Circulateurs = 0,
        Vitesse_Constante = 1,
        Vitesse_Variable_Et_Maintien_Du_Reseau_Pression_Differentielle_constante = 2,
        Vitesse_Variable_Et_Variation_Du_Pression_Differentielle = 3,
    }

    /// <summary>
    /// Codes 0 and 1 stand for constant and variable speed. Here 0 is constant speed, which is also
    /// the unassigned default.
    /// </summary>
    public enum E_Gest_Circ_ECS
    {
        [RentaRo_EnumAttribute("Vitesse constante")]
        [XmlEnum("0")]
        Vitesse_Constante = 0,
        [RentaRo_EnumAttribute("Vitesse variable ")]
        [XmlEnum("1")]
        Vitesse_Variable = 1,
    }

    /// <summary>
    /// Code 0 means no control. Codes 3 and 4 are the two presence/absence detection modes: fully
    /// automatic, or manual on with automatic off.
    /// </summary>
    public enum E_Gest_Ecl
    {
        [RentaRo_EnumAttribute("Pas de gestion")]
        [XmlEnum("0")]
        Pas_De_Commande = 0,
        [RentaRo_EnumAttribute("Interrupteur manuel marche/arret")]
        [XmlEnum("1")]
        Interrupteur_manuel_marche_arret = 1,
        [RentaRo_EnumAttribute("Interrupteur manuel marche/arret et extinction automatique")]
        [XmlEnum("2")]
        Interrupteur_manuel_et_programmation_horaire = 2,
        [RentaRo_EnumAttribute("Marche et arret automatiques par detection de presence et absence")]
        [XmlEnum("3")]
        Marche_et_arret_automatiques = 3,
        [RentaRo_EnumAttribute("Marche manuelle, arret automatique par detection d'absence")]
        [XmlEnum("4")]
        Marche_manuelle_arret_automatique = 4,
    }

    /// <summary>
    /// Codes 0 to 4 rise from no daylight control, through manual dimming and constant-light
    /// dimming, to threshold-based switching. Code 4 switches off only.
    /// </summary>
    public enum E_Grad_Ecl
    {
        [RentaRo_EnumAttribute("Gestion impossible avec la lumière du jour")]
        [XmlEnum("0")]
        Pas_gestion_pas_interrupteur_manuel = 0,
        [RentaRo_EnumAttribute("Gestion manuelle avec la lumière du jour")]
        [XmlEnum("1")]
        Gradation_manuelle_en_fonction_de_lumiere_du_jour = 1,
        [RentaRo_EnumAttribute("Gradation automatique assurant éclairement constant")]
        [XmlEnum("2")]
        Gradation_automatique_a_eclairement_constant = 2,
        [RentaRo_EnumAttribute("Allumage et extinction auto en fonction de seuil")]
        [XmlEnum("3")]
        Allumage_extinction_par_detection_seuil = 3,
        [RentaRo_EnumAttribute("Extinction auto en fonction de seuil")]
        [XmlEnum("4")]
        Extinction_par_franchissement_seuil = 4,
    }

    /// <summary>
    /// The codes equal the member numbers, 0 to 5. Gaz is 0 and is therefore the default for an
    /// unassigned field.
    /// </summary>
    [DataContract]
    public enum E_Id_En_Gen
    {
        [XmlEnum("0")]
        Gaz = 0,
        [XmlEnum("1")]
        Fioul = 1,
        [XmlEnum("2")]
        Charbon = 2,
        [XmlEnum("3")]
        Bois = 3,
        [XmlEnum("4")]
        Electricite = 4,
        [XmlEnum("5")]
        Reseau_de_fourniture = 5,
    }

    /// <summary>
    /// Sans_objet at 0 is the unassigned default. Eau, Air and Fluide take 1 to 3.
    /// </summary>
    [DataContract]
    public enum E_Id_Fluide
    {
        [XmlEnum("0")]
        Sans_objet = 0,
        [XmlEnum("1")]
        Eau = 1,
        [XmlEnum("2")]
        Air = 2,
        [XmlEnum("3")]
        Fluide = 3,
    }

    /// <summary>
    /// The numbering starts at 1, so default(E_Id_FouGen) is 0, which names no member. The combined
    /// services 4 and 5 are their own numbers and not bit flags: Chauffage | ECS gives 1 | 3 = 3,
    /// which is ECS.
    /// </summary>
    public enum E_Id_FouGen
    {
        Chauffage = 1,
        Refroidissement = 2,
        ECS = 3,
        Chauffage_et_ECS = 4,
        Chauffage_et_Refroidissement = 5,
    }

    /// <summary>
    /// Numbered 1 to 7 from Monday. This matches DayOfWeek for Monday through Saturday (1 to 6),
    /// but DayOfWeek.Sunday is 0 while Dimanche is 7, so a direct cast misses Sunday.
    /// </summary>
    public enum E_Jour
    {
        Lundi = 1,
        Mardi = 2,
        Mercredi = 3,
        Jeudi = 4,
        Vendredi = 5,
        Samedi = 6,
        Dimanche = 7,
    }

    /// <summary>
    /// Two states, with Inoccupation at 0 as the default. There is no XmlEnum, so XmlSerializer
    /// would write the member name.
    /// </summary>
    internal enum E_Mode_Fonctionnement
    {
        Inoccupation = 0,
        Occupation = 1,
    }

    /// <summary>
    /// ECS is 2 here but 3 in E_Mode_Fonctionnement_Matrice, which inserts Refroidissement at 2. A
    /// cast between the two turns ECS into Refroidissement.
    /// </summary>
    public enum E_Mode_Fonctionnement_Combustion
    {
        Arret = 0,
        Chauffage = 1,
        ECS = 2,
    }

    public enum E_Mode_Fonctionnement_Matrice
    {
        [XmlEnum("0")]
        Arret = 0,
        [XmlEnum("1")]
        Chauffage = 1,
        [XmlEnum("2")]
        Refroidissement = 2,
        [XmlEnum("3")]
        ECS = 3,
    }

    /// <summary>
    /// Codes 0 to 14 run without gaps. Gas boilers come first (0 to 2), then oil (3 to 5), wood
    /// (6), and the other gas appliances (7 to 14).
    /// </summary>
    public enum E_Mode_Generateur_Combustion
    {
        [RentaRo_EnumAttribute("Chaudière gaz à condensation")]
        [XmlEnum("0")]
        Chaudiere_gaz_condensation = 0,
        [RentaRo_EnumAttribute("Chaudière gaz basse température")]
        [XmlEnum("1")]
        Chaudiere_gaz_basse_temperature = 1,
        [RentaRo_EnumAttribute("Chaudière gaz standard")]
        [XmlEnum("2")]
        Chaudiere_gaz_standard = 2,
        [RentaRo_EnumAttribute("Chaudière fioul à condensation")]
        [XmlEnum("3")]
        Chaudiere_fioul_condensation = 3,
        [RentaRo_EnumAttribute("Chaudière fioul basse température")]
        [XmlEnum("4")]
        Chaudiere_fioul_basse_temperature = 4,
        [RentaRo_EnumAttribute("Chaudière fioul standard")]
        [XmlEnum("5")]
        Chaudiere_fioul_standard = 5,
        [RentaRo_EnumAttribute("Chaudière bois")]
        [XmlEnum("6")]
        Chaudiere_bois = 6,
        [RentaRo_EnumAttribute("Radiateur gaz")]
        [XmlEnum("7")]
        Radiateur_gaz = 7,
        [RentaRo_EnumAttribute("Chauffe eau gaz")]
        [XmlEnum("8")]
        Chauffe_eau_gaz = 8,
        [RentaRo_EnumAttribute("Accumulateur gaz standard")]
        [XmlEnum("9")]
        Accumulateur_gaz_standard = 9,
        [RentaRo_EnumAttribute("Accumulateur gaz à condensation")]
        [XmlEnum("10")]
        Accumulateur_gaz_condensation = 10,
        [RentaRo_EnumAttribute("Générateur d'air chaud standard")]
        [XmlEnum("11")]
        Generateur_air_chaud_standard = 11,
        [RentaRo_EnumAttribute("Générateur d'air chaud à condensation")]
        [XmlEnum("12")]
        Generateur_air_chaud_condensation = 12,
        [RentaRo_EnumAttribute("Tube radiant")]
        [XmlEnum("13")]
        Tube_radiant = 13,
        [RentaRo_EnumAttribute("Panneau radiant")]
        [XmlEnum("14")]
        Panneau_radiant = 14,
    }

    /// <summary>
    /// The one member has code 0 and the same label as Chaudiere_gaz_condensation in
    /// E_Mode_Generateur_Combustion, so a cast from 0 matches in both.
    /// </summary>
    public enum E_Mode_Generateur_Combustion_Hybride
    {
        [RentaRo_EnumAttribute("Chaudière gaz à condensation")]
        [XmlEnum("0")]
        Chaudiere_gaz_condensation = 0,
    }

    /// <summary>
    /// The numbering starts at 1, so the unassigned value 0 is no member. The internal _Ch and _Fr
    /// copies share these numbers, so int casts between all three keep the names.
    /// </summary>
    public enum E_Mode_Reg_Debit
    {
        Regulation_Debit_Constant_et_Fonctionnement_Continu = 1,
        Regulation_Debit_Constant_et_Fonctionnement_Intermittent = 2,
        Regulation_Debit_Variable = 3,
    }

    internal enum E_Mode_Reg_Debit_Ch
    {
        Regulation_Debit_Constant_et_Fonctionnement_Continu = 1,
        Regulation_Debit_Constant_et_Fonctionnement_Intermittent = 2,
        Regulation_Debit_Variable = 3,
    }

    internal enum E_Mode_Reg_Debit_Fr
    {
        Regulation_Debit_Constant_et_Fonctionnement_Continu = 1,
        Regulation_Debit_Constant_et_Fonctionnement_Intermittent = 2,
        Regulation_Debit_Variable = 3,
    }

    /// <summary>
    /// Numbered 1 to 12 like DateTime.Month, so (E_Mois)date.Month gives the matching member. The
    /// value 0 names no month.
    /// </summary>
    public enum E_Mois
    {
        Janvier = 1,
        Fevrier = 2,
        Mars = 3,
        Avril = 4,
        Mail = 5,
        Juin = 6,
        Juillet = 7,
        Aout = 8,
        Septembre = 9,
        Octobre = 10,
        Novembre = 11,
        Decembre = 12,
    }

    /// <summary>
    /// The stored code is not the shutter count. Code 1 is three shutters and code 2 is four, for
    /// example (int)E_Nombre_Volets.Quatre_Volets is 2.
    /// </summary>
    public enum E_Nombre_Volets
    {
        [RentaRo_EnumAttribute("Sans Objet")]
        [XmlEnum("0")]
        Sans_Objet = 0,
        [RentaRo_EnumAttribute("Trois volets")]
        [XmlEnum("1")]
        Trois_Volets = 1,
        [RentaRo_EnumAttribute("Quatre volets")]
        [XmlEnum("2")]
        Quatre_Volets = 2,
    }

    /// <summary>
    /// No XmlEnum, so values travel by number or name. The numbers reuse E_Generateur's ranges but
    /// not always for the same kind: 105 is Generateurs_Air_Chaud_Gaz here and Accumulateur_Gaz
    /// there.
    /// </summary>
    public enum E_Numero_Generateur_ECS
    {
        Chaudiere_Standard_Gaz = 100,
        Chaudiere_Basse_Temperature_Gaz = 101,
        Chaudiere_Condensation_Gaz = 102,
        Generateurs_Air_Chaud_Gaz = 105,
        Tube_Ou_Panneau_Radiant_Gaz = 106,
        Chaudiere_Standard_Fioul = 200,
        Chaudiere_Condensation_Fioul = 201,
        Chaudiere_au_Charbon = 300,
        Chaudiere_au_Bois = 400,
        Generateur_Effet_Joule_Direct = 500,
        Generateur_ECS_Electrique_Direct = 501,
        PAC_Air_Eau_Compression_Electrique_De_Chauffage = 503,
        PAC_Air_Eau_Compression_Electrique_De_Refroidissement = 504,
        Reseau_De_Chaleur = 600,
        Reseau_De_Froid = 601,
        CESI_AI = 700,
        Ballon_Elec = 701,
    }

    /// <summary>
    /// Nord is 0 and Sud is 1. E_Orientation_pv below orders differently, with Sud at 2, so a cast
    /// between them moves the direction.
    /// </summary>
    internal enum E_Orientation
    {
        Nord = 0,
        Sud = 1,
        Ouest = 2,
        Est = 3,
        Horizontal = 4
    }

    /// <summary>
    /// Runs west to east through south in five steps. Sud is 2, the middle value.
    /// </summary>
    internal enum E_Orientation_pv
    {
       
        Ouest=0,
        SudOuest= 1,
        Sud = 2,
        SudEst = 3,
        Est = 4,
    }

    /// <summary>
    /// From Fioul on, each member is 2 below its namesake in E_PEBN_Energie_Principale (Fioul 1
    /// against 3, Electricite 9 against 11). Gaz is 0 against Gaz_naturel's 1. Sans, GPL and
    /// solaire have no counterpart.
    /// </summary>
    internal enum E_PEBN_EnergieCO2
    {
        Gaz = 0,
        Fioul = 1,
        Charbon = 2,
        Bois_granules = 3,
        Bois_buches = 4,
        Bois_plaquettes = 5,
        Bois_granules_poel = 6,
        Bois_buches_poel = 7,
        Bois_plaquettes_poel = 8,
        Electricite = 9,
        Reseau_de_chaleur = 10,

    }

    /// <summary>
    /// The codes equal the member numbers, 0 to 13. Sans at 0 is the unassigned default.
    /// </summary>
    public enum E_PEBN_Energie_Principale
    {
        [XmlEnum("0")]
        Sans = 0,
        [XmlEnum("1")]
        Gaz_naturel = 1,
        [XmlEnum("2")]
        GPL_butane_et_propane = 2,
        [XmlEnum("3")]
        Fioul = 3,
        [XmlEnum("4")]
        Charbon = 4,
        [XmlEnum("5")]
        Bois_granules = 5,
        [XmlEnum("6")]
        Bois_buches = 6,
        [XmlEnum("7")]
        Bois_plaquettes = 7,
        [XmlEnum("8")]
        Bois_granules_poel = 8,
        [XmlEnum("9")]
        Bois_buches_poel = 9,
        [XmlEnum("10")]
        Bois_plaquettes_poel = 10,
        [XmlEnum("11")]
        Electricite = 11,
        [XmlEnum("12")]
        Reseau = 12,
        [XmlEnum("13")]
        solaire = 13,
    }

    /// <summary>
    /// Four parts of the day, 0 to 3, with no XmlEnum, so XmlSerializer would use the member names.
    /// </summary>
    public enum E_Periode_Journee
    {
        Matinee = 0,
        Journee = 1,
        Soiree = 2,
        Nuit = 3,
    }

    /// <summary>
    /// Code 0 is progressive water-flow regulation. Code 1 covers every other case and treats the
    /// coil temperature as constant.
    /// </summary>
    public enum E_Regul_Batt_Refroidissement
    {
        [RentaRo_EnumAttribute("Batterie à débit d’eau régulé de façon progressive")]
        [XmlEnum("0")]
        Debit_Eau_Regul_Progressive = 0,
        [RentaRo_EnumAttribute("Autre cas (température de batterie constante)")]
        [XmlEnum("1")]
        Autre_Cas = 1,
    }

    /// <summary>
    /// Refroidissement is 0 and so is the default. The two heating cases, 2 and 3, differ by
    /// whether cooling also runs.
    /// </summary>
    public enum E_Saison
    {
        Refroidissement = 0,
        MiSaison = 1,
        Chauffage_Sans_Refroidissement = 2,
        Chauffage_Avec_Refroidissement = 3,
    }

    /// <summary>
    /// The codes are 0 and 2 with nothing at 1. A stored "1" has no XmlEnum match and cannot be
    /// read back to a member.
    /// </summary>
    public enum E_Source_Meteo
    {
        [RentaRo_EnumAttribute("Données météo RE2020")]
        [XmlEnum("0")]
        Donnees_2012 = 0,
        [RentaRo_EnumAttribute("Utiliser les fichiers départementaux RE2020")]
        [XmlEnum("2")]
        Meteo_Departementale_RE2020 = 2,
    }

    /// <summary>
    /// Code 0 is the default value and 1 a custom value. The unassigned enum therefore means the
    /// default.
    /// </summary>
    public enum E_Statut_PEF_Projet
    {
        [RentaRo_EnumAttribute("Valeur par défaut")]
        [XmlEnum("0")]
        Valeur_Par_Defaut = 0,
        [RentaRo_EnumAttribute("Valeur personnalisée")]
        [XmlEnum("1")]
        Valeur_Personnalisee = 1,
    }

    /// <summary>
    /// This status list and the next two have the same pair, 0 for default and 1 for measured, so
    /// their numbers can be cast between them.
    /// </summary>
    public enum E_Statut_Phi_th_stab_30
    {
        [RentaRo_EnumAttribute("Valeur par défaut")]
        [XmlEnum("0")]
        Valeur_par_defaut = 0,
        [RentaRo_EnumAttribute("Valeur mesurée")]
        [XmlEnum("1")]
        Valeur_mesuree = 1,
    }

    public enum E_Statut_Pth_chp_min
    {
        [RentaRo_EnumAttribute("Valeur par défaut")]
        [XmlEnum("0")]
        Valeur_par_defaut = 0,
        [RentaRo_EnumAttribute("Valeur mesurée")]
        [XmlEnum("1")]
        Valeur_mesuree = 1,
    }

    public enum E_Statut_Pw_aux_veille
    {
        [RentaRo_EnumAttribute("Valeur par défaut")]
        [XmlEnum("0")]
        Valeur_par_defaut = 0,
        [RentaRo_EnumAttribute("Valeur mesurée")]
        [XmlEnum("1")]
        Valeur_mesuree = 1,
    }

    /// <summary>
    /// A four-level status, 0 to 3, from default through declared and justified to certified.
    /// E_Statut_chp100sup100 below uses the same codes.
    /// </summary>
    public enum E_Statut_chp100sup0
    {
        [RentaRo_EnumAttribute("Valeur par défaut")]
        [XmlEnum("0")]
        Valeur_par_defaut = 0,
        [RentaRo_EnumAttribute("Valeur déclarée")]
        [XmlEnum("1")]
        Valeur_declaree = 1,
        [RentaRo_EnumAttribute("Valeur justifiée")]
        [XmlEnum("2")]
        Valeur_justifiee = 2,
        [RentaRo_EnumAttribute("Valeur certifiée")]
        [XmlEnum("3")]
        Valeur_certifiee = 3,
    }

    public enum E_Statut_chp100sup100
    {
        [RentaRo_EnumAttribute("Valeur par défaut")]
        [XmlEnum("0")]
        Valeur_par_defaut = 0,
        [RentaRo_EnumAttribute("Valeur déclarée")]
        [XmlEnum("1")]
        Valeur_declaree = 1,
        [RentaRo_EnumAttribute("Valeur justifiée")]
        [XmlEnum("2")]
        Valeur_justifiee = 2,
        [RentaRo_EnumAttribute("Valeur certifiée")]
        [XmlEnum("3")]
        Valeur_certifiee = 3,
    }

    /// <summary>
    /// Code 0 is a lossless fictitious network, which is also the default, and 1 is a hydraulic
    /// network.
    /// </summary>
    public enum E_Type_2nd
    {
        [RentaRo_EnumAttribute("Réseau de distribution fictif sans perte")]
        [XmlEnum("0")]
        Reseau_Distribution_Fictif = 0,
        [RentaRo_EnumAttribute("Réseau de distribution hydraulique")]
        [XmlEnum("1")]
        Reseau_Distribution_Hydraulique = 1,
    }

    /// <summary>
    /// Integrated backup is 0 and separate backup is 1. There is no XmlEnum, so the member names
    /// would be written.
    /// </summary>
    public enum E_Type_Appoint
    {
        Appoint_integre = 0,
        Appoint_separe = 1,
    }

    /// <summary>
    /// The short member names GV, GVU and VN stand as written. Their labels set GVU apart by
    /// horizontal inclination (Beta&lt;30°) with uniform spread.
    /// </summary>
    [DataContract]
    public enum E_Type_Baie
    {
        [RentaRo_EnumAttribute("Grand Volume autre baie")]
        [XmlEnum("0")]
        GV = 0,
        [RentaRo_EnumAttribute("Grand Volume inclinaison Horizontale (Beta<30°) et répartion uniforme")]
        [XmlEnum("1")]
        GVU = 1,
        [RentaRo_EnumAttribute("Volume Classic quelque soit l'inclinaison et la répartition")]
        [XmlEnum("2")]
        VN = 2
    }

    /// <summary>
    /// Sans_objet at 0 has no label. Fixed and self-regulating vents take 1 and 2.
    /// </summary>
    public enum E_Type_Bouche_Extraction
    {
        [XmlEnum("0")]
        Sans_objet = 0,
        [RentaRo_EnumAttribute("Bouche fixe")]
        [XmlEnum("1")]
        Bouche_Fixe = 1,
        [RentaRo_EnumAttribute("Bouche autoréglable")]
        [XmlEnum("2")]
        Bouche_Autoreglable = 2,
    }

    /// <summary>
    /// Two air-handler variants at constant airflow, with 0 meaning without recirculation and 1
    /// with it.
    /// </summary>
    public enum E_Type_CTA_DAC
    {
        [RentaRo_EnumAttribute("Centrale à traitement d'air à débit d'air constant SANS recyclage")]
        [XmlEnum("0")]
        CTA_DAC_Sans_Recyclage = 0,
        [RentaRo_EnumAttribute("Centrale à traitement d'air à débit d'air constant AVEC recyclage")]
        [XmlEnum("1")]
        CTA_DAC_Avec_Recyclage = 1
    }

    /// <summary>
    /// Six primary variants numbered 0 to 5. E_Type_Dist_2nd uses the same order, so an int cast
    /// pairs each 1re member with its 2nd counterpart.
    /// </summary>
    internal enum E_Type_Dist_1re
    {
        Dist_Prim_2T_Chaud = 0,
        Dist_Prim_2T_Froid = 1,
        Dist_Prim_2T_Mixte = 2,
        Dist_Prim_4T_Ch_Fr = 3,
        Dist_Prim_2T_Alt_Sans_2Files = 4,
        Dist_Prim_2T_Alt_Avec_2Files = 5,
    }

    /// <summary>
    /// Same order and numbers as E_Type_Dist_1re, 0 to 5. Neither list has XmlEnum.
    /// </summary>
    internal enum E_Type_Dist_2nd
    {
        Dist_Second_2T_Chaud = 0,
        Dist_Second_2T_Froid = 1,
        Dist_Second_2T_Mixte = 2,
        Dist_Second_4T_Ch_Fr = 3,
        Dist_Second_2T_Alt_Sans_2Files = 4,
        Dist_Second_2T_Alt_Avec_2Files = 5,
    }
}
