/*
 * Builds the engine-side generation regulation graph from input data and picks the heating
 * generator to use for back-up start. Transfert_Data runs the build in a fixed order. Generators
 * come first, then primary DHW, heating and cooling distributions, then air-handling
 * distributions, each wrapped in a generated intergroup distribution whose index must not clash
 * with the primary ones. Upstream sources come last: each is offered to every generator and, on
 * extract air, tied to a ventilation unit. A check then stops the simulation when a thermodynamic
 * generator has no upstream source. Output objects are chained alongside the engine objects under
 * m_Data_Sortie_Gestion_Regulation_Generation, which the accessors at the end expose.
 */
using RE2020.Core.Exceptions;
using System;
using System.Collections.Generic;
using System.Linq;

namespace RE2020.Core.Engine
{
    /// <summary>
    /// Moteur_Element_Systeme_Connecte_Espace_Tampon
    /// </summary>
    internal partial class COMETH_Gestion_Regulation_Generation : COMETH_Objet, IMoteur_Element_Systeme_Connecte_Espace_Tampon
    {
        /// <summary>
        /// Raised through StartCalculGenerateur; handlers receive this object as sender and an
        /// empty EventArgs.
        /// </summary>
        public event EventHandler? OnStartCalculGenerateur;
        /// <summary>
        /// Raises OnStartCalculGenerateur only when at least one handler is attached; with none,
        /// the null check makes the call a no-op. Virtual, so a derived engine can add work around
        /// the notification.
        /// </summary>
        protected virtual void StartCalculGenerateur()
        {
            if (OnStartCalculGenerateur != null)
            {
                OnStartCalculGenerateur(this, new EventArgs());
            }
        }

        /// <summary>
        /// Raised through FinishCalculGenerateur, with the same sender and empty EventArgs as the
        /// start event.
        /// </summary>
        public event EventHandler? OnFinishCalculGenerateur;
        /// <summary>
        /// Mirror of StartCalculGenerateur: does nothing when no handler is attached.
        /// </summary>
        protected virtual void FinishCalculGenerateur()
        {
            if (OnFinishCalculGenerateur != null)
            {
                OnFinishCalculGenerateur(this, new EventArgs());
            }
        }

        #region 4 FONCTIONS - 6.4	GESTION DES MODES D'INERTIE.docx

        #region /* M_GESTION_INERTIE_TEMPORAIRE 4.1.4.2.2 */

        #endregion /* M_GESTION_INERTIE_TEMPORAIRE 4.1.4.2.2 */

        #endregion 4 FONCTIONS - 6.4	GESTION DES MODES D'INERTIE.docx

        #region 5 FONCTIONS - 6.5 GESTION DES PERTES DE REGULATION.docx

        #region /* M_EEGR_R_EG 4.2.1.4.2.3 */

        #endregion /* M_EEGR_R_EG 4.2.1.4.2.3 */

        #endregion 5 FONCTIONS - 6.5 GESTION DES PERTES DE REGULATION.docx

        #region 7	FONCTIONS - 6.7	GESTION DE LA PRIORITE DES PRODUCTEURS.docx

        #region /* M_BSPP_34 4.4.1 */

        /// <summary>
        /// Returns the Index of the heating generator to use for back-up start, or -1 when at most
        /// one heating generator is counted. Scans m_Generateur_Collection_2018 and keeps the
        /// highest Idpriorite_Ch; the strict comparison keeps the first generator seen on ties.
        /// Example: priorities 1, 3, 3 with indexes 10, 11, 12 move the best from -1 to 1 (index
        /// 10), then to 3 (index 11). The third is not strictly greater, so with three counted the
        /// result is 11. A single heating generator gives -1 whatever its priority.
        /// </summary>
        protected virtual int GestionGenerateurRelance()
        {
            // Starts at -1, so a first counted generator with priority 0 or above replaces it.
            int Idpriorite_BSPP = -1;
            int nbGenerateurChaud = 0;
            // Stays -1 unless more than one heating generator is counted.
            int Index_Gen_Relance_Chaud = -1;
            int Index_BSPP = -1;
            foreach (IMoteur_Generateur IGen in m_Generateur_Collection_2018)
            {
                // Only heating-service generators take part. The solar loop and the two types
                // matched by runtime type name are skipped, so they neither count nor compete for
                // priority.
                if (IGen is IMoteur_Service_Chauffage && !(IGen is COMETH_Boucle_Solaire) && !(IGen.GetType().Name == "Jalvaviksystem_SS_Moteur")/*SHG GENIE 03/02/2025, car le SHG GENIE est un générateur de chauffage auquel on doit associé le priorité 0 dans ce cas*/ && !(IGen.GetType().Name == "Jalvaviksystem_DS_Moteur")/*SHG GENIE 03/02/2025, car le SHG GENIE est un générateur de chauffage auquel on doit associé le priorité 0 dans ce cas*/)
                {
                    // A generator counts if it heats in any of the four heating modes, including
                    // the combined ones.
                    if (IGen.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Chauffage || IGen.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Chauffage_et_ECS || IGen.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Chauffage_et_Refroidissement || IGen.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Chauffage_et_Refroidissement_et_ECS)
                    {
                        // Counted before the data checks, so a generator still counts when none of
                        // the branches below updates the best priority.
                        nbGenerateurChaud++;
                        if (IGen.Data is IData_Service_Chauffage)
                        {
                            if (Idpriorite_BSPP < ((IData_Service_Chauffage)IGen.Data).Idpriorite_Ch)
                            {
                                Idpriorite_BSPP = ((IData_Service_Chauffage)IGen.Data).Idpriorite_Ch;
                                Index_BSPP = ((IData_Service_Chauffage)IGen.Data).Index;
                            }
                        }
                        else if (IGen.Data.GetType().Name == "T5_SelberaX_Data")
                        {
                            if (IGen.Data is IData_Service_Chauffage lData_Ch_SelberaX && Idpriorite_BSPP < lData_Ch_SelberaX.Idpriorite_Ch)
                            {
                                Idpriorite_BSPP = lData_Ch_SelberaX.Idpriorite_Ch;
                                Index_BSPP = lData_Ch_SelberaX.Index;
                            }
                        }
                        else if (IGen is IMoteur_Generateur_Extension)
                        {
                            if (IGen.Data is IData_Service_Chauffage lData_Ch_Extension && Idpriorite_BSPP < lData_Ch_Extension.Idpriorite_Ch)
                            {
                                Idpriorite_BSPP = lData_Ch_Extension.Idpriorite_Ch;
                                Index_BSPP = lData_Ch_Extension.Index;
                            }
                        }
                        else
                        {
                            // Fallback branch: the data must be a COMETH_Data_Generateur here,
                            // since the direct cast throws InvalidCastException otherwise.
                            if (Idpriorite_BSPP < ((COMETH_Data_Generateur)IGen.Data).Idpriorite_Ch)
                            {
                                Idpriorite_BSPP = ((COMETH_Data_Generateur)IGen.Data).Idpriorite_Ch;
                                Index_BSPP = ((COMETH_Data_Generateur)IGen.Data).Index;
                            }
                        }
                    }
                }
            }
            // The best-priority index is returned only when there is a choice between several
            // heating generators.
            if (nbGenerateurChaud > 1)
            {
                Index_Gen_Relance_Chaud = Index_BSPP;
            }

            return Index_Gen_Relance_Chaud;
        }

        #endregion /* M_BSPP_34 4.4.1 */

        #region /* M_CBSPP 4.4.2.?? */

        #endregion /* M_CBSPP 4.4.2.?? */

        #endregion 7	FONCTIONS - 6.7	GESTION DE LA PRIORITE DES PRODUCTEURS.docx

        #region 8	FONCTIONS - 6.8	GESTION DES PUISSANCES REQUISES.docx

        #region /* M_CPR 4.5.5 */

        #endregion /* M_CPR 4.5.5 */

        #endregion 8	FONCTIONS - 6.8	GESTION DES PUISSANCES REQUISES.docx

        #region 9	FONCTIONS - 6.9	GESTION DE LA SOURCE AVAL.docx

        #region /* M_CASA 4.6.2.2.4 */

        #endregion /* M_CASA 4.6.2.2.4 */

        #region /* M_GESTION_SOURCE_AVAL_2018 4.6.4.2 */

        #endregion /* M_GESTION_SOURCE_AVAL_2018 4.6.4.2 */

        #endregion 9	FONCTIONS - 6.9	GESTION DE LA SOURCE AVAL.docx

        #region 10 FONCTIONS - 6.10	GESTION DU FUIT.docx

        #region /* M_GDF_Cv_SS 4.7.2 */

        #endregion /* M_GDF_Cv_SS 4.7.2 */

        #region /* M_GDF_Cv_460_461 4.7.4 */

        #endregion /* M_GDF_Cv_460_461 4.7.4 */

        #region /* M_EDF_Cv_R_461 4.7.5.2 */

        #endregion /* M_EDF_Cv_R_461 4.7.5.2 */

        #region /* M_EDF_Cv_R_460 4.7.5.3 */

        #endregion /* M_EDF_Cv_R_460 4.7.5.3 */

        #region /* M_EDF_Cv_SS 4.7.6.2 */

        #endregion /* M_EDF_Cv_SS 4.7.6.2 */

        #endregion 10 FONCTIONS - 6.10	GESTION DU FUIT.docx

        #region 11 FONCTIONS - 6.11	BESOINS EN EAU CHAUDE SANITAIRE.docx

        #region /* M_CBECS_SR_ECS 4.8.1 */

        #endregion /* M_CBECS_SR_ECS 4.8.1 */

        /// <summary>
        /// Copies the scalar regulation settings of the input object one to one into this engine's
        /// fields. No collections are copied, so generators and distributions still have to come
        /// from Transfert_Data.
        /// </summary>
        private void Copy(NORBEMEX_Gestion_Regulation_Generation aCOMETH_Gestion_Regulation_Generation)
        {
            m_Pos_Gen = aCOMETH_Gestion_Regulation_Generation.Pos_Gen;
            m_Id_Bat = aCOMETH_Gestion_Regulation_Generation.Id_Bat;
            m_Type_Gest_Ch = aCOMETH_Gestion_Regulation_Generation.Type_Gest_Ch;
            m_Type_Gest_Fr = aCOMETH_Gestion_Regulation_Generation.Type_Gest_Fr;
            m_Theta_Wm_Ch = aCOMETH_Gestion_Regulation_Generation.Theta_Wm_Ch;
            m_Theta_Wm_Fr = aCOMETH_Gestion_Regulation_Generation.Theta_Wm_Fr;
            m_Theta_Wm_Ecs = aCOMETH_Gestion_Regulation_Generation.Theta_Wm_Ecs;
            m_Idraccord_Gnr = aCOMETH_Gestion_Regulation_Generation.Idraccord_Gnr;
            m_Type_Priorite = aCOMETH_Gestion_Regulation_Generation.Type_Priorite;
            m_Id_Et = aCOMETH_Gestion_Regulation_Generation.Id_Et; //4.12.1.10.2
            m_Nbasculement = aCOMETH_Gestion_Regulation_Generation.Nbasculement;//4.12.1.10.3.1
        }

        /// <summary>
        /// Builds every engine collection from the input iterators, and the order matters.
        /// Generators come first, because the upstream-source step offers each source to
        /// m_Generateur_Collection and the connection check then reads the links on those
        /// generators. Primary heating and cooling distributions are added before the air-handling
        /// ones, whose generated indexes skip every index already used by a primary. The heating
        /// primary iterator is also passed to the DHW step.
        /// </summary>
        public virtual void Transfert_Data(NORBEMEX_Gestion_Regulation_Generation aGestionRegulationGeneration, COMETH_Ventilation_Mecanique_Collection aVentilation_Mecanique_Projet_Collection)
        {
            IEnumerator<NORBEMEX_Data_Generateur> lEnum_Generateur = aGestionRegulationGeneration.IGenerateur_iterator;
            IEnumerator<NORBEMEX_Data_Distribution_Intergroupe_ECS> lEnum_Dist_Primaire_ECS = aGestionRegulationGeneration.IDist_Primaire_ECS_iterator;
            IEnumerator<NORBEMEX_Data_Distribution_Intergroupe_Chaud> lEnum_Dist_Primaire_Chaud = aGestionRegulationGeneration.IDist_Primaire_Chaud_iterator;
            IEnumerator<NORBEMEX_Distribution_Intergroupe_Froid> lEnum_Dist_Primaire_Froid = aGestionRegulationGeneration.IDist_Primaire_Froid_iterator;
            IEnumerator<NORBEMEX_Distribution_CTA_Chaud> lEnum_Dist_CTA_Chaud = aGestionRegulationGeneration.IDist_CTA_Chaud_iterator;
            IEnumerator<NORBEMEX_Distribution_CTA_Froid> lEnum_Dist_CTA_Froid = aGestionRegulationGeneration.IDist_CTA_Froid_iterator;
            IEnumerator<NORBEMEX_Data_Source_Amont> lEnum_Source_Amont = aGestionRegulationGeneration.ISource_Amont_iterator;

            //Generateur
            TranfertGenerateurs(aGestionRegulationGeneration, lEnum_Generateur);
            //Dist Primaire SBO
            TransfertDistributionsPrimairesECS(lEnum_Dist_Primaire_ECS, lEnum_Dist_Primaire_Chaud);
            //Dist Primaire Chaud
            TransfertDistributionsPrimairesChaud(lEnum_Dist_Primaire_Chaud);
            //Dist Primaire Froid
            TransfertDistributionsPrimairesFroid(lEnum_Dist_Primaire_Froid);
            //Dist CTA Chaud
            TranfertDistributionsCtaChaud(lEnum_Dist_CTA_Chaud, aVentilation_Mecanique_Projet_Collection);
            //Dist CTA Froid
            TranfertDistributionsCtaFroid(lEnum_Dist_CTA_Froid, aVentilation_Mecanique_Projet_Collection);
            // Source Amont production
            TransfertVentilationsMecaniques(aVentilation_Mecanique_Projet_Collection, lEnum_Source_Amont);
            //Doit-on arrêter le calcul si connexion source amont generateur ratée.
            CheckConnectionSourceAmontGenerateurThermo();

            // Each generator starts with a switch count of zero, keyed by the generator object
            // itself, once all transfers and the connection check have passed.
            foreach (IMoteur_Generateur IGen in m_Generateur_Collection)
            {
                m_Nb_Basculements_Generateurs.Add(IGen, 0);
            }
        }

        /// <summary>
        /// Throws a SimulationException naming the generator's index and name when a thermodynamic
        /// generator has no upstream source. Mono-post heating, cooling and DHW units are checked
        /// on their own Source_Amont. Reversible units fail when either the heating half or the
        /// cooling half lacks one. It must run after the upstream-source step, since that step is
        /// what offers sources to the generators.
        /// </summary>
        private void CheckConnectionSourceAmontGenerateurThermo()
        {
            foreach (IMoteur_Generateur IGen in m_Generateur_Collection)
            {
                if (IGen is COMETH_Generateur_Thermodynamique_AbsoGaz_Chauffage || IGen is COMETH_Generateur_Thermodynamique_AbsoGaz_Froid || IGen is COMETH_Generateur_Thermodynamique_AbsoGaz_Ecs)
                {
                    // Relies on each of the three AbsoGaz types being a
                    // COMETH_Generateur_Thermodynamique_AbsoGaz_MonoPoste, since the as-cast
                    // result is dereferenced directly.
                    if ((IGen as COMETH_Generateur_Thermodynamique_AbsoGaz_MonoPoste).Source_Amont == null)
                    {
                        throw new SimulationException("Le générateur AbsoGaz Monoposte : " + ((COMETH_Generateur)IGen).Index.ToString() + " " + ((COMETH_Generateur)IGen).Name + "\n n'est relié à aucune source amont de la génération");
                    }
                }
                if (IGen is COMETH_Generateur_Thermodynamique_Elec_Chauffage || IGen is COMETH_Generateur_Thermodynamique_Elec_Refroidissement || IGen is COMETH_Generateur_Thermodynamique_Elec_ECS)
                {
                    // Same rule for the electric mono-post heating, cooling and DHW types through
                    // their shared mono-post class.
                    if ((IGen as COMETH_Generateur_Thermodynamique_Elec_MonoPoste).Source_Amont == null)
                    {
                        throw new SimulationException("Le générateur Elec Monoposte : " + ((COMETH_Generateur)IGen).Index.ToString() + " " + ((COMETH_Generateur)IGen).Name + "\n n'est relié à aucune source amont de la génération");
                    }
                }

                if (IGen is COMETH_Generateur_Thermodynamique_AbsoGaz_Reversible)
                {
                    // Both halves need a source: a reversible unit with heating linked but cooling
                    // unlinked still throws.
                    if ((IGen as COMETH_Generateur_Thermodynamique_AbsoGaz_Reversible).Generateur_Thermo_Chauffage.Source_Amont == null || (IGen as COMETH_Generateur_Thermodynamique_AbsoGaz_Reversible).Generateur_Thermo_Refroidissement.Source_Amont == null)
                    {
                        throw new SimulationException("Le générateur AbsoGaz Reversible : " + ((COMETH_Generateur)IGen).Index.ToString() + " " + ((COMETH_Generateur)IGen).Name + "\n n'est relié à aucune source amont de la génération");
                    }
                }
                if (IGen is COMETH_Generateur_Thermodynamique_Elec_Reversible)
                {
                    if ((IGen as COMETH_Generateur_Thermodynamique_Elec_Reversible).Generateur_Thermo_Chauffage.Source_Amont == null || (IGen as COMETH_Generateur_Thermodynamique_Elec_Reversible).Generateur_Thermo_Refroidissement.Source_Amont == null)
                    {
                        throw new SimulationException("Le générateur Elec Reversible : " + ((COMETH_Generateur)IGen).Index.ToString() + " " + ((COMETH_Generateur)IGen).Name + "\n n'est relié à aucune source amont de la génération");
                    }
                }
            }
        }

        /// <summary>
        /// Creates one engine upstream source per input item and appends it together with a fresh
        /// output object. Each source is then offered to every generator, and extract-air sources
        /// are bound to the ventilation unit they draw from. Returns the Id_DF_SF_Extraction of the
        /// last extract-air source seen, or 0 when there is none.
        /// </summary>
        private int TransfertVentilationsMecaniques(COMETH_Ventilation_Mecanique_Collection aVentilation_Mecanique_Projet_Collection, IEnumerator<NORBEMEX_Data_Source_Amont> lEnum_Source_Amont)
        {
            int Id_DF_SF_Extract = 0;
            //source amont production
            while (lEnum_Source_Amont.MoveNext())
            {
                IMoteur_Source_Amont ISource_Amont_Temp = null;

                if (lEnum_Source_Amont.Current is COMETH_Data_Source_Amont)
                {
                    // Built-in sources are constructed directly from their data.
                    ISource_Amont_Temp = new COMETH_Source_Amont(lEnum_Source_Amont.Current as COMETH_Data_Source_Amont);
                }
                else if (lEnum_Source_Amont.Current is IData_Source_Amont_Extension)
                {
                    // Extension sources come from ExtensionsManager and then get a new empty list
                    // of connected thermodynamic generators, replacing whatever list the extension
                    // set.
                    ISource_Amont_Temp = ExtensionsManager.AjouteSourceAmontAuMoteur(lEnum_Source_Amont.Current as IData_Source_Amont_Extension);
                    ISource_Amont_Temp.Generateurs_Thermodynamiques_connectes = new List<IMoteur_Generateur_Thermodynamique>();
                }
                m_Source_Amont_Collection.Add(ISource_Amont_Temp);

                // One output entry is appended per source, in the same loop pass as the source
                // itself.
                COMETH_Data_Sortie_Source_Amont Data_Sortie_Source_Amont_Temp = new COMETH_Data_Sortie_Source_Amont();
                m_Data_Sortie_Gestion_Regulation_Generation.Data_Sortie_Source_Amont_Collection.Add(Data_Sortie_Source_Amont_Temp);

                // On associe la source amont aux générateurs AbsoGaz/ELEC
                foreach (IMoteur_Generateur IGenerateur in m_Generateur_Collection)
                {
                    // Storage assemblies are not passed as such; the generators held in their
                    // storage slots are. Base-and-top-up and AS-ballon assemblies pass slot 0 and
                    // slot 1, the base-only and AS-instantaneous ones pass slot 0 only, and the
                    // two SSC types pass slot 1 only.
                    if (IGenerateur is COMETH_Assemblage_Ballon_BaseSeule)
                    {
                        IMoteur_Generateur IGenerateur_Thermodynamique_Stockage = (IGenerateur as COMETH_Assemblage_Ballon_BaseSeule).Assemblage_Ballon_Generique.Generateur_Ballon[0].Generateur_Pour_Stockage;
                        AddSourceAmontEnReferenceDansGenerateursThermos(IGenerateur_Thermodynamique_Stockage, ISource_Amont_Temp);
                    }
                    else if (IGenerateur is COMETH_Assemblage_Ballon_AS_Instantane)
                    {
                        IMoteur_Generateur IGenerateur_Thermodynamique_Stockage = (IGenerateur as COMETH_Assemblage_Ballon_AS_Instantane).Assemblage_Ballon_Generique.Generateur_Ballon[0].Generateur_Pour_Stockage;
                        AddSourceAmontEnReferenceDansGenerateursThermos(IGenerateur_Thermodynamique_Stockage, ISource_Amont_Temp);
                    }
                    else if (IGenerateur is COMETH_Assemblage_Ballon_Base_et_Appoint)
                    {
                        IMoteur_Generateur IGenerateur_Thermodynamique_Stockage = (IGenerateur as COMETH_Assemblage_Ballon_Base_et_Appoint).Assemblage_Ballon_Generique.Generateur_Ballon[0].Generateur_Pour_Stockage;
                        AddSourceAmontEnReferenceDansGenerateursThermos(IGenerateur_Thermodynamique_Stockage, ISource_Amont_Temp);
                        IMoteur_Generateur IGenerateur_Thermodynamique_Appoint = (IGenerateur as COMETH_Assemblage_Ballon_Base_et_Appoint).Assemblage_Ballon_Generique.Generateur_Ballon[1].Generateur_Pour_Stockage;
                        AddSourceAmontEnReferenceDansGenerateursThermos(IGenerateur_Thermodynamique_Appoint, ISource_Amont_Temp);
                    }
                    else if (IGenerateur is COMETH_Assemblage_Ballon_AS_Ballon)
                    {
                        IMoteur_Generateur IGenerateur_Thermodynamique_Stockage = (IGenerateur as COMETH_Assemblage_Ballon_AS_Ballon).Assemblage_Ballon_Generique.Generateur_Ballon[0].Generateur_Pour_Stockage;
                        AddSourceAmontEnReferenceDansGenerateursThermos(IGenerateur_Thermodynamique_Stockage, ISource_Amont_Temp);
                        IMoteur_Generateur IGenerateur_Combustion_Stockage = (IGenerateur as COMETH_Assemblage_Ballon_AS_Ballon).Assemblage_Ballon_Generique.Generateur_Ballon[1].Generateur_Pour_Stockage;
                        AddSourceAmontEnReferenceDansGenerateursThermos(IGenerateur_Combustion_Stockage, ISource_Amont_Temp);
                    }
                    else if (IGenerateur is COMETH_Assemblage_Ballon_SSC_ap_ch_Independant)
                    {
                        IMoteur_Generateur IGenerateur_Combustion_Stockage = (IGenerateur as COMETH_Assemblage_Ballon_SSC_ap_ch_Independant).Assemblage_Ballon_Generique.Generateur_Ballon[1].Generateur_Pour_Stockage;
                        AddSourceAmontEnReferenceDansGenerateursThermos(IGenerateur_Combustion_Stockage, ISource_Amont_Temp);
                    }
                    else if (IGenerateur is COMETH_Assemblage_Ballon_SSC_ap_ch_Raccorde)
                    {
                        IMoteur_Generateur IGenerateur_Combustion_Stockage = (IGenerateur as COMETH_Assemblage_Ballon_SSC_ap_ch_Raccorde).Assemblage_Ballon_Generique.Generateur_Ballon[1].Generateur_Pour_Stockage;
                        AddSourceAmontEnReferenceDansGenerateursThermos(IGenerateur_Combustion_Stockage, ISource_Amont_Temp);
                    }
                    else if (IGenerateur is IMoteur_Production_Stockage_Extension)
                    {
                        // Extension storage passes slot 0 always and slot 1 only when
                        // Generateur_Ballon has more than one entry, so a single-slot extension
                        // never reads index 1.
                        IMoteur_Generateur IGenerateur_Thermodynamique_Stockage = (IGenerateur as IMoteur_Production_Stockage_Extension).Generateur_Ballon[0].Generateur_Pour_Stockage;
                        AddSourceAmontEnReferenceDansGenerateursThermos(IGenerateur_Thermodynamique_Stockage, ISource_Amont_Temp);
                        if ((IGenerateur as IMoteur_Production_Stockage_Extension).Generateur_Ballon.Count > 1)
                        {
                            IMoteur_Generateur IGenerateur_Thermodynamique_Appoint = (IGenerateur as IMoteur_Production_Stockage_Extension).Generateur_Ballon[1].Generateur_Pour_Stockage;
                            AddSourceAmontEnReferenceDansGenerateursThermos(IGenerateur_Thermodynamique_Appoint, ISource_Amont_Temp);
                        }
                    }
                    else
                    {
                        // Any other generator is passed directly. Every source is offered to every
                        // generator, so 3 sources and 4 plain generators give 12 helper calls.
                        AddSourceAmontEnReferenceDansGenerateursThermos(IGenerateur, ISource_Amont_Temp);
                    }
                }

                //Gérer les sources amonts aur air extrait
                if (ISource_Amont_Temp.Idamont_Air_Type == RT_Types_Source_Amont_Air.Air_Extrait)
                {
                    // Overwritten for each extract-air source, so the returned value belongs to
                    // the last one in input order.
                    Id_DF_SF_Extract = ISource_Amont_Temp.Id_DF_SF_Extraction;

                    // Récuperation de la VMC ou de la CTA
                    foreach (IMoteur_Ventilation_Mecanique VMC in aVentilation_Mecanique_Projet_Collection)
                    {
                        // Extension ventilation units are tried first. The loop does not stop at a
                        // match, so the last unit with a matching Index wins.
                        if (VMC is IMoteur_Ventilation_Mecanique_Extension && VMC.Index == ISource_Amont_Temp.Id_DF_SF_Extraction)
                        {
                            ISource_Amont_Temp.VMC_DF_SF_Extraction = VMC;
                        }
                    }
                    // Built-in types are searched only when no extension matched, in a fixed
                    // fallback order: simple-flow extraction, then double-flow, then the
                    // double-flow DAC unit. Each stage runs only when the previous one left the
                    // link null.
                    if (ISource_Amont_Temp.VMC_DF_SF_Extraction == null)
                    {
                        List<COMETH_VMC_Simple_Flux_Extraction> VMC_SF_Search = new List<COMETH_VMC_Simple_Flux_Extraction>();
                        foreach (IMoteur_Ventilation_Mecanique IVMC in aVentilation_Mecanique_Projet_Collection)
                        {
                            if (IVMC is COMETH_VMC_Simple_Flux_Extraction)
                            {
                                VMC_SF_Search.Add(IVMC as COMETH_VMC_Simple_Flux_Extraction);
                            }
                        }
                        // List.Find returns the first unit accepted by the AtIndex predicate built
                        // from Id_DF_SF_Extraction, or null when none is accepted.
                        ISource_Amont_Temp.VMC_DF_SF_Extraction = VMC_SF_Search.Find(COMETH_Search<COMETH_VMC_Simple_Flux_Extraction>.AtIndex(ISource_Amont_Temp.Id_DF_SF_Extraction));
                        VMC_SF_Search = null;
                        if (ISource_Amont_Temp.VMC_DF_SF_Extraction == null)
                        {
                            List<COMETH_VMC_Double_Flux> VMC_DF_Search = new List<COMETH_VMC_Double_Flux>();
                            foreach (IMoteur_Ventilation_Mecanique IVMC in aVentilation_Mecanique_Projet_Collection)
                            {
                                if (IVMC is COMETH_VMC_Double_Flux)
                                {
                                    VMC_DF_Search.Add(IVMC as COMETH_VMC_Double_Flux);
                                }
                            }
                            ISource_Amont_Temp.VMC_DF_SF_Extraction = VMC_DF_Search.Find(COMETH_Search<COMETH_VMC_Double_Flux>.AtIndex(ISource_Amont_Temp.Id_DF_SF_Extraction));
                            VMC_DF_Search = null;
                            if (ISource_Amont_Temp.VMC_DF_SF_Extraction == null)
                            {
                                List<COMETH_Centrale_Double_Flux_DAC> DAC_SF_Search = new List<COMETH_Centrale_Double_Flux_DAC>();
                                foreach (IMoteur_Ventilation_Mecanique IVMC in aVentilation_Mecanique_Projet_Collection)
                                {
                                    if (IVMC is COMETH_Centrale_Double_Flux_DAC)
                                    {
                                        DAC_SF_Search.Add(IVMC as COMETH_Centrale_Double_Flux_DAC);
                                    }
                                }
                                ISource_Amont_Temp.VMC_DF_SF_Extraction = DAC_SF_Search.Find(COMETH_Search<COMETH_Centrale_Double_Flux_DAC>.AtIndex(ISource_Amont_Temp.Id_DF_SF_Extraction));
                                DAC_SF_Search = null;
                                // The source name is read only for the error message below; it
                                // stays empty for input of other types.
                                string lName_SourceAmont = "";
                                if (lEnum_Source_Amont.Current is COMETH_Data_Source_Amont)
                                {
                                    lName_SourceAmont = (lEnum_Source_Amont.Current as COMETH_Data_Source_Amont).Name;
                                }
                                else if (lEnum_Source_Amont.Current is IData_Source_Amont_Extension)
                                {
                                    lName_SourceAmont = (lEnum_Source_Amont.Current as IRT_Data_Source_Amont).Name;
                                }
                                // Reached only after all four searches have left the link null: an
                                // extract-air source without a ventilation unit stops the
                                // simulation.
                                if (ISource_Amont_Temp.VMC_DF_SF_Extraction == null)
                                {
                                    throw new SimulationException("Source Amont sur air extrait (nom:" + lName_SourceAmont + ", index:" + ISource_Amont_Temp.Index.ToString() + "): aucune ventilation mécanique de type simple flux par extraction, double flux ou centrale de traitement d'air n'est connectée.");
                                }

                            }

                        }
                    }
                }
            }

            return Id_DF_SF_Extract;
        }

        /// <summary>
        /// Turns each air-handling cooling distribution into a generated primary cooling
        /// distribution that holds it as its only secondary, so later code handles it like any
        /// other intergroup distribution. Output objects are chained in step. The group output goes
        /// into the regulation output, which hangs off the intergroup output, which is appended to
        /// the generation-level cooling output collection.
        /// </summary>
        private void TranfertDistributionsCtaFroid(IEnumerator<NORBEMEX_Distribution_CTA_Froid> lEnum_Dist_CTA_Froid, COMETH_Ventilation_Mecanique_Collection vmc)
        {
            //DISTRIBUTIONS CTA FROID----------------------------------
            while (lEnum_Dist_CTA_Froid.MoveNext())
            {
                COMETH_Data_Sortie_Distribution_Groupe Data_Sortie_Distribution_Groupe;
                COMETH_Data_Sortie_Gestion_Regulation_Distribution_Intergroupe Data_Sortie_Gestion_Regulation_Distribution_Intergroupe;
                COMETH_Data_Sortie_Distribution_Intergroupe Data_Sortie_Distribution_Intergroupe;

                Data_Sortie_Distribution_Groupe = new COMETH_Data_Sortie_Distribution_Groupe();
                Data_Sortie_Gestion_Regulation_Distribution_Intergroupe = new COMETH_Data_Sortie_Gestion_Regulation_Distribution_Intergroupe();
                Data_Sortie_Distribution_Intergroupe = new COMETH_Data_Sortie_Distribution_Intergroupe();


                Data_Sortie_Gestion_Regulation_Distribution_Intergroupe.Data_Sortie_Distribution_Collection.Add(Data_Sortie_Distribution_Groupe);
                Data_Sortie_Distribution_Intergroupe.Data_Sortie_Gestion_Regulation_Distribution_Intergroupe = Data_Sortie_Gestion_Regulation_Distribution_Intergroupe;
                m_Data_Sortie_Gestion_Regulation_Generation.Data_Sortie_Distribution_Intergroupe_Froid_Collection.Add(Data_Sortie_Distribution_Intergroupe);

                List<int> List_Id = new List<int>();
                foreach (COMETH_Distribution_Intergroupe_Froid P in m_Dist_Primaire_Froid_Collection)
                {
                    List_Id.Add(P.Index);
                }
                // Picks the smallest positive index not yet used in the cooling primary
                // collection, which includes ones generated earlier in this loop. Example: used
                // indexes 1, 2 and 4 give 3, and an empty collection gives 1.
                int lIndex = 1;
                while (List_Id.Contains(lIndex)) { lIndex++; }
                List_Id = null;

                COMETH_Distribution_Intergroupe_Froid lDistributionIntergroupeFroid_Temp;
                COMETH_Distribution_CTA_Froid lDistribution_CTA_Temp;

                // Type_2nd of the input drives both the generated distribution and its regulation.
                lDistributionIntergroupeFroid_Temp = new COMETH_Distribution_Intergroupe_Froid(lEnum_Dist_CTA_Froid.Current.Type_2nd, Data_Sortie_Distribution_Intergroupe, lIndex);
                lDistributionIntergroupeFroid_Temp.Ges_Reg_Primaire_Froid = new COMETH_Gestion_Regulation_Intergroupe_Froid(lEnum_Dist_CTA_Froid.Current.Type_2nd, Data_Sortie_Gestion_Regulation_Distribution_Intergroupe);
                lDistribution_CTA_Temp = new COMETH_Distribution_CTA_Froid(lEnum_Dist_CTA_Froid.Current, Data_Sortie_Distribution_Groupe);
                lDistribution_CTA_Temp.Gestion_Regulation_Froid = new COMETH_Gestion_Regulation_CTA_Froid(lEnum_Dist_CTA_Froid.Current.IGestion_Regulation_CTA_Froid);
                //Gestion de la VMC------------------------------                                
                foreach (COMETH_Ventilation_Mecanique lMec in vmc)
                {
                    // Links the cooling regulation to the ventilation unit with the same Index.
                    // The last match wins, and with no match the link is left unset.
                    if (lMec.Index == lDistribution_CTA_Temp.IData_Ventilation_Mecanique.Index)
                    {
                        (lDistribution_CTA_Temp.Gestion_Regulation_Froid as COMETH_Gestion_Regulation_CTA).Ventilation_Mecanique = lMec;
                    }
                }
                lDistributionIntergroupeFroid_Temp.Ges_Reg_Primaire_Froid.Dist_Second_Froid_Collection.Add(lDistribution_CTA_Temp);
                m_Dist_Primaire_Froid_Collection.Add(lDistributionIntergroupeFroid_Temp);
                // The three broadcast collections each get an empty list under the new index, so
                // every primary distribution has an entry keyed by its Index.
                m_Dist_Primaire_Froid_Collection.Broadcast_Pertes_vc_Prim_Collection.Add(lDistributionIntergroupeFroid_Temp.Index, new List<Broadcast_Pertes>());
                m_Dist_Primaire_Froid_Collection.Broadcast_Pertes_vc_Circ_Prim_Collection.Add(lDistributionIntergroupeFroid_Temp.Index, new List<Broadcast_Pertes>());
                m_Dist_Primaire_Froid_Collection.Broadcast_Conso_Prim_Collection.Add(lDistributionIntergroupeFroid_Temp.Index, new List<Broadcast_Conso>());
            }
        }

        /// <summary>
        /// Same construction as the cooling variant, for air-handling heating distributions and
        /// against the heating primary collection. Its free-index search therefore sees the heating
        /// primaries added by the earlier step.
        /// </summary>
        private void TranfertDistributionsCtaChaud(IEnumerator<NORBEMEX_Distribution_CTA_Chaud> lEnum_Dist_CTA_Chaud, COMETH_Ventilation_Mecanique_Collection vmc)
        {
            //DISTRIBUTIONS CTA CHAUD----------------------------------
            while (lEnum_Dist_CTA_Chaud.MoveNext())
            {
                COMETH_Data_Sortie_Distribution_Groupe Data_Sortie_Distribution_Groupe;
                COMETH_Data_Sortie_Gestion_Regulation_Distribution_Intergroupe Data_Sortie_Gestion_Regulation_Distribution_Intergroupe;
                COMETH_Data_Sortie_Distribution_Intergroupe Data_Sortie_Distribution_Intergroupe;

                Data_Sortie_Distribution_Groupe = new COMETH_Data_Sortie_Distribution_Groupe();
                Data_Sortie_Gestion_Regulation_Distribution_Intergroupe = new COMETH_Data_Sortie_Gestion_Regulation_Distribution_Intergroupe();
                Data_Sortie_Distribution_Intergroupe = new COMETH_Data_Sortie_Distribution_Intergroupe();


                Data_Sortie_Gestion_Regulation_Distribution_Intergroupe.Data_Sortie_Distribution_Collection.Add(Data_Sortie_Distribution_Groupe);
                Data_Sortie_Distribution_Intergroupe.Data_Sortie_Gestion_Regulation_Distribution_Intergroupe = Data_Sortie_Gestion_Regulation_Distribution_Intergroupe;
                m_Data_Sortie_Gestion_Regulation_Generation.Data_Sortie_Distribution_Intergroupe_Chaud_Collection.Add(Data_Sortie_Distribution_Intergroupe);

                List<int> List_Id = new List<int>();
                foreach (IMoteur_Distribution_Intergroupe_Chaud P in m_Dist_Primaire_Chaud_Collection)
                {
                    List_Id.Add(P.Index);
                }
                // Smallest positive index free among heating primaries. With primaries 1 and 2
                // already present, the first generated one gets 3 and the next gets 4.
                int lIndex = 1;
                while (List_Id.Contains(lIndex)) { lIndex++; }
                List_Id = null;

                IMoteur_Distribution_Intergroupe_Chaud lDistributionIntergroupeChaud_Temp;
                COMETH_Distribution_CTA_Chaud lDistribution_CTA_Temp;

                lDistributionIntergroupeChaud_Temp = new COMETH_Distribution_Intergroupe_Chaud(lEnum_Dist_CTA_Chaud.Current.Type_2nd, Data_Sortie_Distribution_Intergroupe, lIndex);
                lDistributionIntergroupeChaud_Temp.Ges_Reg_Primaire_Chaud = new COMETH_Gestion_Regulation_Intergroupe_Chaud(lEnum_Dist_CTA_Chaud.Current.Type_2nd, Data_Sortie_Gestion_Regulation_Distribution_Intergroupe);
                lDistribution_CTA_Temp = new COMETH_Distribution_CTA_Chaud(lEnum_Dist_CTA_Chaud.Current, Data_Sortie_Distribution_Groupe);
                lDistribution_CTA_Temp.Gestion_Regulation_Chaud = new COMETH_Gestion_Regulation_CTA_Chaud(lEnum_Dist_CTA_Chaud.Current.IGestion_Regulation_CTA_Chaud);
                //Gestion de la VMC------------------------------                                
                foreach (IMoteur_Ventilation_Mecanique lMec in vmc)
                {
                    // Same rule as for cooling: the regulation takes the last ventilation unit
                    // whose Index matches.
                    if (lMec.Index == lDistribution_CTA_Temp.IData_Ventilation_Mecanique.Index)
                    {
                        (lDistribution_CTA_Temp.Gestion_Regulation_Chaud as COMETH_Gestion_Regulation_CTA).Ventilation_Mecanique = lMec;
                    }
                }
                lDistributionIntergroupeChaud_Temp.Ges_Reg_Primaire_Chaud.Dist_Second_Chaud_Collection.Add(lDistribution_CTA_Temp);
                m_Dist_Primaire_Chaud_Collection.Add(lDistributionIntergroupeChaud_Temp);
                // Registers empty broadcast lists under the new index, as for every heating
                // primary distribution.
                m_Dist_Primaire_Chaud_Collection.Broadcast_Pertes_vc_Prim_Collection.Add(lDistributionIntergroupeChaud_Temp.Index, new List<Broadcast_Pertes>());
                m_Dist_Primaire_Chaud_Collection.Broadcast_Pertes_vc_Circ_Prim_Collection.Add(lDistributionIntergroupeChaud_Temp.Index, new List<Broadcast_Pertes>());
                m_Dist_Primaire_Chaud_Collection.Broadcast_Conso_Prim_Collection.Add(lDistributionIntergroupeChaud_Temp.Index, new List<Broadcast_Conso>());
            }
        }

        /// <summary>
        /// Builds each real primary cooling distribution from its input data. Its regulation is
        /// created with the shared projet and loaded through Transfert_Data. Empty broadcast lists
        /// are then registered under the Index the new distribution reports.
        /// </summary>
        private void TransfertDistributionsPrimairesFroid(IEnumerator<NORBEMEX_Distribution_Intergroupe_Froid> lEnum_Dist_Primaire_Froid)
        {
            while (lEnum_Dist_Primaire_Froid.MoveNext())
            {
                COMETH_Data_Sortie_Gestion_Regulation_Distribution_Intergroupe Data_Sortie_Gestion_Regulation_Distribution_Intergroupe;
                COMETH_Data_Sortie_Distribution_Intergroupe Data_Sortie_Distribution_Intergroupe;

                Data_Sortie_Gestion_Regulation_Distribution_Intergroupe = new COMETH_Data_Sortie_Gestion_Regulation_Distribution_Intergroupe();

                Data_Sortie_Distribution_Intergroupe = new COMETH_Data_Sortie_Distribution_Intergroupe();
                Data_Sortie_Distribution_Intergroupe.Data_Sortie_Gestion_Regulation_Distribution_Intergroupe = Data_Sortie_Gestion_Regulation_Distribution_Intergroupe;
                m_Data_Sortie_Gestion_Regulation_Generation.Data_Sortie_Distribution_Intergroupe_Froid_Collection.Add(Data_Sortie_Distribution_Intergroupe);

                COMETH_Distribution_Intergroupe_Froid lDistributionIntergroupeFroid_Temp;
                // The input is cast with as, so it must be a
                // COMETH_Data_Distribution_Intergroupe_Froid: the regulation line below
                // dereferences the result.
                lDistributionIntergroupeFroid_Temp = new COMETH_Distribution_Intergroupe_Froid(lEnum_Dist_Primaire_Froid.Current as COMETH_Data_Distribution_Intergroupe_Froid, Data_Sortie_Distribution_Intergroupe);
                lDistributionIntergroupeFroid_Temp.Ges_Reg_Primaire_Froid = new COMETH_Gestion_Regulation_Intergroupe_Froid((lEnum_Dist_Primaire_Froid.Current as COMETH_Data_Distribution_Intergroupe_Froid).Ges_Reg_Primaire_Froid, Data_Sortie_Gestion_Regulation_Distribution_Intergroupe, projet);
                // The regulation is loaded from the same input regulation it was constructed from.
                lDistributionIntergroupeFroid_Temp.Ges_Reg_Primaire_Froid.Transfert_Data((lEnum_Dist_Primaire_Froid.Current as COMETH_Data_Distribution_Intergroupe_Froid).Ges_Reg_Primaire_Froid);
                m_Dist_Primaire_Froid_Collection.Add(lDistributionIntergroupeFroid_Temp);
                m_Dist_Primaire_Froid_Collection.Broadcast_Pertes_vc_Prim_Collection.Add(lDistributionIntergroupeFroid_Temp.Index, new List<Broadcast_Pertes>());
                m_Dist_Primaire_Froid_Collection.Broadcast_Pertes_vc_Circ_Prim_Collection.Add(lDistributionIntergroupeFroid_Temp.Index, new List<Broadcast_Pertes>());
                m_Dist_Primaire_Froid_Collection.Broadcast_Conso_Prim_Collection.Add(lDistributionIntergroupeFroid_Temp.Index, new List<Broadcast_Conso>());
            }
        }

        /// <summary>
        /// The setter replaces the list itself, so callers holding the old reference no longer see
        /// later changes.
        /// </summary>
        public List<int> List_Gr_Ch { get => m_List_Gr_Ch; set => m_List_Gr_Ch = value; }
        public List<int> List_Gr_Fr { get => m_List_Gr_Fr; set => m_List_Gr_Fr = value; }

        /// <summary>
        /// Read-only property, but it returns the field itself, so callers can still change the
        /// dictionary's entries.
        /// </summary>
        public Dictionary<int, double> Rat_Surf_Dess_Ch => m_Rat_Surf_Dess_Ch;
        public Dictionary<int, double> Rat_Surf_Dess_Fr => m_Rat_Surf_Dess_Fr;
        public Dictionary<int, double> Rat_Surf_Dess_Ecs => m_Rat_Surf_Dess_Ecs;
        /// <summary>
        /// Unlike the three maps above, this one can be replaced wholesale through its setter.
        /// </summary>
        public Dictionary<int, double> Rat_Surf_Gen { get => m_Rat_Surf_Gen; set => m_Rat_Surf_Gen = value; }

        /// <summary>
        /// Exposes the generation consumption matrix field directly.
        /// </summary>
        public COMETH_Matrice_Consommation Q_Cef_Gen => m_Q_Cef_Gen;
        /// <summary>
        /// Settable aggregate; nothing in this code derives it.
        /// </summary>
        public double Sum_Agr_Gen { get => m_Sum_Agr_Gen; set => m_Sum_Agr_Gen = value; }
        public Dictionary<int, double> Rat_Bes_Gen_Ch => m_Rat_Bes_Gen_Ch;
        public Dictionary<int, double> Rat_Bes_Gen_Fr => m_Rat_Bes_Gen_Fr;
        public Dictionary<int, double> Rat_Bes_Gen_Ecs => m_Rat_Bes_Gen_Ecs;
  
        #region 	l	  4.12.1.1.7	Pertes de circuit dans le volume refroidi
        /// <summary>
        /// Has no setter, so the value changes only through its field.
        /// </summary>
        public double Phi_Vc_Tot { get => m_Phi_Vc_Tot;}
        #endregion 	l	  4.12.1.1.7	Pertes de circuit dans le volume refroidi

        #region 	m	  4.12.1.1.8	Consommation de refroidissement avec prise en compte des pertes de circuit dans le volume refroidi

        /// <summary>
        /// Virtual, so a derived engine can change how this total is read or stored.
        /// </summary>
        public virtual double Qprelec_Tot { get => m_Qprelec_Tot; set => m_Qprelec_Tot = value; }
        #endregion 	m	  4.12.1.1.8	Consommation de refroidissement avec prise en compte des pertes de circuit dans le volume refroidi

        //from COMETH_Gestion_Regulation_Generation
        public bool Idsousdim_Court_Ch { get => m_Idsousdim_Court_Ch;}
        /// <summary>
        /// Undersizing flags for heating and cooling, short and long term, exposed without setters.
        /// </summary>
        public bool Idsousdim_Long_Ch { get => m_Idsousdim_Long_Ch; }
        public bool Idsousdim_Court_Fr { get => m_Idsousdim_Court_Fr; }
        public bool Idsousdim_Long_Fr { get => m_Idsousdim_Long_Fr; }

        /// <summary>
        /// Per-index undersizing counters, current and _h_1_ variants side by side; only this class
        /// and its subclasses can reach them.
        /// </summary>
        protected Dictionary<int, int> Nbsousdim_Ch_BE { get; set; }
        protected Dictionary<int, int> Nbsousdim_Ch_h_1_BE { get; set; }
        protected Dictionary<int, int> Nbsousdim_Fr_BE { get; set; }
        protected Dictionary<int, int> Nbsousdim_Fr_h_1_BE { get; set; }
        /// <summary>
        /// Per-index undersizing flags, publicly settable, so a caller may replace a whole
        /// dictionary.
        /// </summary>
        public Dictionary<int, bool> Idsousdim_Court_Ch_BE { get; set; }
        public Dictionary<int, bool> Idsousdim_Long_Ch_BE { get; set; }
        public Dictionary<int, bool> Idsousdim_Court_Fr_BE { get; set; }
        public Dictionary<int, bool> Idsousdim_Long_Fr_BE { get; set; }
        /// <summary>
        /// Total required values for heating, cooling and DHW, read-only from outside.
        /// </summary>
        public double Q_req_Ch_Tot_SR { get => m_Q_req_Ch_Tot_SR; }
        public double Q_req_Fr_Tot_SR { get => m_Q_req_Fr_Tot_SR; }
        public double Q_req_Ecs_Tot_SR { get => m_Q_req_Ecs_Tot_SR; }

        /// <summary>
        /// Consumption matrices keyed by int, exposed as the field's own dictionary.
        /// </summary>
        public Dictionary<int, COMETH_Matrice_Consommation> Q_Cef_gr => m_Q_Cef_gr;

        /// <summary>
        /// Root output object. The transfer methods append to its collections, so it must be set
        /// before Transfert_Data runs; replacing it afterwards leaves the appended entries on the
        /// old object.
        /// </summary>
        public COMETH_Data_Sortie_Gestion_Regulation_Generation Data_Sortie_Gestion_Regulation_Generation { get => m_Data_Sortie_Gestion_Regulation_Generation; set => m_Data_Sortie_Gestion_Regulation_Generation = value; }
        #endregion 


    }
}
