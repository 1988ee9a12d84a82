using System;

using RentaRo;
using System.Runtime.Serialization;
using System.Xml.Serialization;
namespace RT2012.Extensions.Enums
{
    #region E_Accumulateur_Gaz
    /// <summary>
    /// XML code for each member is its XmlEnum string, not its numeric value; reordering members
    /// changes the numbers but not the XML.
    /// </summary>
    public enum E_Accumulateur_Gaz
    {
        /// <summary>
        /// Sans objet
        /// </summary>
        [XmlEnum("0")]
        Sans_objet,
        /// <summary>
        /// Accumulateur gaz appareils de plus de 200 litres avec temps de montée en température inférieure à 45 mn
        /// </summary>
        [XmlEnum("1")]
        [RentaRo_Enum("Accumulateurs gaz appareils de plus de 200 l avec temps demontée en température inférieure à 45 mn")]
        Accumulateurs_gaz_appareils_de_plus_de_200litre_avec_temps_demontee_en_temperature_inferieure_45_mn,
        /// <summary>
        /// Autres accumulateurs gaz
        /// </summary>
        [XmlEnum("2")]
        [RentaRo_Enum("Autres accumulateurs gaz")]
        Autres_accumulateurs_gaz
    }
    #endregion

    #region E_Carac_Haut_Plafond
    /// <summary>
    /// Caractéristique de la hauteur du plafond
    /// </summary>
    public enum E_Carac_Haut_Plafond
    {
        /// <summary>
        /// Local de moins de 4 mètres sous plafond
        /// </summary>
        [XmlEnum("0")]
        [RentaRo_Enum("Local de moins de 4 mètres sous plafond")]
        Loc_Moins_4m_Sous_Plafond,
        /// <summary>
        /// Local de 4 à 6 mètres sous plafond
        /// </summary>
        [XmlEnum("1")]
        [RentaRo_Enum("Local de 4 à 6 mètres sous plafond")]
        Loc_De_4m_a_6m_Sous_Plafond,
        /// <summary>
        /// Local de 6 à 8 mètres  sous plafond
        /// </summary>
        [XmlEnum("2")]
        [RentaRo_Enum("Local de 6 à 8 mètres  sous plafond")]
        Loc_De_6m_a_8m_Sous_Plafond,
        /// <summary>
        /// Local de plus de 8 mètres sous plafond
        /// </summary>
        [XmlEnum("3")]
        [RentaRo_Enum("Local de plus de 8 mètres sous plafond")]
        Loc_Plus_8m_Sous_Plafond
    }
    #endregion

    #region E_Caractere_Traversant
    /// <summary>
    /// Codes 0 and 1 are the XML form; keep them when renaming members.
    /// </summary>
    public enum E_Caractere_Traversant
    {/// <summary>
        /// non traversant
        /// </summary>
        [XmlEnum("0")]
        [RentaRo_Enum("Non traversant")]
        Non_Traversant,
        /// <summary>
        /// Traversant
        /// </summary>
        [XmlEnum("1")]
        [RentaRo_Enum("Traversant")]
        Traversant
    }
    #endregion

    #region E_Cat_Amb
    /// <summary>
    /// 0 means no category; 1 to 3 map to the category labels.
    /// </summary>
    public enum E_Cat_Amb
    {
        /// <summary>
        /// Absence de catégorie d'ambiance
        /// </summary>
        [XmlEnum("0")]
        [RentaRo_Enum("Pas de catégorie d'ambiance")]
        Absence_Categorie_Ambiance,
        /// <summary>
        /// Catégorie 1
        /// </summary>
        [XmlEnum("1")]
        [RentaRo_Enum("Catégorie 1")]
        Categorie_1,
        /// <summary>
        /// Catégorie 2
        /// </summary>
        [XmlEnum("2")]
        [RentaRo_Enum("Catégorie 2")]
        Categorie_2,
        /// <summary>
        /// Catégorie 3
        /// </summary>
        [XmlEnum("3")]
        [RentaRo_Enum("Catégorie 3")]
        Categorie_3
    }
    #endregion

    #region E_Cat_Gen_Thermo_Elec_Rev
    /// <summary>
    /// XML codes are not contiguous: 0, then 503, 507, 508 and 509; numeric values are set to
    /// match.
    /// </summary>
    public enum E_Cat_Gen_Thermo_Elec_Rev
    {
        /// <summary>
        /// Sans objet
        /// </summary>
        [XmlEnum("0")]
        Sans_objet,
        /// <summary>
        /// Générateur réversible standard
        /// </summary>
        [XmlEnum("503")]
        [RentaRo_Enum("Générateur réversible standard")]
        Pac_Ou_Climatisteur_Reversible = 503,
        /// <summary>
        /// Declared out of numeric order; the explicit values keep each member tied to its code.
        /// </summary>
        [XmlEnum("509")]
        [RentaRo_Enum("DRV")]
        DRV = 509,
        [XmlEnum("508")]
        [RentaRo_Enum("Thermofrigopompe")]
        Thermofrigopompe = 508,
        [XmlEnum("507")]
        [RentaRo_Enum("Générateur thermodynamique sur boucle d'eau")]
        Pac_Sour_Boucle_Eau = 507

    }
    #endregion

    #region E_Chargement_Chaudiere_Bois
    /// <summary>
    /// Sans_objet carries no RentaRo_Enum label, unlike the other members.
    /// </summary>
    public enum E_Chargement_Chaudiere_Bois
    {
        /// <summary>
        /// Sans objet
        /// </summary>
        [XmlEnum("0")]
        Sans_objet,
        [XmlEnum("1")]
        [RentaRo_Enum("Chaudière atmosphérique à biomasse à chargement manuel")]
        Chaudiere_atmospherique_a_biomasse_a_chargement_manuel,
        [XmlEnum("2")]
        [RentaRo_Enum("Chaudière à biomasse assistée par ventilateur à chargement manuel")]
        Chaudiere_a_biomasse_assistee_par_ventilateur_a_chargement_manuel,
        [XmlEnum("3")]
        [RentaRo_Enum("Chaudière à biomasse à chargement automatique")]
        Chaudiere_a_biomasse_a_chargement_automatique,
    }
    #endregion

    #region E_Chaudiere_Bois
    /// <summary>
    /// Code 0 means not applicable; 1 to 4 cross draught type with manual or automatic feed.
    /// </summary>
    public enum E_Chaudiere_Bois
    {
        /// <summary>
        /// Sans objet
        /// </summary>
        [XmlEnum("0")]
        Sans_objet,
        /// <summary>
        /// Tirage naturel alimentation manuelle
        /// </summary>
        [XmlEnum("1")]
        [RentaRo_Enum("Tirage naturel alimentation manuelle")]
        Tirage_naturel_alimentation_manuelle,
        /// <summary>
        /// Air pulsé alimentation manuelle
        /// </summary>
        [XmlEnum("2")]
        [RentaRo_Enum("Air pulsé alimentation manuelle")]
        Air_pulse_alimentation_manuelle,
        /// <summary>
        /// Tirage naturel alimentation automatique
        /// </summary>
        [XmlEnum("3")]
        [RentaRo_Enum("Tirage naturel alimentation automatique")]
        Tirage_naturel_alimentation_automatique,
        /// <summary>
        /// Air pulsé alimentation automatique
        /// </summary>
        [XmlEnum("4")]
        [RentaRo_Enum("Air pulsé alimentation automatique")]
        Air_pulse_alimentation_automatique,
    }

    #endregion

    #region E_Classe_Chaudiere_Bois
    /// <summary>
    /// Classes 1 to 5 match their XML codes one for one.
    /// </summary>
    public enum E_Classe_Chaudiere_Bois
    {
        /// <summary>
        /// Sans objet
        /// </summary>
        [XmlEnum("0")]
        Sans_objet,
        /// <summary>
        /// Classe 1
        /// </summary>
        [XmlEnum("1")]
        [RentaRo_Enum("Classe 1")]
        Classe_1,
        /// <summary>
        /// Classe 2
        /// </summary>
        [XmlEnum("2")]
        [RentaRo_Enum("Classe 2")]
        Classe_2,
        /// <summary>
        /// Classe 3
        /// </summary>
        [XmlEnum("3")]
        [RentaRo_Enum("Classe 3")]
        Classe_3,
        /// <summary>
        /// Classe 4
        /// </summary>
        [XmlEnum("4")]
        [RentaRo_Enum("Classe 4")]
        Classe_4,
        /// <summary>
        /// Classe 5
        /// </summary>
        [XmlEnum("5")]
        [RentaRo_Enum("Classe 5")]
        Classe_5,
    }
    #endregion

    #region E_Coef_Confinement
    /// <summary>
    /// Type de coefficient de confinement
    /// </summary>
    public enum E_Coef_Confinement
    {
        /// <summary>
        /// Codes run 0 to 2 in declaration order.
        /// </summary>
        [XmlEnum("0")]
        [RentaRo_Enum("Face Arrière Libre")]
        Face_Arriere_Libre,
        [XmlEnum("1")]
        [RentaRo_Enum("Face Arrière Confinée")]
        Face_Arriere_Confine,
        [XmlEnum("2")]
        [RentaRo_Enum("Autre")]
        Autre,
    }
    #endregion
    
    #region E_Combustible
    /// <summary>
    /// DataContract is set while members carry no EnumMember, so only XmlEnum names the XML codes
    /// here.
    /// </summary>
    [DataContract]
    public enum E_Combustible
    {
        [XmlEnum("0")]
        [RentaRo_Enum("Gaz naturel")]
        GazNaturel,
        [XmlEnum("1")]
        [RentaRo_Enum("GPL (butane et propane)")]
        GPL,
        [XmlEnum("2")]
        [RentaRo_Enum("Fioul domestique")]
        FioulDomestique,
        [XmlEnum("3")]
        [RentaRo_Enum("Bois granulés")]
        BoisGranules,
        [XmlEnum("4")]
        [RentaRo_Enum("Bois bûches")]
        BoisBuches,
        [XmlEnum("5")]
        [RentaRo_Enum("Bois plaquettes")]
        BoisPlaquettes
    }
    #endregion

    #region E_Combustible_Gaz
    /// <summary>
    /// Shares codes 0 and 1 with the first two E_Combustible members.
    /// </summary>
    [DataContract]
    public enum E_Combustible_Gaz
    {
        [XmlEnum("0")]
        [RentaRo_Enum("Gaz naturel")]
        Gaz_naturel,
        [XmlEnum("1")]
        [RentaRo_Enum("GPL (butane et propane)")]
        GPL
    }
    #endregion

    #region E_Cycle_Fr
    /// <summary>
    /// Code 0 is not applicable and has no label.
    /// </summary>
    public enum E_Cycle_Fr
    {
        [XmlEnum("0")]
        Sans_objet,
        [XmlEnum("1")]
        [RentaRo_Enum("Machine à cycle simple effet ou GAX")]
        machine_a_cycle_simple_effet_ou_GAX,
        [XmlEnum("2")]
        [RentaRo_Enum("Machine à cycle double effet")]
        machine_a_cycle_double_effet
    }
    #endregion

    #region E_Ecrantage
    /// <summary>
    /// 0, 1 and 2 go from open to screened.
    /// </summary>
    public enum E_Ecrantage
    {
        [XmlEnum("0")]
        [RentaRo_Enum("Ouvert")]
        Ouvert,
        [XmlEnum("1")]
        [RentaRo_Enum("Normal")]
        Normal,
        [XmlEnum("2")]
        [RentaRo_Enum("Ecranté")]
        Ecrante
    }
    #endregion

    #region E_Emetteur
    /// <summary>
    /// Code 0 is not applicable; 1 to 4 are the emitter families.
    /// </summary>
    public enum E_Emetteur
    {
        [XmlEnum("0")]
        Sans_objet,
        [XmlEnum("1")]
        [RentaRo_Enum("Plancher et plafond chauffant ou rafraichissant intégrés au bâti d'inertie forte")]
        Plancher_et_plafond_chauffant_ou_rafraichissant_integres_au_bati_inertie_forte,
        [XmlEnum("2")]
        [RentaRo_Enum("Radiateurs, plafonds chauffants ou rafraichissant d'inertie moyenne")]
        Radiateurs_et_plafonds_chauffants_ou_rafraichissant_d_inertie_moyenne,
        [XmlEnum("3")]
        [RentaRo_Enum("Ventilo-convecteurs, plafonds chauffants ou rafraichissant d'inertie faible")]
        VCV_plafonds_chauffants_ou_rafraichissant_d_inertie_faible,
        [XmlEnum("4")]
        [RentaRo_Enum("Systèmes à air")]
        systemes_a_air
    }
    #endregion

    #region E_Evac_Fumee
    /// <summary>
    /// Code 0 is labelled as any type with a combustion-side fan.
    /// </summary>
    public enum E_Evac_Fumee
    {
        [XmlEnum("0")]
        [RentaRo_Enum("Avec ventilateur côté combustion (tout type)")]
        Tout_type,
        [XmlEnum("1")]
        [RentaRo_Enum("Par micro ventouse")]
        Micro_ventouse,
        [XmlEnum("2")]
        [RentaRo_Enum("Par une cheminée")]
        Cheminee
    }
    #endregion

    #region E_Existe_Valeur_Certifiee
    /// <summary>
    /// existence de valeurs certifiées ou mesurées
    /// </summary>
    public enum E_Existe_Valeur_Certifiee
    {
        /// <summary>
        /// sans objet
        /// </summary>
        [XmlEnum("0")]
        [RentaRo_Enum("Sans objet")]
        sans_objet,
        /// <summary>
        /// il existe des valeurs de performance certifiées ou mesurées
        /// </summary>
        [XmlEnum("1")]
        [RentaRo_Enum("Il existe des valeurs de performance certifiées ou mesurées")]
        Val_Perf_Certifiee_ou_Mesuree,
        /// <summary>
        /// il n’existe aucune valeur certifiée ou mesurée
        /// </summary>
        [XmlEnum("2")]
        [RentaRo_Enum("Il n’existe aucune valeur certifiée ou mesurée")]
        Aucune_Val_Per_Certifiee_ou_Mesuree
    }
    #endregion

    #region E_Gestion_Ventilation
    /// <summary>
    /// Type de gestion de la ventilation
    /// </summary>
    public enum E_Gestion_Ventilation
    {
        /// <summary>
        /// Pas de ventilateur
        /// </summary>
        [XmlEnum("0")]
        [RentaRo_Enum("Pas de ventilateur")]
        Pas_De_Ventilateur,
        /// <summary>
        /// Régulation manuelle uniquement
        /// </summary>
        [XmlEnum("1")]
        [RentaRo_Enum("Régulation manuelle uniquement")]
        Regulation_Manuelle_Uniquement,
        /// <summary>
        /// Régulation automatique nécessitant un fonctionnement permanent des ventilateurs
        /// </summary>
        [XmlEnum("2")]
        [RentaRo_Enum("Régulation automatique nécessitant un fonctionnement permanent des ventilateurs")]
        Regulation_Automatique_Necessitant_Un_Fonctionnement_Permanent_Des_Ventilateurs,
        /// <summary>
        /// Régulation automatique permettant un arrêt total des ventilateurs lorsque la température de consigne est atteinte
        /// </summary>
        [XmlEnum("3")]
        [RentaRo_Enum("Régulation automatique permettant un arrêt total des ventilateurs lorsque la température de consigne est atteinte")]
        Regulation_Automatique_Permettant_Un_Arret_Total_Des_Ventilateurs_Lorsque_La_Temperature_De_Consigne_Est_Atteinte
    }
    #endregion

    #region E_Id_En_Gen
    /// <summary>
    /// Type de combustible (Energie)
    /// </summary>
    public enum E_Id_En_Gen
    {
        /// <summary>
        /// Codes step by 10, from 10 to 60; members have no zero value, so default(E_Id_En_Gen) is
        /// 0 and is none of them.
        /// </summary>
        [XmlEnum("10")]
        Gaz = 10,
        [XmlEnum("20")]
        Fioul = 20,
        [XmlEnum("30")]
        Charbon = 30,
        [XmlEnum("40")]
        Bois = 40,
        [XmlEnum("50")]
        Electricite = 50,
        [XmlEnum("60")]
        Reseau_de_fourniture = 60
    }
    #endregion

    #region E_Id_FouGen_Mod3
    /// <summary>
    /// Type de fonctionnement du mode 3
    /// </summary>
    public enum E_Id_FouGen_Mod3
    {
        /// <summary>
        /// Codes 0 to 4; 4 is heating and hot water combined.
        /// </summary>
        [XmlEnum("0")]
        Sans_objet,
        [XmlEnum("1")]
        Chauffage,
        [XmlEnum("2")]
        Refroidissement,
        [XmlEnum("3")]
        ECS,
        [XmlEnum("4")]
        Chauffage_et_ECS
    }
    #endregion

    #region E_Id_FouGen_Mode10
    /// <summary>
    /// Type de fonctionnement du mode 10
    /// </summary>
    public enum E_Id_FouGen_Mode10
    {

        /// <summary>
        /// Skips code 2; ECS is set to 3 to match its XML code.
        /// </summary>
        [XmlEnum("0")]
        Sans_objet,
        [XmlEnum("1")]
        [RentaRo_Enum("Chauffage")]
        Chauffage,
        [XmlEnum("3")]
        [RentaRo_Enum("ECS")]
        ECS = 3
    }
    #endregion

    #region E_Id_FouGen_Mode4
    /// <summary>
    /// Type de fonctionnement du mode 4
    /// </summary>
    public enum E_Id_FouGen_Mode4
    {
        /// <summary>
        /// Only 0 and 1 exist for this mode.
        /// </summary>
        [XmlEnum("0")]
        Sans_objet,
        [XmlEnum("1")]
        [RentaRo_Enum("Chauffage")]
        Chauffage
    }
    #endregion

    #region E_Id_FouGen_Mode5
    /// <summary>
    /// Type de fonctionnement du mode 5
    /// </summary>
    public enum E_Id_FouGen_Mode5
    {
        /// <summary>
        /// ECS is set to 3 so the numeric value matches the XML code.
        /// </summary>
        [XmlEnum("0")]
        Sans_objet,
        [XmlEnum("3")]
        [RentaRo_Enum("ECS")]
        ECS = 3
    }
    #endregion

    #region E_Id_FouGen_Mode7
    /// <summary>
    /// Type de fonctionnement du mode 7
    /// </summary>
    public enum E_Id_FouGen_Mode7
    {
        /// <summary>
        /// Codes 0 to 3 follow declaration order without explicit values.
        /// </summary>
        [XmlEnum("0")]
        Sans_objet,
        [XmlEnum("1")]
        [RentaRo_Enum("Chauffage")]
        Chauffage,
        [XmlEnum("2")]
        [RentaRo_Enum("Refroidissement")]
        Refroidissement,
        [XmlEnum("3")]
        [RentaRo_Enum("ECS")]
        ECS
    }
    #endregion

}
