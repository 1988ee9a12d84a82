/*
 * Builds a static catalogue that links data type names to the interface or base class names they
 * can fill, together with the XML node name used for each. AddKnownTitreV registers every data
 * type in KwnowTitresV with four values: its name, an exported interface name, an XML node name
 * and a list of further interface or class names. It then attaches Moteur type names to some
 * entries through AddCoreClasses and ends by calling BuildCatalog. BuildCatalog resolves the
 * stored names to Type objects and groups the entries into the shared CatalogTitreV, one slot per
 * exported or listed name. The call order matters: AddCoreClasses finds entries by the names
 * registered first, and BuildCatalog reads the core dictionaries that AddCoreClasses fills.
 */
using System.Collections.Generic;
using System;
using RE2020.Core;

namespace RE2020
{
    /// <summary>
    /// Catalog class, to manage IData name and the set of class that employ this interface
    /// </summary>
    internal static class TitreVList
    {
        /// <summary>
        /// Initialize the dictionary with known RT_Data
        /// </summary>
        internal static void AddKnownTitreV()
        {
            /// <summary>
            /// Boucle_Solaire
            /// </summary>
            KwnowTitresV.Add("Jalvavik_Boucle_Solaire_Data", "IData_Source_Ballon_Base_Extension", "T5_JALVAVIK_Boucle_Solaire", new List<string>() { "IData_Source_Ballon_Base_Extension", "IData_Boucle_Solaire" });
            // This entry exports the same interface as the entry just above. That slot's name
            // lists therefore hold both types, in the order BuildCatalog meets them.
            KwnowTitresV.Add("Jalvaviksystem_DS_Data", "IData_Source_Ballon_Base_Extension", "T5_JALVAVIK_Jalvaviksystem_DS", new List<string>() { "IData_Source_Ballon_Base_Extension", "IData_Service_ECS", "IData_Service_Chauffage", "IData_Boucle_Solaire" });
            // Its list holds only its own exported interface, so BuildCatalog gives this type
            // exactly one slot. AddCoreClasses pairs it with a Production_Stockage Moteur name
            // that follows the same pattern.
            KwnowTitresV.Add("Jalvavik_Data", "IData_Production_Stockage_Extension", "T5_JALVAVIK_Jalvaviksystem_Geopacsystem", new List<string>() { "IData_Production_Stockage_Extension" });
            // This entry and the next one share their exported interface and three of their listed
            // names. They differ only in the service interface (Chauffage here, ECS below), so
            // each lands in one service slot and never in the other's.
            KwnowTitresV.Add("Jalvaviksystem_SS_Data", "IData_Generateur_Instantane_Extension", "T5_JALVAVIK_Jalvaviksystem_SS", new List<string>() { "IData_Generateur_Instantane_Extension", "IData_Service_Chauffage", "IData_Boucle_Solaire", "IData_Generateur_Thermodynamique" });
            // Its first argument differs from the entry above only by a suffix. The key used later
            // in AddCoreClasses must match it character for character, because the core name is
            // attached by that exact string.
            KwnowTitresV.Add("Jalvaviksystem_SS_Data_ECS", "IData_Generateur_Instantane_Extension", "T5_JALVAVIK_Jalvaviksystem_SS_ECS", new List<string>() { "IData_Generateur_Instantane_Extension", "IData_Service_ECS", "IData_Boucle_Solaire", "IData_Generateur_Thermodynamique" });
            /// <summary>
            /// Intteraction entre la gestion et la distribution
            /// </summary>
            KwnowTitresV.Add("ModuleAppartementRE2020ChaudData", "", "", new List<string>() { "IData_Distribution_Intergroupe_Chaud_Extension" });
            // Its exported-interface string is empty, so BuildCatalog's check on the exported type
            // skips it entirely, even though it has an XML node name and a listed interface. It
            // still gets its Type lookup and its Moteur entry from AddCoreClasses.
            KwnowTitresV.Add("ModuleAppartementRE2020ECSData", "", "T5_Elvilio_ModuleAppartement_ECS_Seul", new List<string>() { "IData_Distribution_Intergroupe_ECS_Extension" });
            // With both the exported-interface and XML strings empty, this entry never enters
            // CatalogTitreV. Only its type resolution and core dictionary are used.
            KwnowTitresV.Add("ModuleAppartementRE2020ECSMixteData", "", "", new List<string>() { "IData_Distribution_Intergroupe_ECS_Extension" });
            // This is the only one of the four ModuleAppartement entries with both strings set, so
            // it is the only one that reaches a catalogue slot, under
            // IData_Distribution_Intergroupe_Mixte_Extension.
            KwnowTitresV.Add("ModuleAppartementRE2020MixteData", "IData_Distribution_Intergroupe_Mixte_Extension", "T5_Elvilio_ModuleAppartement_Mixte", new List<string>() { "IData_Distribution_Intergroupe_Mixte_Extension" });
            /// <summary>
            /// Gestion du Geocooling
            /// </summary>
            KwnowTitresV.Add("Generateur_Echangeur_Geocooling_Data", "IData_Generateur_Instantane_Extension", "Gen_Echangeur_Geocooling", new List<string>() { "IData_Generateur_Instantane_Extension", "IData_Generateur_Thermodynamique", "IData_Service_Refroidissement" });
            // Its list repeats only its exported interface. The Contains check in BuildCatalog
            // turns that repeat into a no-op, so the type ends up in a single slot.
            KwnowTitresV.Add("Geocooling_NonClimatise_Emission_Data", "IData_Emission_Rafraichissement_Direct_Extension", "Geocooling_NonClimatise_Emission", new List<string>() { "IData_Emission_Rafraichissement_Direct_Extension" });
            // Despite its Generation name, this entry exports a Distribution interface. Its slot
            // is picked from that string and not from the name, and its Moteur name in
            // AddCoreClasses uses the matching Distribution interface.
            KwnowTitresV.Add("Geocooling_NonClimatise_Generation_Data", "IData_Distribution_Rafraichissement_Direct_Extension", "Geocooling_NonClimatise_Generation", new List<string>() { "IData_Distribution_Rafraichissement_Direct_Extension" });
            /// <summary>
            /// Pelvilin
            /// </summary>
            KwnowTitresV.Add("T5_pelviLin_Data", "IData_Generateur_Instantane_Extension", "T5_Generateur_pelviLinplus", new List<string>() { "IData_Generateur_Thermodynamique", "IData_Generateur_Instantane_Extension", "IData_Service_Refroidissement" });
            // Its list begins with its own exported interface, which is skipped as already
            // present. The three other names each gain this type, so it is placed in four slots.
            KwnowTitresV.Add("T5_Teldatia_Data", "IData_Source_Ballon_Base_Extension", "T5_TELDATIA_CET_Edel_Eau", new List<string>() { "IData_Source_Ballon_Base_Extension", "IData_Generateur_Thermodynamique", "IData_Service_ECS", "IData_Service_Chauffage" });

            /// <summary>
            /// Selrarel
            /// </summary>
            KwnowTitresV.Add("T5_SELRAREL_ERS_Data", "IData_Source_Amont_Extension", "T5_SELRAREL_ERS_Source_Amont", new List<string>() { "IData_Source_Amont_Extension" });
            /// <summary>
            /// Elvilio Boostherm
            /// </summary>
            KwnowTitresV.Add("T5_Elvilio_Boostherm_Data", "IData_Source_Ballon_Base_Extension", "T5_Elvilio_Boostherm", new List<string>() { "IData_Source_Ballon_Base_Extension", "IData_Service_ECS" });
            /// <summary>
            /// Systeme GARTARA Appoint Thermodynalmique
            /// </summary>
            KwnowTitresV.Add("BRAROTO_Appoint_Thermodynamique_DS_Data", "IData_Source_Ballon_Appoint_Extension", "BRAROTO_Appoint_Thermodynamique_DS", new List<string>() { "IData_Service_Chauffage", "IData_Generateur_Thermodynamique" });
            // This ECS entry lists its exported Appoint interface, while the DS entry above does
            // not. Both still land in the Appoint slot, because BuildCatalog adds the exported
            // type before walking the list.
            KwnowTitresV.Add("BRAROTO_Appoint_Thermodynamique_ECS_Data", "IData_Source_Ballon_Appoint_Extension", "BRAROTO_Appoint_Thermodynamique_ECS", new List<string>() { "IData_Generateur_Thermodynamique", "IData_Source_Ballon_Appoint_Extension", "IData_Service_ECS" });
            /// <summary>
            /// Obridex Pkom4
            /// </summary>
            KwnowTitresV.Add("T5_Obridex_Pkom4_Data", "IData_Source_Ballon_Base_Extension", "T5_OBRIDEX_PKOM4_CLASSIC", new List<string>() { "IData_Generateur_Thermodynamique", "IData_Source_Ballon_Base_Extension", "IData_Service_ECS", "IData_Service_Chauffage", "IData_Service_Refroidissement" });

            /// <summary>
            /// T5_Generateur_Thermodynamique_Elec_Eaux_grises
            /// </summary>
            KwnowTitresV.Add("T5_Generateur_Thermodynamique_Elec_Eaux_grises_Data", "IData_Source_Ballon_Base_Extension", "T5_Generateur_Thermodynamique_Elec_Eaux_grises", new List<string>() { "IData_Source_Ballon_Base_Extension", "IData_Generateur_Thermodynamique", "IData_Service_ECS" });

            /// <summary>
            /// T5_Valtador_Computing_Chaudiere_Numerique_QB1_Data
            /// </summary>
            KwnowTitresV.Add("T5_Valtador_Computing_Chaudiere_Numerique_QB1_Data", "IData_Source_Ballon_Base_Extension", "T5_Valtador_Computing_Chaudiere_Numerique_QB1", new List<string>() { "IData_Source_Ballon_Base_Extension", "IData_Service_ECS" });
            // It exports the same distribution interface that the skipped ModuleAppartement ECS
            // entries list. Since those never reach the catalogue, this entry alone creates that
            // slot, and it holds no ModuleAppartement names.
            KwnowTitresV.Add("T5_Valtador_Computing_Chaudiere_Numerique_Distribution_Data", "IData_Distribution_Intergroupe_ECS_Extension", "T5_Valtador_Computing_Chaudiere_Numerique_Distribution", new List<string>() { "IData_Distribution_Intergroupe_ECS_Extension" });
            /// <summary>
            /// T5_Qrad
            /// </summary>
            KwnowTitresV.Add("T5_Qrad_Data", "IData_Generateur_Instantane_Extension", "T5_VALTADOR_QRAD", new List<string>() { "IData_Generateur_Instantane_Extension", "IData_Service_Chauffage" });
            /// <summary>
            /// T5_SelberaX
            /// </summary>
            KwnowTitresV.Add("T5_SelberaX_Data", "IData_Source_Ballon_Base_Extension", "T5_SELBERA_SelberaX", new List<string>() { "IData_Service_Chauffage", "IData_Service_ECS", "IData_Source_Ballon_Base_Extension", "IData_Generateur_Instantane_Extension" });
            /// <summary>
            /// Beldavio
            /// </summary>
            KwnowTitresV.Add("T5_BELDAVIO_PACF7_Ballon_stockage_Data", "IData_Production_Stockage_Extension", "T5_BELDAVIO_PACF7_Ballon_stockage", new List<string>() { "IData_Production_Stockage_Extension" });
            // It joins the IData_Source_Amont_Extension slot that the SELRAREL and Ixbetec source
            // entries also fill. Their relative order in the slot follows the order in which
            // TitresV yields them.
            KwnowTitresV.Add("T5_BELDAVIO_PACF7_Source_Amont_Data", "IData_Source_Amont_Extension", "T5_BELDAVIO_PACF7_Source_Amont", new List<string>() { "IData_Source_Amont_Extension" });
            /// <summary>
            /// Garterix
            /// </summary>
            KwnowTitresV.Add("T5_GARTERIX_Data", "IData_Generateur_Instantane_Extension", "T5_GARTERIX_Gen_Effet_Joule", new List<string>() { "IData_Service_Chauffage", "IData_Generateur_Instantane_Extension" });
            // This entry has the same interfaces as T5_GARTERIX_Data, so both types sit side by
            // side in the same catalogue slots, told apart only by type and XML names.
            KwnowTitresV.Add("T5_GARTERIX_Gaz_Data", "IData_Generateur_Instantane_Extension", "T5_GARTERIX_Gen_Gaz", new List<string>() { "IData_Service_Chauffage", "IData_Generateur_Instantane_Extension" });
            /// <summary>
            /// Twido
            /// </summary>
            KwnowTitresV.Add("T5_Twido_Data", "IData_Source_Ballon_Base_Extension", "T5_TWIDO", new List<string>() { "IData_Generateur_Instantane_Extension", "IData_Source_Ballon_Base_Extension", "IData_Boucle_Solaire", "IData_Service_ECS", "IData_PV_Extension" });
            /// <summary>
            /// Lormevext
            /// </summary>
            KwnowTitresV.Add("T5_Lormevext_Ventilation_Double_Flux_Data", "IData_Ventilation_Mecanique_Extension", "BRAROTO_VMCDF_2Fonctions", new List<string>() { "IData_Ventilation_Mecanique_Extension", "IData_Extension" });
            /// <summary>
            /// Gestion_Appoint_Nuit
            /// </summary>
            KwnowTitresV.Add("Gestion_Appoint_Nuit_Data", "IData_Gestion_Regulation_Thermostat_Ballon_Extension", "Gestion_Appoint_Nuit", new List<string>() { "IData_Gestion_Regulation_Thermostat_Ballon_Extension" });
            /// <summary>
            /// PAC_CO2 Pompes à chaleur au CO2
            /// </summary>
            KwnowTitresV.Add("PAC_CO2_Data", "IData_Source_Ballon_Base_Extension", "T5_LORMEVEX_PAC_CO2", new List<string>() { "IData_Generateur_Thermodynamique", "IData_Source_Ballon_Base_Extension", "IData_Service_ECS" });
            /// <summary>
            /// Bionic Melmelor
            /// </summary>
            KwnowTitresV.Add("T5_MelmelorBionic_Data", "IData_Generateur_Instantane_Extension", "T5_MELMELOR_MELMELORBionic", new List<string>() { "IData_Service_Chauffage", "IData_Service_ECS" });

            /// <summary>
            /// T5_Data_Source_Amont_AirExtrait_AirExterieur_Ixbetec
            /// </summary>
            KwnowTitresV.Add("RT_Data_Source_Amont_AirExtrait_AirExterieur_Ixbetec", "IData_Source_Amont_Extension", "T5_Ixbetec_Source_Amont_Melange_AirExtraitExterieur", new List<string>() { "IData_Source_Amont_Extension" });

            /// <summary>
            /// RT_Data_Paroi_Ext_ET
            /// </summary>
            KwnowTitresV.Add("RT_Data_Paroi_Ext_ET", "IRT_Data_Paroi_Opaque_Ext", "Paroi_Ext_ET", new List<string>() { "RT_Data_Objet_Base", "IRT_Data_Paroi_Opaque_Ext" });
            /// <summary>
            /// RT_Data_Masque_Horizontal
            /// </summary>
            KwnowTitresV.Add("RT_Data_Masque_Horizontal", "IRT_Data_Masque", "Masque_Horizontal", new List<string>() { "RT_Data_Masque" });
            /// <summary>
            /// RT_Data_Masque_Lointain_Azimutal
            /// </summary>
            KwnowTitresV.Add("RT_Data_Masque_Lointain_Azimutal", "IRT_Data_Masque", "Masque_Lointain_Azimutal", new List<string>() { "RT_Data_Masque" });
            /// <summary>
            /// RT_Data_Masque_Lointain_Vertical
            /// </summary>
            KwnowTitresV.Add("RT_Data_Masque_Lointain_Vertical", "IRT_Data_Masque", "Masque_Lointain_Vertical", new List<string>() { "RT_Data_Masque" });
            /// <summary>
            /// RT_Data_Masque_Vert_Droite
            /// </summary>
            KwnowTitresV.Add("RT_Data_Masque_Vert_Droite", "IRT_Data_Masque", "Masque_Vert_Droite", new List<string>() { "RT_Data_Masque" });
            /// <summary>
            /// RT_Data_Masque_Vert_Gauche
            /// </summary>
            KwnowTitresV.Add("RT_Data_Masque_Vert_Gauche", "IRT_Data_Masque", "Masque_Vert_Gauche", new List<string>() { "RT_Data_Masque" });
            /// <summary>
            /// RT_Data_Source_Ballon_Appoint_Thermodynamique 
            /// </summary>
            KwnowTitresV.Add("RT_Data_Source_Ballon_Appoint_Thermodynamique", "IRT_Data_Source_Ballon_Appoint", "Source_Ballon_Appoint_Thermodynamique", new List<string>() { "RT_Data_Source_Ballon_Appoint" });
            /// <summary>
            /// RT_Data_Source_Ballon_Base_MicroCogenerationChp 
            /// </summary>
            KwnowTitresV.Add("RT_Data_Source_Ballon_Base_MicroCogenerationChp", "IRT_Data_Source_Ballon_Base", "Source_Ballon_Base_Micro_Cogenerateur", new List<string>() { "RT_Data_Source_Ballon_Base" });
            /// <summary>
            /// RT_Data_Source_Ballon_Base_Pile_Combustible
            /// </summary>
            KwnowTitresV.Add("RT_Data_Source_Ballon_Base_Pile_Combustible", "IRT_Data_Source_Ballon_Base", "Source_Ballon_Base_Pile_Combustible", new List<string>() { "RT_Data_Source_Ballon_Base" });
            /// <summary>
            /// T5_Obdelio_Ballon_Tampon
            /// </summary>
            KwnowTitresV.Add("T5_Obdelio_Ballon_Tampon_Data", "IData_Production_Stockage_Extension", "T5_Obdelio_Ballon_Tampon", new List<string>() { "IData_Production_Stockage_Extension", "IData_Service_Chauffage" });

            /// <summary>
            /// RT_Data_Source_Ballon_Base_Thermodynamique_AbsoGaz_DoubleService 
            /// </summary>
            KwnowTitresV.Add("RT_Data_Source_Ballon_Base_Thermodynamique_AbsoGaz_DoubleService", "IRT_Data_Source_Ballon_Base", "Source_Ballon_Base_Thermodynamique_AbsoGaz_DoubleService", new List<string>() { "RT_Data_Source_Ballon_Base_Thermodynamique" });
            /// <summary>
            /// RT_Data_Source_Ballon_Base_Thermodynamique_Elec_DoubleService 
            /// </summary>
            KwnowTitresV.Add("RT_Data_Source_Ballon_Base_Thermodynamique_Elec_DoubleService", "IRT_Data_Source_Ballon_Base", "Source_Ballon_Base_Thermodynamique_Elec_DoubleService", new List<string>() { "RT_Data_Source_Ballon_Base_Thermodynamique" });
            /// <summary>
            /// RT_Data_Source_Ballon_Base_Thermodynamique_Elec_TripleService 
            /// </summary>
            KwnowTitresV.Add("RT_Data_Source_Ballon_Base_Thermodynamique_Elec_TripleService", "IRT_Data_Source_Ballon_Base", "Source_Ballon_Base_Thermodynamique_Elec_TripleService", new List<string>() { "RT_Data_Source_Ballon_Base_Thermodynamique" });

            /// <summary>
            /// RT_Data_Source_Ballon_Base_Thermodynamique_Electrique_DoubleService_Ixbetec
            /// </summary>
            KwnowTitresV.Add("RT_Data_Source_Ballon_Base_Thermodynamique_Electrique_DoubleService_Ixbetec", "IRT_Data_Source_Ballon_Base", "T5_Ixbetec_PAC_AirExtrait_Eau", new List<string>() { "RT_Data_Source_Ballon_Base_Thermodynamique" });
            // RT_Data_Source_Ballon_Base_Thermodynamique_Moteur_Gaz_Avec_ECS_NonReversible
            KwnowTitresV.Add("RT_Data_Source_Ballon_Base_Thermo_Moteur_Gaz_Avec_ECS_NonReversible", "IRT_Data_Source_Ballon_Base", "Source_Ballon_Base_Thermodynamique_Moteur_Gaz_Avec_ECS_NonReversible", new List<string>() { "RT_Data_Source_Ballon_Base_Thermodynamique" });
            /// <summary>
            /// RT_Data_Source_Ballon_Base_Thermodynamique_Moteur_Gaz_Avec_ECS_Reversible
            /// </summary>
            KwnowTitresV.Add("RT_Data_Source_Ballon_Base_Thermo_Moteur_Gaz_Avec_ECS_Reversible", "IRT_Data_Source_Ballon_Base", "Source_Ballon_Base_Thermodynamique_Moteur_Gaz_Avec_ECS_Reversible", new List<string>() { "RT_Data_Source_Ballon_Base_Thermodynamique" });

            /// <summary>
            /// RT_Data_Source_Ballon_Appoint_Combustion 
            /// </summary>
            KwnowTitresV.Add("RT_Data_Source_Ballon_Appoint_Combustion", "IRT_Data_Source_Ballon_Appoint", "Source_Ballon_Appoint_Combustion", new List<string>() { "RT_Data_Source_Ballon_Appoint" });
            /// <summary>
            /// RT_Data_Source_Ballon_Appoint_Effet_Joule
            /// </summary>
            KwnowTitresV.Add("RT_Data_Source_Ballon_Appoint_Effet_Joule", "IRT_Data_Source_Ballon_Appoint", "Source_Ballon_Appoint_Effet_Joule", new List<string>() { "RT_Data_Source_Ballon_Appoint" });
            /// <summary>
            /// RT_Data_Source_Ballon_Appoint_Reseau_Fourniture
            /// </summary>
            KwnowTitresV.Add("RT_Data_Source_Ballon_Appoint_Reseau_Fourniture", "IRT_Data_Source_Ballon_Appoint", "Source_Ballon_Appoint_Reseau_Fourniture", new List<string>() { "RT_Data_Source_Ballon_Appoint" });

            /// <summary>
            /// RT_Data_Source_Ballon_Base_Boucle_Solaire
            /// </summary>
            KwnowTitresV.Add("RT_Data_Source_Ballon_Base_Boucle_Solaire", "IRT_Data_Source_Ballon_Base", "Source_Ballon_Base_Boucle_Solaire", new List<string>() { "RT_Data_Source_Ballon_Base" });
            /// <summary>
            /// RT_Data_Source_Ballon_Base_Combustion 
            /// </summary>
            KwnowTitresV.Add("RT_Data_Source_Ballon_Base_Combustion", "IRT_Data_Source_Ballon_Base", "Source_Ballon_Base_Combustion", new List<string>() { "RT_Data_Source_Ballon_Base" });
            /// <summary>
            /// RT_Data_Source_Ballon_Base_Effet_Joule 
            /// </summary>
            KwnowTitresV.Add("RT_Data_Source_Ballon_Base_Effet_Joule", "IRT_Data_Source_Ballon_Base", "Source_Ballon_Base_Effet_Joule", new List<string>() { "RT_Data_Source_Ballon_Base" });
            /// <summary>
            /// RT_Data_Source_Ballon_Base_Reseau_Fourniture
            /// </summary>
            KwnowTitresV.Add("RT_Data_Source_Ballon_Base_Reseau_Fourniture", "IRT_Data_Source_Ballon_Base", "Source_Ballon_Base_Reseau_Fourniture", new List<string>() { "RT_Data_Source_Ballon_Base" });
            /// <summary>
            /// RT_Data_Source_Ballon_Base_Thermodynamique_Elec
            /// </summary>
            KwnowTitresV.Add("RT_Data_Source_Ballon_Base_Thermodynamique_Elec", "IRT_Data_Source_Ballon_Base", "Source_Ballon_Base_Thermodynamique_Elec", new List<string>() { "RT_Data_Source_Ballon_Base_Thermodynamique" });
            /// <summary>
            /// RT_Data_Source_Ballon_Base_Thermodynamique_AbsoGaz  
            /// </summary>
            KwnowTitresV.Add("RT_Data_Source_Ballon_Base_Thermodynamique_AbsoGaz", "IRT_Data_Source_Ballon_Base", "Source_Ballon_Base_Thermodynamique_Gaz", new List<string>() { "RT_Data_Source_Ballon_Base_Thermodynamique" });
            /// <summary>
            /// RT_Data_PostTraitement_Pelvilin
            /// </summary>
            KwnowTitresV.Add("RT_Data_PostTraitement_Pelvilin", "IRT_Data_PostTraitement", "PostTraitement_pelviLinplus", new List<string>() { "RT_Data_PostTraitement_Base", "IRT_Data_PostTraitement" });

            /// <summary>
            /// Add Core Classes (IDataCore)
            /// </summary>
            AddCoreClasses();
            /// <summary>
            /// BuildCatalog
            /// </summary>
            BuildCatalog();
        }
        /// <summary>
        /// Add existing CoreClasses
        /// </summary>
        internal static void AddCoreClasses()
        {
            /// <summary>
            /// ModuleAppartementRE2020ChaudMoteur
            /// </summary>
            KwnowTitresV["ModuleAppartementRE2020ChaudData", true].CoreDictionnary.Add("ModuleAppartementRE2020ChaudMoteur", "IMoteur_Distribution_Intergroupe_Chaud_Extension");
            /// <summary>
            /// ModuleAppartementRE2020ECSMixteMoteur
            /// </summary>
            KwnowTitresV["ModuleAppartementRE2020ECSMixteData", true].CoreDictionnary.Add("ModuleAppartementRE2020ECSMixteMoteur", "IMoteur_Distribution_Intergroupe_ECS_Extension");

            /// <summary>
            /// ModuleAppartementRE2020ECSMoteur
            /// </summary>
            KwnowTitresV["ModuleAppartementRE2020ECSData", true].CoreDictionnary.Add("ModuleAppartementRE2020ECSMoteur", "IMoteur_Distribution_Intergroupe_ECS_Extension");
            /// <summary>
            /// ModuleAppartementRE2020MixteMoteur
            /// </summary>
            KwnowTitresV["ModuleAppartementRE2020MixteData", true].CoreDictionnary.Add("ModuleAppartementRE2020MixteMoteur", "IMoteur_Distribution_Intergroupe_Mixte_Extension");


            /// <summary>
            /// PAC_CO2_Moteur
            /// </summary>
            KwnowTitresV["PAC_CO2_Data", true].CoreDictionnary.Add("PAC_CO2_Moteur", "IMoteur_Generateur_Extension");

            /// <summary>
            /// Gen_Echangeur_Geocooling
            /// </summary>
            KwnowTitresV["Generateur_Echangeur_Geocooling_Data", true].CoreDictionnary.Add("Generateur_Echangeur_Geocooling", "IMoteur_Generateur_Extension");
            /// <summary>
            /// Geocooling_NonClimatise_Emission
            /// </summary>
            KwnowTitresV["Geocooling_NonClimatise_Emission_Data", true].CoreDictionnary.Add("Geocooling_NonClimatise_Emission", "IMoteur_Emission_Rafraichissement_Direct_Extension");
            /// <summary>
            /// Geocooling_NonClimatise_Generation
            /// </summary>
            KwnowTitresV["Geocooling_NonClimatise_Generation_Data", true].CoreDictionnary.Add("Geocooling_NonClimatise_Generation", "IMoteur_Distribution_Rafraichissement_Direct_Extension");

            /// <summary>
            /// T5_pelviLin_Moteur
            /// </summary>
            KwnowTitresV["T5_pelviLin_Data", true].CoreDictionnary.Add("T5_pelviLin_Moteur", "IMoteur_Generateur_Extension");
            /// <summary>
            /// T5_Teldatia_Moteur
            /// </summary>
            KwnowTitresV["T5_Teldatia_Data", true].CoreDictionnary.Add("T5_Teldatia_Moteur", "IMoteur_Generateur_Extension");

            /// <summary>
            /// T5_SELRAREL_ERS
            /// </summary>
            KwnowTitresV["T5_SELRAREL_ERS_Data", true].CoreDictionnary.Add("T5_SELRAREL_ERS", "IMoteur_Source_Amont_Extension");
            /// <summary>
            /// T5_Elvilio_Boostherm_Moteur
            /// </summary>
            KwnowTitresV["T5_Elvilio_Boostherm_Data", true].CoreDictionnary.Add("T5_Elvilio_Boostherm_Moteur", "IMoteur_Generateur_Extension");

            /// <summary>
            /// BRAROTO_Appoint_Thermodynamique_ECS
            /// </summary>
            KwnowTitresV["BRAROTO_Appoint_Thermodynamique_ECS_Data", true].CoreDictionnary.Add("BRAROTO_Appoint_Thermodynamique", "IMoteur_Generateur_Extension");
            /// <summary>
            /// BRAROTO_Appoint_Thermodynamique_DS
            /// </summary>
            KwnowTitresV["BRAROTO_Appoint_Thermodynamique_DS_Data", true].CoreDictionnary.Add("BRAROTO_Appoint_Thermodynamique_DS", "IMoteur_Generateur_Extension");
            /// <summary>
            /// T5_Generateur_Thermodynamique_Elec_Eaux_grises
            /// </summary>
            KwnowTitresV["T5_Generateur_Thermodynamique_Elec_Eaux_grises_Data", true].CoreDictionnary.Add("T5_Generateur_Thermodynamique_Elec_Eaux_grises", "IMoteur_Generateur_Extension");
            /// <summary>
            /// T5_Valtador_Computing_Chaudiere_Numerique_Distribution_Data
            /// </summary>
            KwnowTitresV["T5_Valtador_Computing_Chaudiere_Numerique_Distribution_Data", true].CoreDictionnary.Add("T5_Valtador_Computing_Chaudiere_Numerique_Distribution", "IMoteur_Distribution_Intergroupe_ECS_Extension");
            /// <summary>
            /// T5_Valtador_Computing_Chaudiere_Numerique_QB1_Data
            /// </summary>
            KwnowTitresV["T5_Valtador_Computing_Chaudiere_Numerique_QB1_Data", true].CoreDictionnary.Add("T5_Valtador_Computing_Chaudiere_Numerique_QB1", "IMoteur_Generateur_Extension");
            /// <summary>
            /// T5_Qrad
            /// </summary>
            KwnowTitresV["T5_Qrad_Data", true].CoreDictionnary.Add("T5_Qrad_Moteur", "IMoteur_Generateur_Extension");
            /// <summary>
            /// Beldavio
            /// </summary>
            KwnowTitresV["T5_BELDAVIO_PACF7_Ballon_stockage_Data", true].CoreDictionnary.Add("T5_BELDAVIO_PACF7_Ballon_stockage", "IMoteur_Production_Stockage_Extension");
            // The indexer key must equal the first argument of an Add made in AddKnownTitreV. The
            // core name is then added to that entry's own CoreDictionnary, which BuildCatalog
            // later resolves in the RE2020.Core namespace.
            KwnowTitresV["T5_BELDAVIO_PACF7_Source_Amont_Data", true].CoreDictionnary.Add("T5_BELDAVIO_PACF7_Source_Amont", "IMoteur_Source_Amont_Extension");
            /// <summary>
            /// Garterix
            /// </summary>
            KwnowTitresV["T5_GARTERIX_Gaz_Data", true].CoreDictionnary.Add("T5_GARTERIX_Gaz_Moteur", "IMoteur_Generateur_Extension");
            // These two core additions run in the opposite order from their data entries' Add
            // calls. That has no effect, because each one goes into its own entry's dictionary.
            KwnowTitresV["T5_GARTERIX_Data", true].CoreDictionnary.Add("T5_GARTERIX_Moteur", "IMoteur_Generateur_Extension");
            /// <summary>
            /// T5_Twido_Moteur
            /// </summary>
            KwnowTitresV["T5_Twido_Data", true].CoreDictionnary.Add("T5_Twido_Moteur", "");
            /// <summary>
            /// Gestion_Appoint_Nuit
            /// </summary>
            KwnowTitresV["Gestion_Appoint_Nuit_Data", true].CoreDictionnary.Add("Gestion_Appoint_Nuit", "IMoteur_Gestion_Regulation_Thermostat_Ballon_Extension");
            /// <summary>
            /// Lormevex_Ventilation_Double_Flux_Moteur
            /// </summary>
            KwnowTitresV["T5_Lormevext_Ventilation_Double_Flux_Data", true].CoreDictionnary.Add("T5_Lormevex_Ventilation_Double_Flux_Moteur", "IMoteur_Ventilation_Mecanique_Extension");
            /// <summary>
            /// T5_Obridex_Pkom4_Moteur
            /// </summary>
            KwnowTitresV["T5_Obridex_Pkom4_Data", true].CoreDictionnary.Add("T5_Obridex_Pkom4_Moteur", "IMoteur_Generateur_Extension");

            /// <summary>
            /// Jalvavik_Moteur
            /// </summary>
            KwnowTitresV["Jalvavik_Data", true].CoreDictionnary.Add("Jalvavik_Moteur", "IMoteur_Production_Stockage_Extension");
            /// <summary>
            /// Jalvavik_Boucle_Solaire_Moteur
            /// </summary>
            KwnowTitresV["Jalvavik_Boucle_Solaire_Data", true].CoreDictionnary.Add("Jalvavik_Boucle_Solaire_Moteur", "IMoteur_Generateur_Extension");
            /// <summary>
            /// Jalvaviksystem_DS_Moteur
            /// </summary>
            KwnowTitresV["Jalvaviksystem_DS_Data", true].CoreDictionnary.Add("Jalvaviksystem_DS_Moteur", "IMoteur_Generateur_Extension");
            /// <summary>
            /// Jalvaviksystem_SS_Moteur
            /// </summary>
            KwnowTitresV["Jalvaviksystem_SS_Data", true].CoreDictionnary.Add("Jalvaviksystem_SS_Moteur", "IMoteur_Generateur_Extension");
            /// <summary>
            /// Jalvaviksystem_SS_Moteur_ECS
            /// </summary>
            KwnowTitresV["Jalvaviksystem_SS_Data_ECS", true].CoreDictionnary.Add("Jalvaviksystem_SS_Moteur_ECS", "IMoteur_Generateur_Extension");

            /// <summary>
            /// T5_SelberaX_Moteur
            /// </summary>
            KwnowTitresV["T5_SelberaX_Data", true].CoreDictionnary.Add("T5_SelberaX_Moteur", "IMoteur_Generateur_Extension");
            /// <summary>
            /// MELMELORBionic_Moteur
            /// </summary>
            KwnowTitresV["T5_MelmelorBionic_Data", true].CoreDictionnary.Add("MELMELORBionic_Moteur", "IMoteur_Generateur_Extension");

            /// <summary>
            /// T5_Obdelio_Ballon_Tampon
            /// </summary>
            KwnowTitresV["T5_Obdelio_Ballon_Tampon_Data", true].CoreDictionnary.Add("T5_Obdelio_Ballon_Tampon", "IMoteur_Production_Stockage_Extension");
        }

        /// <summary>
        /// BuildCatalog
        /// </summary>
        internal static void BuildCatalog()
        {
            // This walks every registered entry, so it must run after all Add calls and
            // AddCoreClasses. There are no Contains checks on the exported slot, so running it
            // again would append each type and XML name to that slot a second time.
            foreach (TitreVItem aItem in KwnowTitresV.TitresV)
            {
                // Only entries with a type name get resolved. Because the core loop sits inside
                // this branch, an entry with an empty type name also leaves its core types
                // unresolved.
                if (aItem.TypeName != "")
                {
                    // The one-argument Type.GetType returns null when the name is not found in the
                    // calling assembly or the core library. A misspelt or missing type leaves
                    // ObjectType null without throwing.
                    aItem.ObjectType = Type.GetType("RE2020." + aItem.TypeName);
                    // This resolves each core name attached by AddCoreClasses, using the
                    // RE2020.Core namespace prefix instead of RE2020.
                    foreach (TitreVCoreItem aCoreItem in aItem.CoreDictionnary.CoreTitresV)
                    {
                        // The T5_Twido_Moteur entry was added with an empty interface string, so
                        // this check does not read that string. It tests the core type name, and
                        // only names that are not empty are resolved.
                        if (aCoreItem.CoreTypeName != "")
                            aCoreItem.ObjectType = Type.GetType("RE2020.Core." + aCoreItem.CoreTypeName);
                    }
                }

                // Both the XML node name and the exported type must be set for the entry to be
                // catalogued. For example, ModuleAppartementRE2020ECSData has an XML name but an
                // empty exported type, so it is skipped.
                if (!(aItem.XmlNodeName == "" || aItem.ExportedType == ""))
                {
                    // Slots are looked up by name string. A result of -1 means no slot exists yet,
                    // so slot order follows the first time each interface or class name is met.
                    int aTpe = CatalogTitreV.IndexOf(aItem.ExportedType);

                    // The first entry that mentions a name creates its slot. Later entries with
                    // the same name reuse that slot.
                    if (aTpe == -1)
                    {
                        // This appends a new slot for the name. The line below relies on Add
                        // placing it at the end.
                        CatalogTitreV.Add(aItem.ExportedType);
                        // The new slot's index is the last position. For example, with five slots
                        // already present it becomes 4.
                        aTpe = CatalogTitreV.Count - 1;
                    }

                    // Type names and XML names are appended together, so position i in
                    // ObjectRealNames matches position i in XmlRootNames. Any change here must
                    // keep both lists in step.
                    CatalogTitreV[aTpe].ObjectRealNames.Add(aItem.TypeName);
                    // This pairs the XML node name with the type name added just above, at the
                    // same position.
                    CatalogTitreV[aTpe].XmlRootNames.Add(aItem.XmlNodeName);

                    // Example with Jalvaviksystem_DS_Data: its exported slot received it just
                    // above. The first list name is that same interface and is skipped, and the
                    // other three slots each add it, so the type ends up in four slots.
                    for (int aIndex = 0; aIndex < aItem.IDataTypes.Count; aIndex++)
                    {
                        // List entries can be class names such as RT_Data_Masque as well as
                        // interface names. Such names get slots of their own, so all five Masque
                        // types share both the IRT_Data_Masque slot and the RT_Data_Masque slot.
                        aTpe = CatalogTitreV.IndexOf(aItem.IDataTypes[aIndex]);
                        // This creates a slot for a name that appears only in some entry's list
                        // and was never an exported type.
                        if (aTpe == -1)
                        {
                            // The new slot is appended just as for exported types, and its index
                            // is taken as Count - 1 on the next line.
                            CatalogTitreV.Add(aItem.IDataTypes[aIndex]);
                            // This index points at the slot just appended for the listed name.
                            aTpe = CatalogTitreV.Count - 1;
                        }
                        // The Contains test on ObjectRealNames alone guards both lists, which
                        // keeps them the same length. It also stops a list name equal to the
                        // exported type from adding the entry twice.
                        if (!CatalogTitreV[aTpe].ObjectRealNames.Contains(aItem.TypeName))
                        {
                            // This adds the type name only when the slot does not already hold it.
                            CatalogTitreV[aTpe].ObjectRealNames.Add(aItem.TypeName);
                            // The XML name is added in step with the type name above, so the two
                            // lists keep matching positions.
                            CatalogTitreV[aTpe].XmlRootNames.Add(aItem.XmlNodeName);
                        }
                    }
                }
            }
        }

        /// <summary>
        /// The static initializer creates this dictionary before any method of the class runs, so
        /// the Add calls in AddKnownTitreV always have a target. AddCoreClasses and BuildCatalog
        /// then read and update the same entries.
        /// </summary>
        internal static TitreVDictionnary KwnowTitresV = new TitreVDictionnary();

        /// <summary>
        /// BuildCatalog fills this collection with one slot per exported or listed name. Each slot
        /// holds parallel lists of type names and XML root names.
        /// </summary>
        internal static LazyCollection CatalogTitreV = new LazyCollection();
    }
}
