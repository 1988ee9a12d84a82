using System;
using System.Collections.Generic;
using System.ComponentModel.Composition;
using System.Runtime.InteropServices;
using System.Xml.Serialization;

using RE2020.Sortie.RT_Data_Sortie_C;
using RE2020.Extensions;
using RE2020.Sortie.RT_Data_Sortie_Periodique;
using RE2020.Typologie;

namespace RE2020.Sortie.RT_Data_Sortie_C
{
    /// <summary>
    /// AutoDual builds the COM interface from the public members in declaration order. Adding,
    /// removing or reordering public fields and properties here changes the layout that early-bound
    /// COM clients were compiled against. Late-bound clients create the object through the ProgId
    /// string, so changing it breaks their lookup.
    /// </summary>
    [ClassInterface(ClassInterfaceType.AutoDual)]
    [ProgId("RE2020.Sortie.RT_Data_Sortie_C.RT_Data_Sortie_Zone_C")]
    public class RT_Data_Sortie_Zone_C : RT_Data_Sortie_Base

    {

        #region Variables

        #region COP
        /// <summary>
        /// This field is public, so COM clients and callers can read it, but XmlIgnore keeps it out
        /// of the XML. A deserialized instance therefore holds 0 here until the calculation sets it
        /// again.
        /// </summary>
        [XmlIgnore]
        public double Cef_fr_elec_annuel_forfait_clim_fictive;
        #endregion COP

        #region Zone climatique si présente (simulation themique batiment existant)
        /// <summary>
        /// Also left out of the XML. After deserialization this holds the enum's zero value,
        /// whatever zone was present when the file was written.
        /// </summary>
        [XmlIgnore]
        public E_Zone_Climatique Zone_Climatique_ThBC;
        #endregion

        #region Contenu CO2 réseau
        /// <summary>
        /// Internal fields are skipped by XmlSerializer and are not part of the COM interface.
        /// These two network CO2 contents are never saved, and a deserialized instance has them at
        /// 0.
        /// </summary>
        internal double m_Contenu_CO2_Reseau_Ch;
        internal double m_Contenu_CO2_Reseau_Fr;
        #endregion Contenu CO2 réseau
        #endregion Variables

        #region Propriétés

        #region SURFACE
        /// <summary>
        /// Surface de reférence
        /// </summary>
        public double O_SREF { get; set; }
        /// <summary>
        /// Surface habitable
        /// </summary>
        public double O_SHAB { get; set; }
        /// <summary>
        /// Surface utile
        /// </summary>
        public double O_SU { get; set; }

        #endregion SURFACE

        #region USAGE

        protected RT_Usage m_Usage;
        /// <summary>
        /// Usage de la zone
        /// </summary>
        public RT_Usage Usage { get; set; }
        /// <summary>
        /// Nombre d'occupants
        /// </summary>
        public double Nocc { get; set; }

        #endregion USAGE

        #region SORTIES

        /// <summary>
        /// Consommation annuelle EF
        /// </summary>
        public double O_Cef_annuel { get; set; }
        /// <summary>
        /// Consommation annuelle EP 
        /// </summary>
        public double O_Cep_annuel { get; set; }
        /// <summary>
        /// Consommation annuelle EP_NR
        /// </summary>
        public double O_Cep_nr_annuel { get; set; }

        /// <summary>
        /// Mccat
        /// </summary>
        public double O_Mccat { get; set; }
        /// <summary>
        /// Consommation annuelle EP max
        /// </summary>
        public double O_Cep_Max { get; set; }

        /// <summary>
        /// Consommation annuelle EP_NR max
        /// </summary>
        public double O_Cep_nr_Max { get; set; }
        /// <summary>
        /// Max de Bilan BEPOS
        /// </summary>
        public double O_BilanBEPOS_max_1 { get; set; }
        /// <summary>
        /// Max de Bilan BEPOS Conventionnel
        /// </summary>
        public double O_BilanBEPOS_max_2 { get; set; }

        /// <summary>
        /// Max de BEPOS ELec
        /// </summary>
        public double O_BilanBEPOS_max_3 { get; set; }

        /// <summary>
        /// Max de BEPOS Elec
        /// </summary>
        public double O_BilanBEPOS_max_4 { get; set; }

        /// <summary>
        /// Indicateur Cef Annuel d'émissions de GES.
        /// Cef annuel sur perimetre Energies imputées Secteur CH
        /// </summary>
        public double O_Cef_imp_ch_annuel { get; set; }

        /// <summary>
        /// Indicateur Cef Annuel d'émissions de GES.
        /// Cef annuel sur perimetre Energies imputées Secteur FR
        /// </summary>
        public double O_Cef_imp_fr_annuel { get; set; }

        /// <summary>
        /// Indicateur Cef Annuel d'émissions de GES.
        /// Cef annuel sur perimetre Energies imputées Secteur ECS
        /// </summary>
        public double O_Cef_imp_ecs_annuel { get; set; }

        /// <summary>
        /// Indicateur Cef Annuel d'émissions de GES.
        /// Cef annuel sur perimetre Energies imputées Secteur ECL
        /// </summary>
        public double O_Cef_imp_ecl_annuel { get; set; }

        /// <summary>
        /// Indicateur Cef Annuel d'émissions de GES.
        /// Cef annuel sur perimetre Energies imputées Secteur AUXVENT RDT
        /// </summary>
        public double O_Cef_imp_auxvent_annuel { get; set; }

        /// <summary>
        /// Indicateur Cef Annuel d'émissions de GES.
        /// Cef annuel sur perimetre Energies imputées Secteur AUXDIST
        /// </summary>
        public double O_Cef_imp_auxdist_annuel { get; set; }

        /// <summary>
        /// Indicateur Cef Annuel d'émissions de GES.
        /// Cef annuel sur perimetre Energies imputées Secteur DEPLACEMENT
        /// </summary>
        public double O_Cef_imp_deplacement_annuel { get; set; }

        /// <summary>
        /// Indicateur Cef Annuel d'émissions de GES.
        /// Cef annuel sur perimetre Energies imputées Secteur MOBILIER : ELECTROMENAGER + NUMERIQUE
        /// </summary>
        public double O_Cef_imp_mobilier_annuel { get; set; }

        /// <summary>
        /// Indicateur Eef Annuel de Production PV
        /// </summary>
        public double O_Eef_Prod_PV_annuel { get; set; }

        /// <summary>
        /// Indicateur Eef Annuel de Production PV AC (foncionne)
        /// </summary>
        public double O_Eef_Prod_PV_AC_annuel { get; set; }

        /// <summary>
        /// Indicateur Eef Annuel de Production Cogénération
        /// </summary>
        public double O_Eef_Prod_Coge_annuel { get; set; }

        /// <summary>
        /// Indicateur Eef Annuel de Production Cogénération AC (foncionne)
        /// </summary>
        public double O_Eef_Prod_Coge_AC_annuel { get; set; }

        /// <summary>
        /// Indicateur TAC annuel (eps) 
        /// </summary>
        public double O_TAC_elec_annuel { get; set; }

        /// <summary>
        /// Indicateur TAC annuel PV (eps)
        /// </summary>
        public double O_TAC_elec_PV_annuel { get; set; }

        /// <summary>
        /// Indicateur TAC annuel Coge (eps)
        /// </summary>
        public double O_TAC_elec_Coge_annuel { get; set; }

        /// <summary>
        /// Indicateur Eef Annuel Electricité livrée au réseau
        /// </summary>
        public double O_Eef_Elec_Exportee_annuel { get; set; }

        /// <summary>
        /// Indicateur Cef Annuel d'émissions de GES.
        /// Cef annuel sur perimetre Energies imputées Pour le Gaz - Tous Usages
        /// </summary>
        public double O_Cef_gaz_imp_annuel { get; set; }

        /// <summary>
        /// Indicateur Cef Annuel d'émissions de GES.
        /// Cef annuel sur perimetre Energies imputées Pour le Fioul- Tous Usages
        /// </summary>
        public double O_Cef_fioul_imp_annuel { get; set; }

        /// <summary>
        /// Indicateur Cef Annuel d'émissions de GES.
        /// Cef annuel sur perimetre Energies imputées Pour le Bois- Tous Usages
        /// </summary>
        public double O_Cef_bois_imp_annuel { get; set; }

        /// <summary>
        /// Indicateur Cef Annuel d'émissions de GES.
        /// Cef annuel sur perimetre Energies imputées Pour L'électricité- Tous Usages
        /// </summary>
        public double O_Cef_elec_imp_annuel { get; set; }

        /// <summary>
        /// Indicateur Cef Annuel d'émissions de GES.
        /// Cef annuel sur perimetre Energies imputées Pour le Réseau- Tous Usages
        /// </summary>
        public double O_Cef_reseau_imp_annuel { get; set; }

        /// <summary>
        /// Indicateur Cef Annuel d'émissions de GES.
        /// Cef annuel sur perimetre Energies imputées Pour le Gaz
        /// </summary>
        public double O_Cef_gaz_imp_ch_annuel { get; set; }
        /// <summary>
        /// Gas carries CH, FR and ECS values on the imputed perimeter. Fioul and bois below carry
        /// only CH and ECS.
        /// </summary>
        public double O_Cef_gaz_imp_fr_annuel { get; set; }
        public double O_Cef_gaz_imp_ecs_annuel { get; set; }

        /// <summary>
        /// Indicateur Cef Annuel d'émissions de GES.
        /// Cef annuel sur perimetre Energies imputées Pour le Fioul
        /// </summary>
        public double O_Cef_fioul_imp_ch_annuel { get; set; }
        /// <summary>
        /// ECS counterpart of the fioul CH value. There is no FR value for fioul.
        /// </summary>
        public double O_Cef_fioul_imp_ecs_annuel { get; set; }

        /// <summary>
        /// Indicateur Cef Annuel d'émissions de GES.
        /// Cef annuel sur perimetre Energies imputées Pour le Bois
        /// </summary>
        public double O_Cef_bois_imp_ch_annuel { get; set; }
        /// <summary>
        /// ECS counterpart of the bois CH value. There is no FR value for bois.
        /// </summary>
        public double O_Cef_bois_imp_ecs_annuel { get; set; }

        /// <summary>
        /// Indicateur Cef Annuel d'émissions de GES.
        /// Cef annuel sur perimetre Energies imputées Pour le Bois
        /// </summary>
        public double O_Cef_boisgranchaud_imp_ch_annuel { get; set; }
        /// <summary>
        /// Per-variant wood figures, each as a CH/ECS pair. Unlike the bois-wide values above, none
        /// of these has a monthly series below.
        /// </summary>
        public double O_Cef_boisgranchaud_imp_ecs_annuel { get; set; }
        public double O_Cef_boisbuchchaud_imp_ch_annuel { get; set; }
        public double O_Cef_boisbuchchaud_imp_ecs_annuel { get; set; }
        public double O_Cef_boisplaqchaud_imp_ch_annuel { get; set; }
        public double O_Cef_boisplaqchaud_imp_ecs_annuel { get; set; }
        public double O_Cef_boisplaqpoel_imp_ch_annuel { get; set; }
        public double O_Cef_boisplaqpoel_imp_ecs_annuel { get; set; }
        public double O_Cef_boisbuchpoel_imp_ch_annuel { get; set; }
        public double O_Cef_boisbuchpoel_imp_ecs_annuel { get; set; }
        public double O_Cef_boisgranpoel_imp_ch_annuel { get; set; }
        public double O_Cef_boisgranpoel_imp_ecs_annuel { get; set; }

        /// <summary>
        /// Indicateur Cef Annuel d'émissions de GES.
        /// Cef annuel sur perimetre Energies imputées Pour le Réseau
        /// </summary>
        public double O_Cef_reseau_imp_ch_annuel { get; set; }
        /// <summary>
        /// Réseau, like gas, carries FR as well as CH and ECS, matching the three réseau monthly
        /// series below.
        /// </summary>
        public double O_Cef_reseau_imp_fr_annuel { get; set; }
        public double O_Cef_reseau_imp_ecs_annuel { get; set; }

        /// <summary>
        /// Indicateur Cef Annuel d'émissions de GES.
        /// Cef annuel sur perimetre Energies Consommées par Sous-usage Pour l'électricité
        /// </summary>
        public double O_Cef_elec_cons_ch_annuel { get; set; }
        /// <summary>
        /// The remaining consumed-electricity sub-uses share the summary above. All eight have a
        /// monthly series with the same suffix ending in _mois.
        /// </summary>
        public double O_Cef_elec_cons_fr_annuel { get; set; }
        public double O_Cef_elec_cons_ecs_annuel { get; set; }
        public double O_Cef_elec_cons_ecl_annuel { get; set; }
        public double O_Cef_elec_cons_auxvent_annuel { get; set; }
        public double O_Cef_elec_cons_auxdist_annuel { get; set; }
        public double O_Cef_elec_cons_deplacement_annuel { get; set; }
        public double O_Cef_elec_cons_mobilier_annuel { get; set; }

        /// <summary>
        /// Indicateur Cef Annuel d'émissions de GES.
        /// Cef annuel sur perimetre Energies imputées Pour l'électricité
        /// </summary>
        public double O_Cef_elec_imp_ch_annuel { get; set; }
        /// <summary>
        /// The same eight sectors as the consumed set, on the imputed perimeter. Each also has a
        /// matching monthly series.
        /// </summary>
        public double O_Cef_elec_imp_fr_annuel { get; set; }
        public double O_Cef_elec_imp_ecs_annuel { get; set; }
        public double O_Cef_elec_imp_ecl_annuel { get; set; }
        public double O_Cef_elec_imp_auxvent_annuel { get; set; }
        public double O_Cef_elec_imp_auxdist_annuel { get; set; }
        public double O_Cef_elec_imp_deplacement_annuel { get; set; }
        public double O_Cef_elec_imp_mobilier_annuel { get; set; }


        #region Conso sorties Mensuelles
        /// <summary>
        /// XmlArray with no name writes the wrapper element under the property name, so renaming
        /// the property changes the XML and breaks reading existing files. Each entry is a
        /// Sortie_Mensuelle child, and the declared type lets XmlSerializer map that name to
        /// RT_Data_Sortie_Mensuelle when writing and reading.
        /// </summary>
        [XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Mensuelle))]
        [XmlArrayAttribute]
        public RT_Data_Sortie_Mensuelle_Collection O_Cef_gaz_imp_ch_mois { get; set; }
        [XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Mensuelle))]
        [XmlArrayAttribute]
        public RT_Data_Sortie_Mensuelle_Collection O_Cef_gaz_imp_fr_mois { get; set; }
        [XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Mensuelle))]
        [XmlArrayAttribute]
        public RT_Data_Sortie_Mensuelle_Collection O_Cef_gaz_imp_ecs_mois { get; set; }
        [XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Mensuelle))]
        [XmlArrayAttribute]
        public RT_Data_Sortie_Mensuelle_Collection O_Cef_fioul_imp_ch_mois { get; set; }
        [XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Mensuelle))]
        [XmlArrayAttribute]
        public RT_Data_Sortie_Mensuelle_Collection O_Cef_fioul_imp_ecs_mois { get; set; }
        [XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Mensuelle))]
        [XmlArrayAttribute]
        public RT_Data_Sortie_Mensuelle_Collection O_Cef_bois_imp_ch_mois { get; set; }
        [XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Mensuelle))]
        [XmlArrayAttribute]
        public RT_Data_Sortie_Mensuelle_Collection O_Cef_bois_imp_ecs_mois { get; set; }
        [XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Mensuelle))]
        [XmlArrayAttribute]
        public RT_Data_Sortie_Mensuelle_Collection O_Cef_reseau_imp_ch_mois { get; set; }
        [XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Mensuelle))]
        [XmlArrayAttribute]
        public RT_Data_Sortie_Mensuelle_Collection O_Cef_reseau_imp_fr_mois { get; set; }
        [XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Mensuelle))]
        [XmlArrayAttribute]
        public RT_Data_Sortie_Mensuelle_Collection O_Cef_reseau_imp_ecs_mois { get; set; }
        [XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Mensuelle))]
        [XmlArrayAttribute]
        public RT_Data_Sortie_Mensuelle_Collection O_Cef_elec_imp_ch_mois { get; set; }
        [XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Mensuelle))]
        [XmlArrayAttribute]
        public RT_Data_Sortie_Mensuelle_Collection O_Cef_elec_imp_fr_mois { get; set; }
        [XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Mensuelle))]
        [XmlArrayAttribute]
        public RT_Data_Sortie_Mensuelle_Collection O_Cef_elec_imp_ecs_mois { get; set; }
        [XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Mensuelle))]
        [XmlArrayAttribute]
        public RT_Data_Sortie_Mensuelle_Collection O_Cef_elec_imp_ecl_mois { get; set; }
        [XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Mensuelle))]
        [XmlArrayAttribute]
        public RT_Data_Sortie_Mensuelle_Collection O_Cef_elec_imp_auxvent_mois { get; set; }
        [XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Mensuelle))]
        [XmlArrayAttribute]
        public RT_Data_Sortie_Mensuelle_Collection O_Cef_elec_imp_auxdist_mois { get; set; }
        [XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Mensuelle))]
        [XmlArrayAttribute]
        public RT_Data_Sortie_Mensuelle_Collection O_Cef_elec_imp_deplacement_mois { get; set; }
        [XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Mensuelle))]
        [XmlArrayAttribute]
        public RT_Data_Sortie_Mensuelle_Collection O_Cef_elec_imp_mobilier_mois { get; set; }

        /// <summary>
        /// Consumed-electricity monthly series, with the same XML shape as the imputed series
        /// above.
        /// </summary>
        [XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Mensuelle))]
        [XmlArrayAttribute]
        public RT_Data_Sortie_Mensuelle_Collection O_Cef_elec_cons_ch_mois { get; set; }
        [XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Mensuelle))]
        [XmlArrayAttribute]
        public RT_Data_Sortie_Mensuelle_Collection O_Cef_elec_cons_fr_mois { get; set; }
        [XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Mensuelle))]
        [XmlArrayAttribute]
        public RT_Data_Sortie_Mensuelle_Collection O_Cef_elec_cons_ecs_mois { get; set; }
        [XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Mensuelle))]
        [XmlArrayAttribute]
        public RT_Data_Sortie_Mensuelle_Collection O_Cef_elec_cons_ecl_mois { get; set; }
        [XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Mensuelle))]
        [XmlArrayAttribute]
        public RT_Data_Sortie_Mensuelle_Collection O_Cef_elec_cons_auxvent_mois { get; set; }
        [XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Mensuelle))]
        [XmlArrayAttribute]
        public RT_Data_Sortie_Mensuelle_Collection O_Cef_elec_cons_auxdist_mois { get; set; }
        [XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Mensuelle))]
        [XmlArrayAttribute]
        public RT_Data_Sortie_Mensuelle_Collection O_Cef_elec_cons_deplacement_mois { get; set; }
        [XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Mensuelle))]
        [XmlArrayAttribute]
        public RT_Data_Sortie_Mensuelle_Collection O_Cef_elec_cons_mobilier_mois { get; set; }

        /// <summary>
        /// Indicateur Eef Mensuel de Production PV
        /// </summary>
        [XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Mensuelle))]
        [XmlArrayAttribute]
        public RT_Data_Sortie_Mensuelle_Collection O_Eef_Prod_PV_mois { get; set; }

        /// <summary>
        /// Indicateur Eef Mensuel de Production PV AC
        /// </summary>
        [XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Mensuelle))]
        [XmlArrayAttribute]
        public RT_Data_Sortie_Mensuelle_Collection O_Eef_Prod_PV_AC_mois { get; set; }

        /// <summary>
        /// Indicateur Eef Mensuel de Production Cogénération
        /// </summary>
        [XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Mensuelle))]
        [XmlArrayAttribute]
        public RT_Data_Sortie_Mensuelle_Collection O_Eef_Prod_Coge_mois { get; set; }

        /// <summary>
        /// Indicateur Eef Mensuel de Production Cogénération Ac
        /// </summary>
        [XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Mensuelle))]
        [XmlArrayAttribute]
        public RT_Data_Sortie_Mensuelle_Collection O_Eef_Prod_Coge_AC_mois { get; set; }

        /// <summary>
        /// Indicateur Eef Mensuel Electricité livré au réseau
        /// </summary>
        [XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Mensuelle))]
        [XmlArrayAttribute]
        public RT_Data_Sortie_Mensuelle_Collection O_Eef_Elec_Exportee_mois { get; set; }
        #endregion Conso sorties Mensuelles

        /// <summary>
        /// B annuel (déperditions BBIO) chauffage (W/(m².K))
        /// </summary>
        public double O_B_Ch_annuel { get; set; }

        /// <summary>
        /// B annuel (déperditions BBIO) froid (W/(m².K))
        /// </summary>
        public double O_B_Fr_annuel { get; set; }

        /// <summary>
        /// B annuel (déperditions BBIO) ECS (W/(m².K))
        /// </summary>
        public double O_B_Ecs_annuel { get; set; }


        /// <summary>
        /// B mensuel ECS
        /// </summary>
        [XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Mensuelle))]
        [XmlArrayAttribute]
        public RT_Data_Sortie_Mensuelle_Collection O_B_Ecs_mois { get; set; }

        /// <summary>
        /// B mensuel chauffage
        /// </summary>
        [XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Mensuelle))]
        [XmlArrayAttribute]
        public RT_Data_Sortie_Mensuelle_Collection O_B_Ch_mois { get; set; }

        /// <summary>
        /// B mensuel froid
        /// </summary>
        [XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Mensuelle))]
        [XmlArrayAttribute]
        public RT_Data_Sortie_Mensuelle_Collection O_B_Fr_mois { get; set; }

        #region Gains solaires par zone (orientation + jour)
        public double O_E_Sol_zone { get; set; }
        #endregion Gains solaires par zone (orientation + jour)

        #region Energie auxilliaire ventilation (W)
        public double O_E_ef_aux_zone { get; set; }
        #endregion Energie auxilliaire ventilation (W)

        #endregion SORTIES

        #region Données de sortie
        #region Data_Sortie_Groupe_Collection
        /// <summary>
        /// The wrapper element is named explicitly, so renaming the property leaves the XML
        /// unchanged, while editing either string breaks reading files already written. Items of a
        /// type other than the declared one are not mapped and make XmlSerializer fail.
        /// </summary>
        [XmlArrayItem(ElementName = "Sortie_Groupe_C", Type = typeof(RT_Data_Sortie_Groupe_C))]
        [XmlArray("Sortie_Groupe_C_Collection")]
        public List<RT_Data_Sortie_Groupe_C> Data_Sortie_Groupe_C_Collection { get; set; }
        #endregion Data_Sortie_Groupe_Collection

        #region Data_Sortie_Ventilation_Groupe_Collection
        /// <summary>
        /// The same rule applies as for the group list: the explicit names fix the XML shape
        /// regardless of the property name.
        /// </summary>
        [XmlArrayItem(ElementName = "Sortie_Ventilation_Mecanique", Type = typeof(RT_Data_Sortie_Ventilation_Mecanique))]
        [XmlArray("Sortie_Ventilation_Mecanique_Collection")]
        public List<RT_Data_Sortie_Ventilation_Mecanique> Data_Sortie_Ventilation_Mecanique_Collection { get; set; }
        #endregion Data_Sortie_Ventilation_Groupe_Collection
        #endregion Données de sortie
        #endregion Propriétés

        #region Références aux objets contenus

        /// <summary>
        /// Internal, so it is neither serialized nor visible to COM. The constructor leaves it
        /// null, and a deserialized instance has it null until it is assigned.
        /// </summary>
        internal Typologie_Base Typologie { get; set; }
        #endregion Références aux objets contenus

        #region Calcul indicateurs de sortie

        /// <summary>
        /// Public for COM and callers, but left out of the XML, so it is 0 after deserialization.
        /// </summary>
        [XmlIgnore]
        public double O_RatENR_rdch { get; set; }

        /// <summary>
        /// This and the internal totals that follow are working values only. They are not written
        /// to the XML and not exposed to COM.
        /// </summary>
        internal double O_Cef_elec_tous_usages_annuel { get; set; }

        internal double O_Cef_asc { get; set; }
        internal double O_Cef_esc { get; set; }

        /// <summary>
        /// Consommation parking (ventilation + éclairage) sur le batiment (en W)
        /// </summary>
        internal double O_Cef_park { get { return this.O_Cef_park_vent + this.O_Cef_park_ecl; } }

        /// <summary>
        /// Consommation de ventilation parking sur le batiment (en W)
        /// </summary>
        internal double O_Cef_park_vent { get; set; }

        /// <summary>
        /// Consommation d'éclairage parking sur le batiment (en W)
        /// </summary>
        internal double O_Cef_park_ecl { get; set; }

        internal double O_Cef_circ_ecl_annuel { get; set; }
        #endregion Calcul indicateurs de sortie

        #region Constructeurs et destructeurs
        /// <summary>
        /// XmlSerializer and COM creation through the ProgId both need this public parameterless
        /// constructor. Every series and list is allocated here so calculation code can add entries
        /// without null checks. An element missing from a file then leaves an empty collection
        /// instead of null.
        /// </summary>
        public RT_Data_Sortie_Zone_C()
        {
            // One collection per monthly property. A series declared above without an allocation
            // here stays null on new instances and on files that lack its element.
            this.O_Cef_gaz_imp_ch_mois = new RT_Data_Sortie_Mensuelle_Collection();
            this.O_Cef_gaz_imp_fr_mois = new RT_Data_Sortie_Mensuelle_Collection();
            this.O_Cef_gaz_imp_ecs_mois = new RT_Data_Sortie_Mensuelle_Collection();
            this.O_Cef_fioul_imp_ch_mois = new RT_Data_Sortie_Mensuelle_Collection();
            this.O_Cef_fioul_imp_ecs_mois = new RT_Data_Sortie_Mensuelle_Collection();
            this.O_Cef_bois_imp_ch_mois = new RT_Data_Sortie_Mensuelle_Collection();
            this.O_Cef_bois_imp_ecs_mois = new RT_Data_Sortie_Mensuelle_Collection();
            this.O_Cef_reseau_imp_ch_mois = new RT_Data_Sortie_Mensuelle_Collection();
            this.O_Cef_reseau_imp_fr_mois = new RT_Data_Sortie_Mensuelle_Collection();
            this.O_Cef_reseau_imp_ecs_mois = new RT_Data_Sortie_Mensuelle_Collection();
            this.O_Cef_elec_imp_ch_mois = new RT_Data_Sortie_Mensuelle_Collection();
            this.O_Cef_elec_imp_fr_mois = new RT_Data_Sortie_Mensuelle_Collection();
            this.O_Cef_elec_imp_ecs_mois = new RT_Data_Sortie_Mensuelle_Collection();
            this.O_Cef_elec_imp_ecl_mois = new RT_Data_Sortie_Mensuelle_Collection();
            this.O_Cef_elec_imp_auxvent_mois = new RT_Data_Sortie_Mensuelle_Collection();
            this.O_Cef_elec_imp_auxdist_mois = new RT_Data_Sortie_Mensuelle_Collection();
            this.O_Cef_elec_imp_deplacement_mois = new RT_Data_Sortie_Mensuelle_Collection();
            this.O_Cef_elec_imp_mobilier_mois = new RT_Data_Sortie_Mensuelle_Collection();
            this.O_Cef_elec_cons_ch_mois = new RT_Data_Sortie_Mensuelle_Collection();
            this.O_Cef_elec_cons_fr_mois = new RT_Data_Sortie_Mensuelle_Collection();
            this.O_Cef_elec_cons_ecs_mois = new RT_Data_Sortie_Mensuelle_Collection();
            this.O_Cef_elec_cons_ecl_mois = new RT_Data_Sortie_Mensuelle_Collection();
            this.O_Cef_elec_cons_auxvent_mois = new RT_Data_Sortie_Mensuelle_Collection();
            this.O_Cef_elec_cons_auxdist_mois = new RT_Data_Sortie_Mensuelle_Collection();
            this.O_Cef_elec_cons_deplacement_mois = new RT_Data_Sortie_Mensuelle_Collection();
            this.O_Cef_elec_cons_mobilier_mois = new RT_Data_Sortie_Mensuelle_Collection();

            this.O_Eef_Prod_PV_mois = new RT_Data_Sortie_Mensuelle_Collection();
            this.O_Eef_Prod_Coge_mois = new RT_Data_Sortie_Mensuelle_Collection();
            this.O_Eef_Prod_Coge_AC_mois = new RT_Data_Sortie_Mensuelle_Collection();
            this.O_Eef_Prod_PV_AC_mois = new RT_Data_Sortie_Mensuelle_Collection();
            this.O_Eef_Elec_Exportee_mois = new RT_Data_Sortie_Mensuelle_Collection();

            this.O_B_Ecs_mois = new RT_Data_Sortie_Mensuelle_Collection();
            this.O_B_Ch_mois = new RT_Data_Sortie_Mensuelle_Collection();
            this.O_B_Fr_mois = new RT_Data_Sortie_Mensuelle_Collection();


            // Lists start empty, not null, so a file with no group or ventilation entries still
            // yields usable lists.
            this.Data_Sortie_Groupe_C_Collection = new List<RT_Data_Sortie_Groupe_C>();
            this.Data_Sortie_Ventilation_Mecanique_Collection = new List<RT_Data_Sortie_Ventilation_Mecanique>();
        }
        ~RT_Data_Sortie_Zone_C()
        {
            this.O_B_Ecs_mois = null;
            this.O_B_Ch_mois = null;
            this.O_B_Fr_mois = null;

            this.Data_Sortie_Groupe_C_Collection = null;
            this.Data_Sortie_Ventilation_Mecanique_Collection = null;
        }
        #endregion
    }
}
