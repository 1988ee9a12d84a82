/*
 * Holds the building-level results of a calculation as public properties and fields that other
 * code fills in and reads; the class computes nothing itself. Annual totals are stored as doubles
 * and month-by-month values as RT_Data_Sortie_Mensuelle_Collection instances. Per-zone, lift,
 * escalator and electricity-production results are kept as lists of their own output types. XML
 * attributes decide which members reach the serialized output: public members without XmlIgnore
 * are written, while XmlIgnore members and every internal member stay out. The parameterless
 * constructor creates every monthly collection and three of the lists empty, so callers can append
 * to them without null checks.
 */
using RE2020.Data_RE2020.Sortie.Data_RT_Sortie_C;
using RE2020.Extensions;
using RE2020.Sortie.RT_Data_Sortie_Periodique;
using System;
using System.Collections.Generic;
using System.Runtime.InteropServices;
using System.Xml.Serialization;
using COMETH.Extensions.Enums;

namespace RE2020.Sortie.RT_Data_Sortie_C
{
    /// <summary>
    /// AutoDual generates a COM class interface that exposes the public members to both early- and
    /// late-bound clients, and the ProgId lets such a client create an instance by that string
    /// name; internal members are not part of that interface. Because the interface is generated
    /// from the public member layout, renaming, reordering or removing public members changes what
    /// existing COM clients see.
    /// </summary>
    [ClassInterface(ClassInterfaceType.AutoDual)]
    [ProgId("RE2020.Sortie.RT_Data_Sortie_C.RT_Data_Sortie_Batiment_C")]
    public class RT_Data_Sortie_Batiment_C: RT_Data_Sortie_Base
    {
        /********************* Les propriétés *********************/

        #region Sortie Généraliste
        /***Sortie non etiquettée dans ConfigFile.xml***/
        /*******************************************/

        public double O_SREF { get; set; }

        /// <summary>
        /// Each annual scalar here is a public read-write double, so XmlSerializer writes it as a
        /// child element named after the property, and it holds 0 when never assigned; a 0 in the
        /// output can therefore be either a computed zero or a value that was never set.
        /// </summary>
        public double O_Cef_annuel { get; set; } // Coefficient d'émission de CO2 annuel

        public double O_Cep_annuel { get; set; } // Consommation energitique primaire annuel

        public double O_Cep_annuel_occ { get; set; } // Consommation energétique primaire annuel pour les cat d'occupation

        public double O_Cep_nr_annuel { get; set; } // Consommation energétique primaire annuel non renouvelable

        /// <summary>
        /// The maxima sit next to the computed annual values so a reader can compare O_Cep_annuel
        /// with O_Cep_Max and O_Cep_nr_annuel with O_Cep_nr_Max directly; nothing in this class
        /// performs or enforces that comparison.
        /// </summary>
        public double O_Cep_Max { get; set; } // Cep,max

        public double O_Cep_nr_Max { get; set; } // Cep,nr,max

        /// <summary>
        /// The BEPOS figures come in two groups, levels 1–2 and levels 3–4, each annual value
        /// followed by the two maxima of its group; as above, the class only carries the numbers.
        /// </summary>
        public double O_Bilan_BEPOS_annuel_niv_1_2 { get; set; }  // Bilan BEPOS annuel niv 1 2

        public double O_BilanBEPOS_max_1 { get; set; }  // Bilan BEPOS maximum niv 1

        public double O_BilanBEPOS_max_2 { get; set; }  // Bilan BEPOS maximum niv 2

        public double O_Bilan_BEPOS_annuel_niv_3_4 { get; set; }  // Bilan BEPOS annuel niv

        public double O_BilanBEPOS_max_3 { get; set; }  // Bilan BEPOS maximum niv 3

        public double O_BilanBEPOS_max_4 { get; set; }  // Bilan BEPOS maximum niv 4

        /// <summary>
        /// Being an enum, O_Type_Reseau is written by XmlSerializer as the name of the enum member
        /// rather than its number, so renaming a member of RT_TypesReseauUrbain changes the output
        /// and makes older XML fail to read back.
        /// </summary>
        public RT_TypesReseauUrbain O_Type_Reseau { get; set; }  //Les types du reseau urbain
        public double O_RatENR_rdch { get; set; }                // Ratio ENR réseau

        /// <summary>
        /// The suffix names the use (ch, fr, ecs, ecl, auxvent, auxdist, deplacement, mobilier),
        /// and the same suffix set recurs in the per-energy, _AC and monthly groups below, so
        /// adding a use means adding it to each group and, for monthly values, to the constructor
        /// as well.
        /// </summary>
        public double O_Cef_imp_ch_annuel { get; set; }          // Emissions par poste

        public double O_Cef_imp_fr_annuel { get; set; }

        public double O_Cef_imp_ecs_annuel { get; set; }

        public double O_Cef_imp_ecl_annuel { get; set; }

        public double O_Cef_imp_auxvent_annuel { get; set; }

        public double O_Cef_imp_auxdist_annuel { get; set; }

        public double O_Cef_imp_deplacement_annuel { get; set; }

        public double O_Cef_imp_mobilier_annuel { get; set; }

        /// <summary>
        /// For PV and cogeneration, an overall production value is followed by its _AC part, and
        /// each of these four also has a monthly collection further down; O_Eef_Prod_Twido_annuel
        /// has no monthly counterpart.
        /// </summary>
        public double O_Eef_Prod_PV_annuel { get; set; }  // Production energétique photovoltaique

        public double O_Eef_Prod_Twido_annuel { get; set; }  // non defini

        public double O_Eef_Prod_PV_AC_annuel { get; set; }  // Production Energétique AutoConsommée PV

        public double O_Eef_Prod_Coge_annuel { get; set; }   // Production energétique cogeneration

        public double O_Eef_Prod_Coge_AC_annuel { get; set; }  // Production energétique AutoConsommée Cogé

        /// <summary>
        /// The TAC values are stored as ready rates; the class does not derive them from the
        /// production figures above, so the two only agree if the code that fills them keeps them
        /// in step.
        /// </summary>
        public double O_TAC_elec_annuel { get; set; }   // Taux AutoConsomée en electricité

        public double O_TAC_elec_PV_annuel { get; set; }   // Taux AutoConsomée en electricité PV

        public double O_TAC_elec_Coge_annuel { get; set; }  // Taux AutoConsomée en electricité Cogé

        public double O_TAC_Global_coge_annuel { get; set; }  // Taux AutoConsomée en electricité Cogé + PV

        public double O_Eef_Elec_Exportee_annuel { get; set; } // Energie éléctrique exportée

        /********** Sortie sur demande exceptionnelle ***********/

        public double O_Cef_gaz_imp_annuel { get; set; }

        /// <summary>
        /// Like gaz above, fioul, bois, elec and reseau each get one annual total across uses;
        /// these totals have no monthly collection.
        /// </summary>
        public double O_Cef_fioul_imp_annuel { get; set; }

        public double O_Cef_bois_imp_annuel { get; set; }

        public double O_Cef_elec_imp_annuel { get; set; }

        public double O_Cef_reseau_imp_annuel { get; set; }

        /// <summary>
        /// From here each energy is split by use; gaz, fioul, bois and reseau stop at ch, fr and
        /// ecs.
        /// </summary>
        public double O_Cef_gaz_imp_ch_annuel { get; set; }

        public double O_Cef_gaz_imp_fr_annuel { get; set; }

        public double O_Cef_gaz_imp_ecs_annuel { get; set; }

        public double O_Cef_fioul_imp_ch_annuel { get; set; }

        public double O_Cef_fioul_imp_fr_annuel { get; set; }

        public double O_Cef_fioul_imp_ecs_annuel { get; set; }

        public double O_Cef_bois_imp_ch_annuel { get; set; }

        public double O_Cef_bois_imp_fr_annuel { get; set; }

        public double O_Cef_bois_imp_ecs_annuel { get; set; }

        /// <summary>
        /// Six wood variants follow, each with only ch and ecs values; unlike the general bois
        /// group they have no fr value and no monthly collection.
        /// </summary>
        public double O_Cef_boisgranchaud_imp_ch_annuel { get; set; }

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

        public double O_Cef_reseau_imp_ch_annuel { get; set; }

        public double O_Cef_reseau_imp_fr_annuel { get; set; }

        public double O_Cef_reseau_imp_ecs_annuel { get; set; }

        /// <summary>
        /// Only the elec energy carries the ecl, auxvent, auxdist, deplacement and mobilier uses,
        /// matching the per-use scalars near the top of the class.
        /// </summary>
        public double O_Cef_elec_imp_ch_annuel { get; set; }

        public double O_Cef_elec_imp_fr_annuel { get; set; }

        public double O_Cef_elec_imp_ecs_annuel { get; set; }

        public double O_Cef_elec_imp_ecl_annuel { get; set; }

        public double O_Cef_elec_imp_auxvent_annuel { get; set; }

        public double O_Cef_elec_imp_auxdist_annuel { get; set; }

        public double O_Cef_elec_imp_deplacement_annuel { get; set; }

        public double O_Cef_elec_imp_mobilier_annuel { get; set; }

        /// <summary>
        /// With XmlArray given no name, each monthly collection is written as an element named
        /// after the property, holding one Sortie_Mensuelle element per entry serialized as
        /// RT_Data_Sortie_Mensuelle. This class adds no entries, so the number of months written is
        /// set entirely by the code that fills the collection.
        /// </summary>
        [XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Mensuelle))]
        [XmlArray()]
        public RT_Data_Sortie_Mensuelle_Collection O_Cef_gaz_imp_ch_mois { get; set; }  // Valeur mois par mois

        [XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Mensuelle))]
        [XmlArray()]
        public RT_Data_Sortie_Mensuelle_Collection O_Cef_fioul_imp_ch_mois { get; set; }   // Valeur mois par mois

        [XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Mensuelle))]
        [XmlArray()]
        public RT_Data_Sortie_Mensuelle_Collection O_Cef_bois_imp_ch_mois { get; set; }    // Valeur mois par mois

        [XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Mensuelle))]
        [XmlArray()]
        public RT_Data_Sortie_Mensuelle_Collection O_Cef_elec_imp_ch_mois { get; set; }   // Valeur mois par mois

        [XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Mensuelle))]
        [XmlArray()]
        public RT_Data_Sortie_Mensuelle_Collection O_Cef_reseau_imp_ch_mois { get; set; }    // Valeur mois par mois

        [XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Mensuelle))]
        [XmlArray()]
        public RT_Data_Sortie_Mensuelle_Collection O_Cef_gaz_imp_fr_mois { get; set; }   // Valeur mois par mois

        [XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Mensuelle))]
        [XmlArray()]
        public RT_Data_Sortie_Mensuelle_Collection O_Cef_fioul_imp_fr_mois { get; set; }  // Valeur mois par mois

        [XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Mensuelle))]
        [XmlArray()]
        public RT_Data_Sortie_Mensuelle_Collection O_Cef_bois_imp_fr_mois { get; set; }   // Valeur mois par mois

        [XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Mensuelle))]
        [XmlArray()]
        public RT_Data_Sortie_Mensuelle_Collection O_Cef_elec_imp_fr_mois { get; set; }   // Valeur mois par mois

        [XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Mensuelle))]
        [XmlArray()]
        public RT_Data_Sortie_Mensuelle_Collection O_Cef_reseau_imp_fr_mois { get; set; }   // Valeur mois par mois


        /// <summary>
        /// The monthly set mirrors the per-energy annual values for ch, fr and ecs plus the
        /// elec-only uses, element for element, so matching an annual value to its series is a
        /// matter of swapping the _annuel suffix for _mois.
        /// </summary>
        [XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Mensuelle))]
        [XmlArray()]
        public RT_Data_Sortie_Mensuelle_Collection O_Cef_gaz_imp_ecs_mois { get; set; }  // Valeur mois par mois

        [XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Mensuelle))]
        [XmlArray()]
        public RT_Data_Sortie_Mensuelle_Collection O_Cef_fioul_imp_ecs_mois { get; set; }  // Valeur mois par mois

        [XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Mensuelle))]
        [XmlArray()]
        public RT_Data_Sortie_Mensuelle_Collection O_Cef_bois_imp_ecs_mois { get; set; }   // Valeur mois par mois


        [XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Mensuelle))]
        [XmlArray()]
        public RT_Data_Sortie_Mensuelle_Collection O_Cef_elec_imp_ecs_mois { get; set; }  // Valeur mois par mois

        [XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Mensuelle))]
        [XmlArray()]
        public RT_Data_Sortie_Mensuelle_Collection O_Cef_reseau_imp_ecs_mois { get; set; }  // Valeur mois par mois

        [XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Mensuelle))]
        [XmlArray()]
        public RT_Data_Sortie_Mensuelle_Collection O_Cef_elec_imp_ecl_mois { get; set; }  // Valeur mois par mois

        [XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Mensuelle))]
        [XmlArray()]
        public RT_Data_Sortie_Mensuelle_Collection O_Cef_elec_imp_auxvent_mois { get; set; }  // Valeur mois par mois

        [XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Mensuelle))]
        [XmlArray()]
        public RT_Data_Sortie_Mensuelle_Collection O_Cef_elec_imp_auxdist_mois { get; set; }  // Valeur mois par mois

        [XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Mensuelle))]
        [XmlArray()]
        public RT_Data_Sortie_Mensuelle_Collection O_Cef_elec_imp_deplacement_mois { get; set; }  // Valeur mois par mois

        [XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Mensuelle))]
        [XmlArray()]
        public RT_Data_Sortie_Mensuelle_Collection O_Cef_elec_imp_mobilier_mois { get; set; }  // Valeur mois par mois

        /// <summary>
        /// Production series follow the same layout; each keeps the stem of its annual value except
        /// the export series below.
        /// </summary>
        [XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Mensuelle))]
        [XmlArray()]
        public RT_Data_Sortie_Mensuelle_Collection O_Eef_Prod_PV_mois { get; set; }   // Valeur mois par mois

        [XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Mensuelle))]
        [XmlArray()]
        public RT_Data_Sortie_Mensuelle_Collection O_Eef_Prod_PV_AC_mois { get; set; }   // Valeur mois par mois

        [XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Mensuelle))]
        [XmlArray()]
        public RT_Data_Sortie_Mensuelle_Collection O_Eef_Prod_Coge_mois { get; set; }  // Valeur mois par mois

        [XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Mensuelle))]
        [XmlArray()]
        public RT_Data_Sortie_Mensuelle_Collection O_Eef_Prod_Coge_AC_mois { get; set; }  // Valeur mois par mois

        /// <summary>
        /// The export series is named O_Eelec_Exportee_ef_mois while its annual value is
        /// O_Eef_Elec_Exportee_annuel, so code that pairs annual and monthly elements by name has
        /// to treat this pair separately.
        /// </summary>
        [XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Mensuelle))]
        [XmlArray()]
        public RT_Data_Sortie_Mensuelle_Collection O_Eelec_Exportee_ef_mois { get; set; }  // Valeur mois par mois


        /// <summary>
        /// The _AC group repeats the eight elec uses, each annual value here paired with the
        /// monthly collection of the same stem below.
        /// </summary>
        public double O_Cef_elec_AC_ch_annuel { get; set; }  // Annuel

        public double O_Cef_elec_AC_fr_annuel { get; set; }  // Annuel

        public double O_Cef_elec_AC_ecs_annuel { get; set; }  // Annuel

        public double O_Cef_elec_AC_ecl_annuel { get; set; }  // Annuel

        public double O_Cef_elec_AC_auxvent_annuel { get; set; }  // Annuel

        public double O_Cef_elec_AC_auxdist_annuel { get; set; }  // Annuel

        public double O_Cef_elec_AC_deplacement_annuel { get; set; }  // Annuel

        public double O_Cef_elec_AC_mobilier_annuel { get; set; }  // Annuel

        /// <summary>
        /// Same element layout as the other monthly collections: a wrapper named after the property
        /// with Sortie_Mensuelle items.
        /// </summary>
        [XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Mensuelle))]
        [XmlArray()]
        public RT_Data_Sortie_Mensuelle_Collection O_Cef_elec_AC_ch_mois { get; set; }  // Valeur mois par mois

        [XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Mensuelle))]
        [XmlArray()]
        public RT_Data_Sortie_Mensuelle_Collection O_Cef_elec_AC_fr_mois { get; set; }  // Valeur mois par mois

        [XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Mensuelle))]
        [XmlArray()]
        public RT_Data_Sortie_Mensuelle_Collection O_Cef_elec_AC_ecs_mois { get; set; }  // Valeur mois par mois

        [XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Mensuelle))]
        [XmlArray()]
        public RT_Data_Sortie_Mensuelle_Collection O_Cef_elec_AC_ecl_mois { get; set; }  // Valeur mois par mois

        [XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Mensuelle))]
        [XmlArray()]
        public RT_Data_Sortie_Mensuelle_Collection O_Cef_elec_AC_auxvent_mois { get; set; }  // Valeur mois par mois

        [XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Mensuelle))]
        [XmlArray()]
        public RT_Data_Sortie_Mensuelle_Collection O_Cef_elec_AC_auxdist_mois { get; set; }  // Valeur mois par mois

        [XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Mensuelle))]
        [XmlArray()]
        public RT_Data_Sortie_Mensuelle_Collection O_Cef_elec_AC_deplacement_mois { get; set; }  // Valeur mois par mois

        [XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Mensuelle))]
        [XmlArray()]
        public RT_Data_Sortie_Mensuelle_Collection O_Cef_elec_AC_mobilier_mois { get; set; }  // Valeur mois par mois

        public double O_B_Ch_annuel { get; set; }      // Besoin annuelle   xxx_ch : chauffage, xxx_fr : refroidissement, xxx_ecs : eau chaude sanitaire

        public double O_B_Fr_annuel { get; set; }      // Besoin annuelle

        public double O_B_Ecs_annuel { get; set; }     // Besoin annuel

        /// <summary>
        /// The three need series are created empty by the constructor like the emission series, so
        /// an unfilled need still produces an empty element in the output.
        /// </summary>
        [XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Mensuelle))]
        [XmlArray()]
        public RT_Data_Sortie_Mensuelle_Collection O_B_Ch_mois { get; set; }    //  Valeur mois par mois  xxx_ch : chauffage, xxx_fr : refroidissement, xxx_ecs : eau chaude sanitaire

        [XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Mensuelle))]
        [XmlArray()]
        public RT_Data_Sortie_Mensuelle_Collection O_B_Fr_mois { get; set; }    // Valeur mois par mois

        [XmlArrayItem(ElementName = "Sortie_Mensuelle", Type = typeof(RT_Data_Sortie_Mensuelle))]
        [XmlArray()]
        public RT_Data_Sortie_Mensuelle_Collection O_B_Ecs_mois { get; set; }    // Valeur mois par mois


        public double O_E_Sol_bat { get; set; }    // Apport solaire

        public double O_E_ef_aux_bat { get; set; } // Energie finale consommé par les auxiliaires

        /// <summary>
        /// The two comb values cover heating and hot water only; there is no cooling or monthly
        /// counterpart for them in this class.
        /// </summary>
        public double O_Cef_Ch_comb_bat { get; set; }  // Emission de C02 sur le chauffage pour le calcul des bilans RE2020

        public double O_Cef_ECS_comb_bat { get; set; }  // Emission de C02 sur l'ECS pour le calcul des bilans RE2020



        /// <summary>
        /// Zone results go under a Sortie_Zone_C_Collection wrapper with one Sortie_Zone_C element
        /// per zone; because the constructor creates the list, a building with no zone result
        /// writes an empty wrapper instead of omitting it.
        /// </summary>
        [XmlArrayItem(ElementName = "Sortie_Zone_C", Type = typeof(RT_Data_Sortie_Zone_C))]
        [XmlArray("Sortie_Zone_C_Collection")]
        public List<RT_Data_Sortie_Zone_C> Data_Sortie_Zone_C_Collection { get; set; }
        #endregion

        #region Ascenseurs
        /// <summary>
        /// XmlIgnore takes precedence over the array attributes, so XmlSerializer neither writes
        /// nor reads the lift list while XmlIgnore is present; the naming attributes only take
        /// effect if it is removed. The list stays public, so COM clients and other code still see
        /// it.
        /// </summary>
        [XmlIgnore]
        [XmlArrayItem(ElementName = "Sortie_Ascenseur_C", Type = typeof(RT_Data_Sortie_Ascenseur_C))]
        [XmlArray("Sortie_Ascenseur_C_Collection")]
        public List<RT_Data_Sortie_Ascenseur_C> Data_Sortie_Ascenseur_C_Collection { get; set; }
        #endregion

        #region Escalator

        /// <summary>
        /// Same as the lift list: ignored by XmlSerializer, yet public and created empty by the
        /// constructor.
        /// </summary>
        [XmlIgnore]
        [XmlArrayItem(ElementName = "Sortie_Escalator_C", Type = typeof(RT_Data_Sortie_Escalator_C))]
        [XmlArray("Sortie_Escalator_C_Collection")]
        public List<RT_Data_Sortie_Escalator_C> Data_Sortie_Escalator_C_Collection { get; set; }
        #endregion

        #region Sortie Info pour le Bilan (non étiquetté dans Config_File.xml)

        /// <summary>
        /// Public field marked XmlIgnore, so it is left out of the XML; it stays 0 until assigned.
        /// </summary>
        [XmlIgnore]
        public double Cep_ncr; //pour bilan detaille Cep non charge => Cep - Cep_nren
        /// <summary>
        /// Unlike Cep_ncr these six public fields carry no XmlIgnore, so XmlSerializer writes them,
        /// each as an enum member name; renaming members of E_PEBN_Energie_Principale or
        /// E_Generateur therefore changes the output.
        /// </summary>
        public E_PEBN_Energie_Principale vecteur_energie_principal_ch;
        public E_PEBN_Energie_Principale vecteur_energie_principal_ecs;
        public E_PEBN_Energie_Principale vecteur_energie_principal_fr;
        public E_Generateur generateur_principal_ch;
        public E_Generateur generateur_principal_ecs;
        public E_Generateur generateur_principal_fr;

        /// <summary>
        /// Excluded from the XML by XmlIgnore; the explicit 0 is the same as the field's default
        /// value.
        /// </summary>
        [XmlIgnore]
        public double Cef_fr_elec_annuel_forfait_clim_fictive = 0;
        /// <summary>
        /// Internal members are skipped by XmlSerializer and left out of the COM interface, so
        /// these values are only reachable from code in the same assembly, with no XmlIgnore
        /// needed.
        /// </summary>
        internal double O_Cef_elec_ts_us_annuel { get; set; } // Emission de C02 pour les usages spécifiques (non étiquetté dans ConfigFile.xml)
        internal double O_Cef_comb_tot_coge_annuel { get; set; } // Emission de C02 tous usages dans COGE
        /// <summary>
        /// The constructor does not create this array, so it is null until other code assigns it,
        /// and its length is whatever that code chooses.
        /// </summary>
        internal double[] O_Ef_prod_PV_tot { get; set; }

        // Nouveau annexe 30 lot 4 -> sert à dimensionner le nbre de voiture élec
        [XmlIgnore]
        internal double[] O_Ef_prod_PV_projet { get; set; }

        /******************************************************/

        [XmlIgnore]
        [XmlArrayItem(ElementName = "Sortie_Prod_Elec_C", Type = typeof(RT_Data_Sortie_Prod_Elec_C))]
        [XmlArray("Sortie_Prod_Elec_C_Collection")]
        public List<RT_Data_Sortie_Prod_Elec_C> Data_Sortie_Prod_Elec_C_Collection { get; set; }
        #endregion

        #region Cogé et EnR


        /********************************************/
        internal bool m_IsProdCogeEnr = false;
        /// <summary>
        /// Like the flag before them, these internal fields start at their default (false, 0), are
        /// neither serialized nor exposed to COM, and are only set and read by other code in the
        /// assembly.
        /// </summary>
        internal double m_Eep_ren_AC_Annuel = 0;
        internal double E_ep_ren_thermo_ecs = 0;
        internal double E_ep_ren_thermo_ch = 0;

        internal double E_ep_ren_Sol = 0;
        /// <summary>
        /// E_ep_ren has no link in this class to the thermo and Sol values above; any relation
        /// between them is kept by the code that fills them.
        /// </summary>
        internal double E_ep_ren = 0;
        #endregion
        /// <summary>
        /// The public parameterless constructor is needed both by XmlSerializer to rebuild the
        /// object and by COM to create it through the ProgId. The electricity-production list and
        /// the two PV arrays are not created here and start as null, unlike the other collections.
        /// </summary>
        public RT_Data_Sortie_Batiment_C()
        {
            // The order of these assignments has no effect; what matters is that every monthly
            // property gets an instance here, since one left out would stay null and code adding
            // months to it would throw.
            O_Cef_gaz_imp_ch_mois = new RT_Data_Sortie_Mensuelle_Collection();
            O_Cef_gaz_imp_fr_mois = new RT_Data_Sortie_Mensuelle_Collection();
            O_Cef_gaz_imp_ecs_mois = new RT_Data_Sortie_Mensuelle_Collection();
            O_Cef_fioul_imp_ch_mois = new RT_Data_Sortie_Mensuelle_Collection();
            O_Cef_fioul_imp_fr_mois = new RT_Data_Sortie_Mensuelle_Collection();
            O_Cef_fioul_imp_ecs_mois = new RT_Data_Sortie_Mensuelle_Collection();
            O_Cef_bois_imp_ch_mois = new RT_Data_Sortie_Mensuelle_Collection();
            O_Cef_bois_imp_fr_mois = new RT_Data_Sortie_Mensuelle_Collection();
            O_Cef_bois_imp_ecs_mois = new RT_Data_Sortie_Mensuelle_Collection();
            O_Cef_elec_imp_ch_mois = new RT_Data_Sortie_Mensuelle_Collection();
            O_Cef_elec_imp_fr_mois = new RT_Data_Sortie_Mensuelle_Collection();
            O_Cef_elec_imp_ecs_mois = new RT_Data_Sortie_Mensuelle_Collection();
            O_Cef_reseau_imp_ch_mois = new RT_Data_Sortie_Mensuelle_Collection();
            O_Cef_reseau_imp_fr_mois = new RT_Data_Sortie_Mensuelle_Collection();
            O_Cef_reseau_imp_ecs_mois = new RT_Data_Sortie_Mensuelle_Collection();
            O_Cef_elec_imp_ecl_mois = new RT_Data_Sortie_Mensuelle_Collection();
            O_Cef_elec_imp_auxvent_mois = new RT_Data_Sortie_Mensuelle_Collection();
            O_Cef_elec_imp_auxdist_mois = new RT_Data_Sortie_Mensuelle_Collection();
            O_Cef_elec_imp_deplacement_mois = new RT_Data_Sortie_Mensuelle_Collection();
            O_Cef_elec_imp_mobilier_mois = new RT_Data_Sortie_Mensuelle_Collection();
            O_Cef_elec_AC_ch_mois = new RT_Data_Sortie_Mensuelle_Collection();
            O_Cef_elec_AC_fr_mois = new RT_Data_Sortie_Mensuelle_Collection();
            O_Cef_elec_AC_ecs_mois = new RT_Data_Sortie_Mensuelle_Collection();
            O_Cef_elec_AC_ecl_mois = new RT_Data_Sortie_Mensuelle_Collection();
            O_Cef_elec_AC_auxvent_mois = new RT_Data_Sortie_Mensuelle_Collection();
            O_Cef_elec_AC_auxdist_mois = new RT_Data_Sortie_Mensuelle_Collection();
            O_Cef_elec_AC_deplacement_mois = new RT_Data_Sortie_Mensuelle_Collection();
            O_Cef_elec_AC_mobilier_mois = new RT_Data_Sortie_Mensuelle_Collection();
            O_Eef_Prod_PV_mois = new RT_Data_Sortie_Mensuelle_Collection();
            O_Eef_Prod_Coge_mois = new RT_Data_Sortie_Mensuelle_Collection();
            O_Eef_Prod_PV_AC_mois = new RT_Data_Sortie_Mensuelle_Collection();
            O_Eef_Prod_Coge_AC_mois = new RT_Data_Sortie_Mensuelle_Collection();
            O_Eelec_Exportee_ef_mois = new RT_Data_Sortie_Mensuelle_Collection();
            O_B_Ch_mois = new RT_Data_Sortie_Mensuelle_Collection();
            O_B_Fr_mois = new RT_Data_Sortie_Mensuelle_Collection();
            O_B_Ecs_mois = new RT_Data_Sortie_Mensuelle_Collection();
            // Created empty so zone results can be appended directly; this list is the only one of
            // the three that reaches the XML.
            Data_Sortie_Zone_C_Collection = new List<RT_Data_Sortie_Zone_C>();
            // The lift and escalator lists are created even though XmlSerializer ignores them, so
            // COM clients and code in the assembly can add to them without a null check.
            Data_Sortie_Ascenseur_C_Collection = new List<RT_Data_Sortie_Ascenseur_C>();
            Data_Sortie_Escalator_C_Collection = new List<RT_Data_Sortie_Escalator_C>();
        }

    }
}
