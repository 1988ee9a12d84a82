/*
 * Runs the RT2012 calculation for a project and returns one output object that gathers the results
 * of every simulation. The three public Run_From_* entry points check their input and call the
 * private Run. Afterwards they may write the input and output XML files. Run uses DetectGroupe to
 * find which CE1 and CE2 group kinds the buildings contain, and Set_Calcul_Iteration to get the
 * ordered list of simulations. For each simulation it fills shared pools, all keyed by the current
 * thread id, then hands the converted project to a fresh COMETH_Facade. Results are merged into
 * the RT_Data_Sortie_Projet held by the pooled PostPro_RT. A finally block removes the pools and
 * detaches the status handlers that the constructor attached.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Reflection;
using System.Runtime.InteropServices;
using System.Threading;
using System.Xml.Linq;
using COMETH.Moteur.Cadenceur;
using COMETH.Moteur.Eex.Meteo;
using COMETH.Moteur.Eex.Meteo.Climat;
using RT2012.Entree.Bat;
using RT2012.Entree.Eex;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using RT2012.Factory_Climat.RT2012;
using RT2012.Prepro_RT;
using RT2012.Simu;
using RT2012.Sortie;
using COMETH;
using static COMETH.COMETH_Status;

namespace RT2012
{
    /// <summary>
    /// Facade de l'application RT2012
    /// </summary>
    [Serializable]
    [ProgId("RT2012.RT_Facade")]
    [ComSourceInterfaces(typeof(Receive_Status_Event))]
    [ClassInterface(ClassInterfaceType.AutoDual)]
    public class RT_Facade : Facade
    {
        #region Methods
        /// <summary>
        /// Constructeur : abonnement aux messages de statut du moteur
        /// </summary>
        /// <param name="aPathExtension">Chemin des extensions</param>
        public RT_Facade(string aPathExtension = "Extensions")
            : base(aPathExtension)
        {
            // Both handlers are detached in Run's finally block, and nothing in Run attaches them
            // again, so only the first Run on an instance relays status through them.
            Status.ReceiveStatusMessage += Status_ReceiveStatusMessage;
            Status.ReceiveTimeStep += Status_ReceiveTimeStep;
        }

        /// <summary>
        /// Propriété retournant la version RT2012
        /// </summary>
        public string VersionRT2012
        {
            get
            {
                // The version comes from the assembly that defines RT_Data_Projet, while Run
                // stamps its outputs with the executing assembly's version. The two strings match
                // only when both types live in the same assembly.
                Version lVersion = System.Reflection.Assembly.GetAssembly(typeof(RT_Data_Projet)).GetName().Version;
                return lVersion.ToString();
            }
        }

        /// <summary>
        /// Méthode permettant de lancer le moteur
        /// </summary>
        /// <param name="aData_Projet"></param>
        /// <returns></returns>
        private RT_Data_Sortie_Projet Run(RT_Data_Projet aData_Projet)
        {
            // The base class processes the project first, before the null check below and before
            // the licence call.
            base.Run(aData_Projet);

            // Stays null until the first simulation asks the pooled PostPro_RT to create the
            // output root. A cancellation returns null, whatever this holds.
            RT_Data_Sortie_Projet _SortieProjet = null;

            // The output folder is created only when a path is set and automatic writing is on.
            // The Run_From_* callers later write Entree.xml and Sortie.xml into
            // mDirectoryOutpuPath under the same auto-writing flag.
            if (OutputPath != string.Empty && Is_AutoWriting_XMLFile)
                CreateOutputsDir();

            try
            {
                // A null project raises InputDataException. The outer catch rethrows it, and the
                // finally block still clears the pools and detaches the handlers.
                if (aData_Projet == null)
                    throw new InputDataException("Le calcul ne peut s'effectuer car votre projet est vide !");

                String lLicence = "LICENCE_KEY_PLACEHOLDER";

                // The licence call comes before the current directory is changed and before any
                // pool is filled, so no simulation state exists yet when it runs.
                Licence(lLicence);

                // Changes the working directory of the whole process to the folder of the assembly
                // that defines RT_Facade. Any relative path later resolved against it, such as the
                // "Extensions" argument given to COMETH_Facade, then points under that folder.
                Environment.CurrentDirectory = Path.GetDirectoryName(Assembly.GetAssembly(typeof(RT_Facade)).Location) + "//";
                // The flag is cleared here so that a cancellation from an earlier run cannot stop
                // this one. It is checked at the start of each simulation, again just before the
                // engine runs, and once more after the finally block.
                m_Cancel = false;

                // Récupération du mode de départ
                RT_Mode_de_calcul lModeDepart = aData_Projet.Simu.Mode;

                //Détection des groupes sur les différents projets
                bool lHasGroupe_CE1NonClimatise;
                bool lHasGroupe_CE1Climatise;
                bool lHasGroupe_CE2;
                // The out order is non-climatised CE1, climatised CE1, then CE2.
                // Set_Calcul_Iteration takes the climatised flag before the non-climatised one, so
                // these arguments must be swapped with care.
                DetectGroupe(aData_Projet, out lHasGroupe_CE1NonClimatise, out lHasGroupe_CE1Climatise, out lHasGroupe_CE2);

                // Définition des tous les calculs à effecuter en tenant compte des options de sensibilité
                List<RT_Data_Simu> lAllMethodsOfCalcul_ForOneProject = new List<RT_Data_Simu>();
                // The list order is the execution order. For example, mode Th_E without
                // sensitivity, with one non-climatised CE1 group and no other group, gives
                // CalculE_CE1 and then CalculE_Hiver: two simulations.
                lAllMethodsOfCalcul_ForOneProject = Set_Calcul_Iteration(aData_Projet, lHasGroupe_CE1Climatise, lHasGroupe_CE1NonClimatise, lHasGroupe_CE2);

                // Définition du mode d'itération
                E_Mode_Calcul_E lModeIter_Conventionnel_BC = E_Mode_Calcul_E.Calcul_ThRef_ThEC;

                // Définition du mode d'itération
                E_Mode_Calcul_D lModeIter_Conventionnel_D = E_Mode_Calcul_D.Calcul_ThDC;

                // Détermination itérations sables flottant
                if ((aData_Projet.Simu.Option_Sensibilite == E_Option_Sensibilite.Sans_Etude_Sensibilite &&
                     (aData_Projet.Simu.Mode == RT_Mode_de_calcul.Th_E ||
                      aData_Projet.Simu.Mode == RT_Mode_de_calcul.Th_BCE ||
                      aData_Projet.Simu.Mode == RT_Mode_de_calcul.Th_BCDE)) ||
                    (aData_Projet.Simu.Option_Sensibilite == E_Option_Sensibilite.Etude_Sensibilite_Complete))
                {

                    // Covers two cases: no sensitivity with a mode that includes E, or a complete
                    // sensitivity study. If CE1 non-climatised groups sit alongside climatised CE1
                    // or CE2 groups, both EB and EC are needed. If only climatised or CE2 groups
                    // exist, ThRef_ThEC is chosen, and if only non-climatised CE1 exists,
                    // ThRef_ThEB. With no group the default stays. Example: flags (non-clim true,
                    // clim false, CE2 true) give Calcul_ThRef_ThEB_ThEC.
                    if ((lHasGroupe_CE1NonClimatise && lHasGroupe_CE1Climatise) || (lHasGroupe_CE1NonClimatise && lHasGroupe_CE2))
                        lModeIter_Conventionnel_BC = E_Mode_Calcul_E.Calcul_ThRef_ThEB_ThEC;
                    else
                    {
                        if (lHasGroupe_CE1Climatise || lHasGroupe_CE2)
                            lModeIter_Conventionnel_BC = E_Mode_Calcul_E.Calcul_ThRef_ThEC;
                        else
                        {
                            if (lHasGroupe_CE1NonClimatise)
                                lModeIter_Conventionnel_BC = E_Mode_Calcul_E.Calcul_ThRef_ThEB;
                        }
                    }

                    // The D iteration mode is only recomputed for Th_BCDE and follows the same
                    // flag rule as the BC mode. Every other mode keeps Calcul_ThDC.
                    if (aData_Projet.Simu.Mode == RT_Mode_de_calcul.Th_BCDE)
                    {
                        if ((lHasGroupe_CE1NonClimatise && lHasGroupe_CE1Climatise) || (lHasGroupe_CE1NonClimatise && lHasGroupe_CE2))
                            lModeIter_Conventionnel_D = E_Mode_Calcul_D.Calcul_ThDB_ThDC;
                        else
                        {
                            if (lHasGroupe_CE1Climatise || lHasGroupe_CE2)
                                lModeIter_Conventionnel_D = E_Mode_Calcul_D.Calcul_ThDC;
                            else
                            {
                                if (lHasGroupe_CE1NonClimatise)
                                    lModeIter_Conventionnel_D = E_Mode_Calcul_D.Calcul_ThDB;
                            }
                        }
                    }
                }

                // Boucle sur la liste des calculs à lancer
                PostPro_RT.PostPro_RT lPostPro_RT = null;



                // These two messages go out before the loop, so listeners learn the mode, the
                // option and the total number of simulations before the first one starts.
                Status.Declenche_Status("VOUS AVEZ CHOISI LE MODE " + aData_Projet.Simu.Mode.ToString() + " AVEC OPTION SENSIBILITE " + aData_Projet.Simu.Option_Sensibilite.ToString());
                Status.Declenche_Status("IL Y AURA UN TOTAL DE " + lAllMethodsOfCalcul_ForOneProject.Count.ToString() + " SIMULATION(S)");

                // A 1-based counter used only for progress text. With seven planned simulations,
                // the third pass reports "SIMULATION : 3 SUR 7".
                int lNbrSimu = 1;
                // The loop writes each simulation's option into the project. The saved value is
                // put back only after the loop ends normally, so a cancellation or an exception
                // leaves the project holding the option of the last simulation started.
                E_Option_Sensibilite lOptionSenDepart = aData_Projet.Simu.Option_Sensibilite;
                foreach (RT_Data_Simu data_Simu in lAllMethodsOfCalcul_ForOneProject)
                {
                    #region Traitement
                    // Cancellation is checked once per simulation. Returning here still runs the
                    // finally block, so the pools registered by earlier passes are removed.
                    if (m_Cancel) return null;
                    // The project's Simu is changed in place so that the climate factories, the
                    // converter and the post-processing below all read the settings of the current
                    // simulation.
                    aData_Projet.Simu.Mode_Calcul_RT = data_Simu.Mode_Calcul_RT;
					aData_Projet.Simu.Option_Sensibilite = data_Simu.Option_Sensibilite;
					aData_Projet.Simu.Type_Etude_Sensibilite = data_Simu.Type_Etude_Sensibilite;

                    Status.Declenche_Status("SIMULATION : " + lNbrSimu.ToString() + " SUR " + lAllMethodsOfCalcul_ForOneProject.Count.ToString());
                    lNbrSimu++;

                    // Underscores become dashes or spaces for display, so CalculE_Hiver is
                    // reported as "CalculE-Hiver".
                    if (aData_Projet.Simu.Type_Etude_Sensibilite == E_Type_Etude_Sensibilite.Etude_Conventionnelle)
                        Status.Declenche_Status("Calcul conventionel en cours : " + data_Simu.Mode_Calcul_RT.ToString().Replace("_", "-"));
                    else
                        Status.Declenche_Status("Etude de sensibilité en cours : " + data_Simu.Mode_Calcul_RT.ToString().Replace("_", "-") + " - " + data_Simu.Type_Etude_Sensibilite.ToString().Replace("_", " "));

                    // Attachement du cadenceur du projet courant
                    bool lCadenceurDynamique = (aData_Projet.Simu.Option_Sensibilite != E_Option_Sensibilite.Sans_Etude_Sensibilite);
                    // A dynamic cadenceur is used only when the current simulation carries a
                    // sensitivity option. The conventional reference runs placed in sensitivity
                    // lists carry Sans_Etude_Sensibilite, so they get a static one.
                    m_Cadenceur = new COMETH_CadenceurDuProjetCourant(aData_Projet.Simu.Mode_Calcul_RT, lCadenceurDynamique);
                    // The current managed thread id is used as the key here and for the climate,
                    // near environment and extensions manager below. This keeps the objects
                    // registered for one run under a single key.
                    m_Cadenceur.Index = Thread.CurrentThread.ManagedThreadId;
                    // The cadenceur stays in the static pool until RemovePools runs, which happens
                    // after the loop and again in the finally block.
                    COMETH_PoolDeCadenceur.AddCadenceur(m_Cadenceur);

                    // Attachement du climat du projet courant
                    mClimat = new COMETH_ClimatDuProjetCourant(m_Cadenceur.Duree_Simul.Valeur, true);
                    // The climate is sized from the cadenceur's simulation length, so the
                    // cadenceur must be created first.
                    mClimat.Index = Thread.CurrentThread.ManagedThreadId;
                    COMETH_PoolDeClimat.AddClimat(mClimat);

                    // Attachement de l'environnement proche du projet courant
                    COMETH_Environnement_ProcheDuProjetCourant lEnvProx = new COMETH_Environnement_ProcheDuProjetCourant();
                    lEnvProx.Index = Thread.CurrentThread.ManagedThreadId;
                    // The near environment is removed from its pool at the end of each pass,
                    // before the next one registers a new one.
                    COMETH_Environnement_Proche.AddEnvironnementProche(lEnvProx);

                    // Instance des extensions
                    COMETH.ExtensionsManager.ExtensionsManager lExtensionsManager = new COMETH.ExtensionsManager.ExtensionsManager(Thread.CurrentThread.ManagedThreadId);
                    // A new extensions manager is registered for each simulation under the same
                    // thread key.
                    COMETH.ExtensionsManager.COMETH_Pool_ExtensionsManager.AddExtensionsManager(lExtensionsManager);

                    // Associations dans le cadenceur
                    m_Cadenceur.Attach(mClimat);
                    // The climate and the near environment are attached to the cadenceur before
                    // the engine runs, so they advance with its time steps.
                    m_Cadenceur.Attach(lEnvProx);

                    // Post-traitement sur la topologie construite
                    if (lPostPro_RT == null)
                    {
                        // Only one PostPro_RT is created for the whole loop. Every simulation's
                        // results therefore go into the same output structure instead of separate
                        // ones.
                        lPostPro_RT = new PostPro_RT.PostPro_RT();
                        PostPro_RT.COMETH_Pool_PostPro_RT.Add_PostPro_RT(lPostPro_RT);
                    }


                    // creation des data de sortie projet si pas encore existantes
                    if (_SortieProjet == null)
                    {
                        // Built from the project on the first pass only. The next statement then
                        // reads the same root from the pool on every pass.
                        _SortieProjet = PostPro_RT.COMETH_Pool_PostPro_RT.PostPro_RT.Creation_Data_Sortie(aData_Projet);
                    }

                    //recup de la racine de la data de sortie projet
                    _SortieProjet = PostPro_RT.COMETH_Pool_PostPro_RT.PostPro_RT.DataSortieProjet;

                    // Création de la facade Externe
                    COMETH.COMETH_Facade lCalcul_RT = new COMETH.COMETH_Facade("Extensions");

                    #region climatisation suivant la methode utilisée

                    // CalculB, CalculC, CalculD and CalculD_CE1 use the ThBC climate factory, and
                    // their winter climate zone is copied into the output. All E modes go to the
                    // else branch. There the zone is read before SetUpClimat, while here it is
                    // read after.
                    if (aData_Projet.Simu.Mode_Calcul_RT == E_Mode_de_calcul.CalculB ||
                        aData_Projet.Simu.Mode_Calcul_RT == E_Mode_de_calcul.CalculC ||
                        aData_Projet.Simu.Mode_Calcul_RT == E_Mode_de_calcul.CalculD ||
                        aData_Projet.Simu.Mode_Calcul_RT == E_Mode_de_calcul.CalculD_CE1
                        )
                    {
                        Factory_RT2012_Calcul_ThBC lFactory_Climat = new Factory_RT2012_Calcul_ThBC(aData_Projet.Simu);
                        lFactory_Climat.SetUpClimat();

                        // The zone is kept in the RT_DonneesSimulations singleton, which the
                        // RemovePools override below discards.
                        RT_DonneesSimulations.Instance.Zone_Climatique_ThBC = lFactory_Climat.Zone_Climatique_Th_BC;

                        // Recuperation dans la classe sortie
                        _SortieProjet.Zone_Climatique_Hiver = RT_DonneesSimulations.Instance.Zone_Climatique_ThBC.ToString();
                    }
                    else
                    {
                        // The ThE factory is used for the E modes. It only supplies the cooling
                        // zone and builds the weather file, and writes no zone into the output.
                        Factory_RT2012_Calcul_ThE lFactoryClimatE = new Factory_RT2012_Calcul_ThE(aData_Projet.Simu);

                        // Recuperation de la zone clim de refroidissement
                        RT_DonneesSimulations.Instance.Zone_Climatique_ThBC = lFactoryClimatE.Zone_Climatique_Th_BC;

                        // Creation du fichier meteo 
                        lFactoryClimatE.SetUpClimat();
                    }
                    #endregion

                    // Conversion du formalisme Topbase dans le formalisme COMETH
                    lCalcul_RT.Data_Entree_Projet = new Prepro_RT_Service().Convert(aData_Projet);

                    // Reset du cadenceur
                    m_Cadenceur.Reset();

                    // A new PostPro_COMETH is added to its pool on every pass, after the converted
                    // input is in place and the cadenceur has been reset.
                    RT2012.PostPro_RT.COMETH_Pool_PostPro_COMETH.Add_PostPro_RT(new PostPro_RT.PostPro_COMETH());

                    // Traitement des donnees d'entree
                    if (m_Cancel) return null;

                    try
                    {
                        // The cadenceur is reset again only when the engine run returns normally.
                        lCalcul_RT.Run();
                        m_Cadenceur.Reset();
                    }
                    catch (Exception aEx)
                    {
                        // Failures of a simulation that carries a sensitivity option are tolerated
                        // unless the message matches one of the cases below. Conventional runs
                        // rethrow every exception. In Th_BCE and Th_BCDE lists, the B variants
                        // always carry the Bbio-without-solar option, so they take this tolerant
                        // branch even when the project chose no sensitivity.
                        if (aData_Projet.Simu.Option_Sensibilite != E_Option_Sensibilite.Sans_Etude_Sensibilite)
                        {
                            switch (aEx.Message)
                            {
                                // Matching uses exact message text, so any change to these strings
                                // in the engine means those errors are no longer rethrown.
                                case "Les besoins conventionnels en chauffage et/ou ECS de la génération ne peuvent pas être assurés par les générateurs définis (nombre d'heures à puissance fournie insuffisante supérieur à 72h). Vérifier la saisie des puissances fournies, coefficients de performance et limites de fonctionnements des générateurs de cette génération.":
                                case "Les besoins conventionnels en refroidissement de la génération ne peuvent pas être assurés par les générateurs définis (nombre d'heures à puissance fournie insuffisante supérieur à 72h). Vérifier la saisie des puissances fournies, coefficients de performance et limites de fonctionnements des générateurs de cette génération.":
                                case "Dans la baie, Tlid ne peut pas être supérieur a Tli.":
                                case "Dans la protection mobile de la baie, Tlid_ap ne peut pas être supérieur a Tli_ap.":
                                case "Sur les 168 dernières heures, le ballon n'a jamais atteint sa température de consigne)":
                                case "Theta_star aberrant":
                                    {
                                        throw aEx;
                                    }
                                default:
                                    {
                                        // Any other exception is dropped and the loop moves on.
                                        // Whether this simulation still adds results depends only
                                        // on IsCompleted below.
                                        break;
                                    }
                            }
                        }
                        else
                        {
                            throw;
                        }

                    }

                    // Only a completed engine run feeds its output into the shared output object.
                    // Each run adds to what earlier passes left there, unless a reset below clears
                    // it.
                    if (lCalcul_RT.IsCompleted)
                        PostPro_RT.COMETH_Pool_PostPro_RT.PostPro_RT.Run(aData_Projet, _SortieProjet, lCalcul_RT.Data_Sortie_Projet);// Ajout des resultats dans les data de sortie

                    // Ajout de la version RT2012 en sortie
                    aData_Projet.Version = Assembly.GetExecutingAssembly().GetName().Version.ToString();
                    // The executing assembly's version is written on every pass into both the
                    // input project and the output.
                    _SortieProjet.Version = Assembly.GetExecutingAssembly().GetName().Version.ToString();

                    // Réinitialisation des données de départ pour chaque boucle
                    aData_Projet.Simu.Mode = lModeDepart;

                    //RAZ des collections physiquement stockées dans la data de sortie
                    //sauf pour les generateurs avec les iterations
                    if (aData_Projet.Simu.Type_Etude_Sensibilite != E_Type_Etude_Sensibilite.Etude_Conventionnelle &&
                        (!(lModeIter_Conventionnel_BC == E_Mode_Calcul_E.Calcul_ThRef_ThEB_ThEC && (aData_Projet.Simu.Mode_Calcul_RT == E_Mode_de_calcul.CalculE_Ete ||
                                    aData_Projet.Simu.Mode_Calcul_RT == E_Mode_de_calcul.CalculE_Hiver))))
                    {
                        // For non-conventional simulations the output collections are reset after
                        // the run. The exception is an E summer or winter run when the BC
                        // iteration mode is ThRef_ThEB_ThEC. Example: a CalculC sensitivity
                        // variant with the BC mode at ThRef_ThEC matches the condition, so its
                        // collections are cleared.
                        _SortieProjet.Init_Collections();
                    }

                    if (aData_Projet.Simu.Type_Etude_Sensibilite != E_Type_Etude_Sensibilite.Etude_Conventionnelle &&
                        (!(lModeIter_Conventionnel_D == E_Mode_Calcul_D.Calcul_ThDB_ThDC && (aData_Projet.Simu.Mode_Calcul_RT == E_Mode_de_calcul.CalculD ||
                                    aData_Projet.Simu.Mode_Calcul_RT == E_Mode_de_calcul.CalculD_CE1))))
                    {
                        // This is the same rule for D. Non-conventional runs are reset unless the
                        // D iteration mode is ThDB_ThDC and the run is CalculD or CalculD_CE1.
                        _SortieProjet.Init_Collections();
                    }

                    // Enlever la référence de l'environnement proche
                    COMETH_Environnement_Proche.RemoveEnvironnement_Proche();

                    // The engine facade is cleared before the reference is dropped, so the next
                    // pass starts from a new facade.
                    lCalcul_RT.Clear();

                    lCalcul_RT = null;
                    #endregion
                } // end foreach

                // Remet en place l'option de sensibilité
                aData_Projet.Simu.Option_Sensibilite = lOptionSenDepart;
                // The pools are removed once the loop ends normally. The finally block below runs
                // RemovePools on every exit path.
                RemovePools();
            }
            catch
            {
               
                // The exception is rethrown unchanged. All cleanup happens in the finally block.
                throw;
            }
            finally
            {
                // This runs on normal completion, on a cancellation return and on an exception, so
                // pool removal and handler detachment happen every time.
                RemovePools();

                Status.ReceiveStatusMessage -= Status_ReceiveStatusMessage;
                Status.ReceiveTimeStep -= Status_ReceiveTimeStep;
            }
            // The return value is null when cancelled, and the public Run_From_* callers then
            // skip writing the output file.
            if (m_Cancel) return null;

            // Reached only when the loop was not cancelled. By then Simu.Mode is back to the
            // starting mode, which selects the checks below.
            CheckStructureCoherenceInputVsOutput(aData_Projet, _SortieProjet);

            return _SortieProjet;
        }

        /// <summary>
        /// Throws when an output collection that the top-level mode should fill does not hold one
        /// entry per input building. Example: two input buildings in Th_BCE, with B and C holding 2
        /// but E holding 1, throws the message ending "pour E (1)".
        /// </summary>
        private void CheckStructureCoherenceInputVsOutput(RT_Data_Projet aData_Projet, RT_Data_Sortie_Projet lRT_Data_Sortie_Projet)
        {
            // All four output counts are read up front, including those the current mode does not
            // check.
            int lNbrBatParInput = aData_Projet.Batiment_Collection.Count;
            int lNbrBatParOutputB = lRT_Data_Sortie_Projet.Data_Sortie_Batiment_B_Collection.Count;
            int lNbrBatParOutputC = lRT_Data_Sortie_Projet.Data_Sortie_Batiment_C_Collection.Count;
            int lNbrBatParOutputE = lRT_Data_Sortie_Projet.Data_Sortie_Batiment_E_Collection.Count;
            int lNbrBatParOutputD = lRT_Data_Sortie_Projet.Data_Sortie_Batiment_D_Collection.Count;

            // The switch uses the top-level RT_Mode_de_calcul, not the per-simulation
            // E_Mode_de_calcul. Combined modes check each letter they produce, in the order B, C,
            // E, D.
            switch (aData_Projet.Simu.Mode)
            {
                case RT_Mode_de_calcul.Th_B:
                    if (lNbrBatParInput != lNbrBatParOutputB)
                        throw new Exception(string.Format("Le nombre de bâtiments en entrée ({0}) est différent de celui de sortie dans le mode {1} ({2})", lNbrBatParInput, aData_Projet.Simu.Mode, lNbrBatParOutputB));
                    break;
                case RT_Mode_de_calcul.Th_C:
                    if (lNbrBatParInput != lNbrBatParOutputC)
                        throw new Exception(string.Format("Le nombre de bâtiments en entrée ({0}) est différent de celui de sortie dans le mode {1} ({2})", lNbrBatParInput, aData_Projet.Simu.Mode, lNbrBatParOutputC));
                    break;
                case RT_Mode_de_calcul.Th_E:
                    if (lNbrBatParInput != lNbrBatParOutputE)
                        throw new Exception(string.Format("Le nombre de bâtiments en entrée ({0}) est différent de celui de sortie dans le mode {1} ({2})", lNbrBatParInput, aData_Projet.Simu.Mode, lNbrBatParOutputE));
                    break;
                case RT_Mode_de_calcul.Th_BCE:
                    if (lNbrBatParInput != lNbrBatParOutputB)
                        throw new Exception(string.Format("Le nombre de bâtiments en entrée ({0}) est différent de celui de sortie dans le mode {1} pour B ({2})", lNbrBatParInput, aData_Projet.Simu.Mode, lNbrBatParOutputB));
                    if (lNbrBatParInput != lNbrBatParOutputC)
                        throw new Exception(string.Format("Le nombre de bâtiments en entrée ({0}) est différent de celui de sortie dans le mode {1} pour C ({2})", lNbrBatParInput, aData_Projet.Simu.Mode, lNbrBatParOutputC));
                    if (lNbrBatParInput != lNbrBatParOutputE)
                        throw new Exception(string.Format("Le nombre de bâtiments en entrée ({0}) est différent de celui de sortie dans le mode {1} pour E ({2})", lNbrBatParInput, aData_Projet.Simu.Mode, lNbrBatParOutputE));
                    break;
                case RT_Mode_de_calcul.Th_D:
                    if (lNbrBatParInput != lNbrBatParOutputD)
                        throw new Exception(string.Format("Le nombre de bâtiments en entrée ({0}) est différent de celui de sortie dans le mode {1} ({2})", lNbrBatParInput, aData_Projet.Simu.Mode, lNbrBatParOutputD));
                    break;
                case RT_Mode_de_calcul.Th_BCDE:
                    if (lNbrBatParInput != lNbrBatParOutputB)
                        throw new Exception(string.Format("Le nombre de bâtiments en entrée ({0}) est différent de celui de sortie dans le mode {1} pour B ({2})", lNbrBatParInput, aData_Projet.Simu.Mode, lNbrBatParOutputB));
                    if (lNbrBatParInput != lNbrBatParOutputC)
                        throw new Exception(string.Format("Le nombre de bâtiments en entrée ({0}) est différent de celui de sortie dans le mode {1} pour C ({2})", lNbrBatParInput, aData_Projet.Simu.Mode, lNbrBatParOutputC));
                    if (lNbrBatParInput != lNbrBatParOutputE)
                        throw new Exception(string.Format("Le nombre de bâtiments en entrée ({0}) est différent de celui de sortie dans le mode {1} pour E ({2})", lNbrBatParInput, aData_Projet.Simu.Mode, lNbrBatParOutputE));
                    if (lNbrBatParInput != lNbrBatParOutputD)
                        throw new Exception(string.Format("Le nombre de bâtiments en entrée ({0}) est différent de celui de sortie dans le mode {1} pour D ({2})", lNbrBatParInput, aData_Projet.Simu.Mode, lNbrBatParOutputD));
                    break;
                default:
                    // Mode values with no case here skip the check.
                    break;
            }
        }

        /// <summary>
        /// Méthode permettant de lancer le moteur à partir d'un fichier XML contenant 
        /// </summary>
        /// <param name="aXML_File_Path">Chemin du fichier XML</param>
        public RT_Data_Sortie_Projet Run_From_XMLFile(string aXML_File_Path)
        {

            // Only an exact empty string gets this message. A null path passes this test and then
            // fails File.Exists, which returns false for null, so it gets the "does not exist"
            // message instead.
            if (aXML_File_Path == "")
                throw new InputDataException("Vous n'avez pas spécifié le chemin de votre fichier d'entrée !");

            if (!File.Exists(aXML_File_Path))
                throw new InputDataException("Le fichier que vous avez spécifié n'existe pas");

            RT_Data_Projet lData_Projet = new RT_Data_Projet();
            // The project is built only from the file. Load errors come out of Load_From_XMLFile
            // before Run starts, so no pool is filled.
            lData_Projet.Load_From_XMLFile(aXML_File_Path);

            // The input file is written whenever auto-writing is on, even after a cancellation.
            // The output file is written only when Run returned a result.
            var _SortieProjet = Run(lData_Projet);
            if (m_Is_AutoWriting_XMLFile)
            {
                lData_Projet.Write_XMLFile(mDirectoryOutpuPath, "Entree.xml");
            }  
            if (m_Is_AutoWriting_XMLFile && _SortieProjet != null)
            {
                XElement lSortie_Eltree = _SortieProjet.GetXelement();

                XElement lEntree_Eltree = lData_Projet.GetXelement();

                // The hash is computed from the input and output XML trees. It is stored on the
                // output as HashKey and passed to the writer. The input tree is taken after Run,
                // so it reflects changes Run made to the project, such as the version.
                string hash_json = CryptoTool.HashRT.Run(lEntree_Eltree, lSortie_Eltree);
                _SortieProjet.HashKey = hash_json;
                _SortieProjet.Write_XMLFile(mDirectoryOutpuPath, hash_json, "Sortie.xml");
            }
            
            return _SortieProjet;
        }

        /// <summary>
        /// Méthode permettant de lancer le moteur
        /// </summary>
        /// <param name="aData_Projet">Objet de type RT_Data_Projet</param>
        public RT_Data_Sortie_Projet Run_From_Project_Variant(object aData_Projet)
        {
            // Takes an untyped argument so that callers using the COM interface declared on the
            // class can pass the project. Null and wrong types both raise InputDataException.
            if (aData_Projet == null)
                throw new InputDataException("Le calcul ne peut s'effectuer car votre projet est vide !");

            if (aData_Projet is RT_Data_Projet)
            {
                var _SortieProjet = Run((RT_Data_Projet)aData_Projet);
                if (m_Is_AutoWriting_XMLFile)
                {
                    ((RT_Data_Projet)aData_Projet).Write_XMLFile(mDirectoryOutpuPath, "Entree.xml");
                }  
                if (m_Is_AutoWriting_XMLFile && _SortieProjet != null)
                {
                    // No hash is computed on this path. The writer gets an empty hash argument and
                    // HashKey is left unset.
                    _SortieProjet.Write_XMLFile(mDirectoryOutpuPath, "", "Sortie.xml");
                }
                return _SortieProjet;
            }
            else
                throw new InputDataException("Votre objet passé en paramètre n'est pas un objet de type RT_Data_Project");
        }

        /// <summary>
        /// Méthode permettant de lancer le moteur
        /// </summary>
        /// <param name="aData_Projet">Objet de type RT_Data_Project</param>
        public RT_Data_Sortie_Projet Run_From_Project(RT_Data_Projet aData_Projet)
        {
            // Same null check as Run itself, so a null project is rejected before base.Run or any
            // other work.
            if (aData_Projet == null)
                throw new InputDataException("Le calcul ne peut s'effectuer car votre projet est vide !");

            // Run may return null after a cancellation, so the output is written only when a
            // result exists.
            var _lSortieProjet = Run(aData_Projet);

            if (m_Is_AutoWriting_XMLFile)
            {
                aData_Projet.Write_XMLFile(mDirectoryOutpuPath, "Entree.xml");
            }
            if (m_Is_AutoWriting_XMLFile && _lSortieProjet != null)
            {
                XElement lSortie_Eltree = _lSortieProjet.GetXelement();

                XElement lEntree_Eltree = aData_Projet.GetXelement();

                // The hash is computed and passed to the writer, but unlike Run_From_XMLFile it is
                // not stored in the output's HashKey.
                string hash_json = CryptoTool.HashRT.Run(lEntree_Eltree, lSortie_Eltree);
                _lSortieProjet.Write_XMLFile(mDirectoryOutpuPath, hash_json, "Sortie.xml");
            }
            

            return _lSortieProjet;
        }


        /// <summary>
        /// Walks every group of every zone of every building. Flags are only ever set to true, so
        /// an empty project leaves all three false. Example: groups (CE1, Oui) and (CE2) give
        /// climatised CE1 true, CE2 true and non-climatised CE1 false.
        /// </summary>
        private static void DetectGroupe(RT_Data_Projet aRT_Data_Projet, out bool HasGroupe_CE1NonClimatise, out bool HasGroupe_CE1Climatise, out bool HasGroupe_CE2)
        {
            HasGroupe_CE1NonClimatise = false;
            HasGroupe_CE1Climatise = false;
            HasGroupe_CE2 = false;
            foreach (RT_Data_Batiment lRT_Data_Batiment in aRT_Data_Projet.Batiment_Collection)
            {
                foreach (RT_Data_Zone lRT_Data_Zone in lRT_Data_Batiment.Zone_Collection)
                {
                    foreach (RT_Data_Groupe lRT_Data_Groupe in lRT_Data_Zone.Groupe_Collection)
                    {
                        if (lRT_Data_Groupe.Categorie_Ce1_Ce2 == E_Categorie_Ce1_Ce2.CE1)
                        {
                            // Any value other than Oui counts as non-climatised. Groups in neither
                            // category set no flag.
                            if (lRT_Data_Groupe.Is_Climatise == RT_Oui_Non.Oui)
                                HasGroupe_CE1Climatise = true;
                            else
                                HasGroupe_CE1NonClimatise = true;
                        }
                        else if (lRT_Data_Groupe.Categorie_Ce1_Ce2 == E_Categorie_Ce1_Ce2.CE2)
                            HasGroupe_CE2 = true;
                    }
                }
            }
        }

        /// <summary>
        /// Builds the ordered list of simulations for the project's mode and sensitivity option.
        /// Enum-driven sensitivity variants are added first and the conventional runs last. Each
        /// variant gets its own RT_Data_Simu, which Run copies into the project's Simu one at a
        /// time.
        /// </summary>
        private List<RT_Data_Simu> Set_Calcul_Iteration(RT_Data_Projet aRT_Data_Projet, bool HasGroupe_CE1Climatise, bool HasGroupe_CE1NonClimatise, bool HasGroupe_CE2)
        {


            List<RT_Data_Simu> lAllMethodsOfCalcul_ForOneProject = new List<RT_Data_Simu>();
            // Détection de l'option de sensibilité
            E_Option_Sensibilite lOptionDeSensibilite = aRT_Data_Projet.Simu.Option_Sensibilite;

            #region switch avec les modes de calcul et les options de sensbilité
            // Any mode not listed here throws at the default case, so Run gets no simulation list.
            switch (aRT_Data_Projet.Simu.Mode)
            {
                case RT_Mode_de_calcul.Th_B:
                    if (lOptionDeSensibilite == E_Option_Sensibilite.Sans_Etude_Sensibilite)
                    {
                        RT_Data_Simu lSimu = new RT_Data_Simu();
                        lSimu.Mode_Calcul_RT = E_Mode_de_calcul.CalculB;
                        lSimu.Option_Sensibilite = lOptionDeSensibilite;
                        lSimu.Type_Etude_Sensibilite = E_Type_Etude_Sensibilite.Etude_Conventionnelle;
                        lAllMethodsOfCalcul_ForOneProject.Add(lSimu);
                    }
                    else if (lOptionDeSensibilite == E_Option_Sensibilite.Etude_Sensibilite_Bbio_Sans_Apport_Solaire_Lumineux)
                    {
                        // Adds one CalculB simulation per value of the variant enum. Casting an
                        // enum to E_Type_Etude_Sensibilite keeps the underlying number, so these
                        // values must match members of that enum.
                        foreach (E_Type_Etude_Sensibilite_B_Ss_Apport_Sol_Lum itemam in Enum.GetValues(typeof(E_Type_Etude_Sensibilite_B_Ss_Apport_Sol_Lum)))
                        {
                            RT_Data_Simu lSimu = new RT_Data_Simu();
                            lSimu.Mode_Calcul_RT = E_Mode_de_calcul.CalculB;
                            lSimu.Option_Sensibilite = lOptionDeSensibilite;
                            lSimu.Type_Etude_Sensibilite = (RT2012.Extensions.E_Type_Etude_Sensibilite)itemam;
                            lAllMethodsOfCalcul_ForOneProject.Add(lSimu);
                        }
                        // The conventional B run comes after the variants and is marked without
                        // sensitivity, so Run handles it with the static cadenceur and the strict
                        // error rule.
                        RT_Data_Simu lSimuBC = new RT_Data_Simu();
                        lSimuBC.Mode_Calcul_RT = E_Mode_de_calcul.CalculB;
                        lSimuBC.Option_Sensibilite = E_Option_Sensibilite.Sans_Etude_Sensibilite;
                        lSimuBC.Type_Etude_Sensibilite = E_Type_Etude_Sensibilite.Etude_Conventionnelle;
                        lAllMethodsOfCalcul_ForOneProject.Add(lSimuBC);
                    }
                    else if (lOptionDeSensibilite == E_Option_Sensibilite.Etude_Sensibilite_Bbio)
                    {
                        // The Bbio option runs both variant enums, the ones without solar and
                        // light gains and then the B ones, before the conventional B run.
                        foreach (E_Type_Etude_Sensibilite_B_Ss_Apport_Sol_Lum itemam in Enum.GetValues(typeof(E_Type_Etude_Sensibilite_B_Ss_Apport_Sol_Lum)))
                        {
                            RT_Data_Simu lSimu = new RT_Data_Simu();
                            lSimu.Mode_Calcul_RT = E_Mode_de_calcul.CalculB;
                            lSimu.Option_Sensibilite = lOptionDeSensibilite;
                            lSimu.Type_Etude_Sensibilite = (RT2012.Extensions.E_Type_Etude_Sensibilite)itemam;
                            lAllMethodsOfCalcul_ForOneProject.Add(lSimu);
                        }
                        foreach (E_Type_Etude_Sensibilite_B item in Enum.GetValues(typeof(E_Type_Etude_Sensibilite_B)))
                        {
                            RT_Data_Simu lSimu = new RT_Data_Simu();
                            lSimu.Mode_Calcul_RT = E_Mode_de_calcul.CalculB;
                            lSimu.Option_Sensibilite = lOptionDeSensibilite;
                            lSimu.Type_Etude_Sensibilite = (RT2012.Extensions.E_Type_Etude_Sensibilite)item;
                            lAllMethodsOfCalcul_ForOneProject.Add(lSimu);
                        }
                        RT_Data_Simu lSimuBC = new RT_Data_Simu();
                        lSimuBC.Mode_Calcul_RT = E_Mode_de_calcul.CalculB;
                        lSimuBC.Option_Sensibilite = E_Option_Sensibilite.Sans_Etude_Sensibilite;
                        lSimuBC.Type_Etude_Sensibilite = E_Type_Etude_Sensibilite.Etude_Conventionnelle;
                        lAllMethodsOfCalcul_ForOneProject.Add(lSimuBC);
                    }
                    else
                    {
                        // Options other than the three handled above are rejected for Th_B, which
                        // stops Run before any simulation.
                        throw new Exception("Impossible d'avoir E_Option_Sensibilite différent de 0,1,2 en mode ThB seul !");
                    }
                    break;
                case RT_Mode_de_calcul.Th_C:
                    // Th_C accepts only the no-sensitivity option and yields exactly one CalculC
                    // run.
                    if (lOptionDeSensibilite == E_Option_Sensibilite.Sans_Etude_Sensibilite)
                    {
                        RT_Data_Simu lSimu = new RT_Data_Simu();
                        lSimu.Mode_Calcul_RT = E_Mode_de_calcul.CalculC;
                        lSimu.Option_Sensibilite = lOptionDeSensibilite;
                        lSimu.Type_Etude_Sensibilite = E_Type_Etude_Sensibilite.Etude_Conventionnelle;
                        lAllMethodsOfCalcul_ForOneProject.Add(lSimu);
                    }
                    else
                    {
                        // Any sensitivity option is rejected in Th_C.
                        throw new Exception("Impossible d'avoir E_Option_Sensibilite différent de 0 en mode ThC seul !");
                    }
                    break;
                case RT_Mode_de_calcul.Th_E:
                    if (lOptionDeSensibilite == E_Option_Sensibilite.Sans_Etude_Sensibilite)
                    {
                        // The E CE1 run is added when at least one CE1 group exists, whether
                        // climatised or not.
                        if (HasGroupe_CE1NonClimatise || HasGroupe_CE1Climatise)
                        {
                            RT_Data_Simu lSimu = new RT_Data_Simu();
                            lSimu.Mode_Calcul_RT = E_Mode_de_calcul.CalculE_CE1;
                            lSimu.Option_Sensibilite = lOptionDeSensibilite;
                            lSimu.Type_Etude_Sensibilite = E_Type_Etude_Sensibilite.Etude_Conventionnelle;
                            lAllMethodsOfCalcul_ForOneProject.Add(lSimu);
                        }
                        // The winter run depends only on non-climatised CE1 groups.
                        if (HasGroupe_CE1NonClimatise)
                        {
                            RT_Data_Simu lSimu = new RT_Data_Simu();
                            lSimu.Mode_Calcul_RT = E_Mode_de_calcul.CalculE_Hiver;
                            lSimu.Option_Sensibilite = lOptionDeSensibilite;
                            lSimu.Type_Etude_Sensibilite = E_Type_Etude_Sensibilite.Etude_Conventionnelle;
                            lAllMethodsOfCalcul_ForOneProject.Add(lSimu);
                        }
                        // The summer run is added for climatised CE1 or CE2 groups. Example: a
                        // project with CE2 groups only gets a single CalculE_Ete simulation.
                        if (HasGroupe_CE1Climatise || HasGroupe_CE2)
                        {
                            RT_Data_Simu lSimu = new RT_Data_Simu();
                            lSimu.Mode_Calcul_RT = E_Mode_de_calcul.CalculE_Ete;
                            lSimu.Option_Sensibilite = lOptionDeSensibilite;
                            lSimu.Type_Etude_Sensibilite = E_Type_Etude_Sensibilite.Etude_Conventionnelle;
                            lAllMethodsOfCalcul_ForOneProject.Add(lSimu);
                        }
                    }
                    else
                    {
                        throw new Exception("Impossible d'avoir E_Option_Sensibilite différent de 0 en mode ThE seul !");
                    }
                    break;
                case RT_Mode_de_calcul.Th_D:
                    if (lOptionDeSensibilite == E_Option_Sensibilite.Sans_Etude_Sensibilite)
                    {
                        // Th_D always runs CalculD, and adds CalculD_CE1 when any CE1 group
                        // exists, so it yields one or two simulations.
                        RT_Data_Simu lSimu = new RT_Data_Simu();
                        lSimu.Mode_Calcul_RT = E_Mode_de_calcul.CalculD;
                        lSimu.Option_Sensibilite = lOptionDeSensibilite;
                        lSimu.Type_Etude_Sensibilite = E_Type_Etude_Sensibilite.Etude_Conventionnelle;
                        lAllMethodsOfCalcul_ForOneProject.Add(lSimu);

                        if (HasGroupe_CE1NonClimatise || HasGroupe_CE1Climatise)
                        {
                            RT_Data_Simu lSimu1 = new RT_Data_Simu();
                            lSimu1.Mode_Calcul_RT = E_Mode_de_calcul.CalculD_CE1;
                            lSimu1.Option_Sensibilite = lOptionDeSensibilite;
                            lSimu1.Type_Etude_Sensibilite = E_Type_Etude_Sensibilite.Etude_Conventionnelle;
                            lAllMethodsOfCalcul_ForOneProject.Add(lSimu1);
                        }
                    }
                    else
                    {
                        // Any sensitivity option is rejected in Th_D.
                        throw new Exception("Impossible d'avoir E_Option_Sensibilite différent de 0 en mode ThD seul !");
                    }
                    break;
                case RT_Mode_de_calcul.Th_BCE:
                    // No sensitivity and Bbio without solar gains give the same list. The B
                    // variants are always included, and their option is forced to Bbio without
                    // solar gains even if the project chose none.
                    if (lOptionDeSensibilite == E_Option_Sensibilite.Sans_Etude_Sensibilite || lOptionDeSensibilite == E_Option_Sensibilite.Etude_Sensibilite_Bbio_Sans_Apport_Solaire_Lumineux)
                    {
                        foreach (E_Type_Etude_Sensibilite_B_Ss_Apport_Sol_Lum itemam in Enum.GetValues(typeof(E_Type_Etude_Sensibilite_B_Ss_Apport_Sol_Lum)))
                        {
                            RT_Data_Simu lSimu = new RT_Data_Simu();
                            lSimu.Mode_Calcul_RT = E_Mode_de_calcul.CalculB;
                            lSimu.Option_Sensibilite = E_Option_Sensibilite.Etude_Sensibilite_Bbio_Sans_Apport_Solaire_Lumineux;
                            lSimu.Type_Etude_Sensibilite = (RT2012.Extensions.E_Type_Etude_Sensibilite)itemam;
                            lAllMethodsOfCalcul_ForOneProject.Add(lSimu);
                        }
                        // After the variants come the conventional B and C runs and then the E
                        // runs chosen by the group flags. Example: a project with only
                        // non-climatised CE1 groups gets the N variants, then B, C, E_CE1 and
                        // E_Hiver, for N + 4 simulations.
                        RT_Data_Simu lSimuB = new RT_Data_Simu();
                        lSimuB.Mode_Calcul_RT = E_Mode_de_calcul.CalculB;
                        lSimuB.Option_Sensibilite = E_Option_Sensibilite.Sans_Etude_Sensibilite;
                        lSimuB.Type_Etude_Sensibilite = E_Type_Etude_Sensibilite.Etude_Conventionnelle;
                        lAllMethodsOfCalcul_ForOneProject.Add(lSimuB);

                        RT_Data_Simu lSimuC = new RT_Data_Simu();
                        lSimuC.Mode_Calcul_RT = E_Mode_de_calcul.CalculC;
                        lSimuC.Option_Sensibilite = E_Option_Sensibilite.Sans_Etude_Sensibilite;
                        lSimuC.Type_Etude_Sensibilite = E_Type_Etude_Sensibilite.Etude_Conventionnelle;
                        lAllMethodsOfCalcul_ForOneProject.Add(lSimuC);
                        if (HasGroupe_CE1NonClimatise || HasGroupe_CE1Climatise)
                        {
                            RT_Data_Simu lSimu = new RT_Data_Simu();
                            lSimu.Mode_Calcul_RT = E_Mode_de_calcul.CalculE_CE1;
                            lSimu.Option_Sensibilite = E_Option_Sensibilite.Sans_Etude_Sensibilite;
                            lSimu.Type_Etude_Sensibilite = E_Type_Etude_Sensibilite.Etude_Conventionnelle;
                            lAllMethodsOfCalcul_ForOneProject.Add(lSimu);
                        }
                        if (HasGroupe_CE1NonClimatise)
                        {
                            RT_Data_Simu lSimu = new RT_Data_Simu();
                            lSimu.Mode_Calcul_RT = E_Mode_de_calcul.CalculE_Hiver;
                            lSimu.Option_Sensibilite = E_Option_Sensibilite.Sans_Etude_Sensibilite;
                            lSimu.Type_Etude_Sensibilite = E_Type_Etude_Sensibilite.Etude_Conventionnelle;
                            lAllMethodsOfCalcul_ForOneProject.Add(lSimu);
                        }
                        if (HasGroupe_CE1Climatise || HasGroupe_CE2)
                        {
                            RT_Data_Simu lSimu = new RT_Data_Simu();
                            lSimu.Mode_Calcul_RT = E_Mode_de_calcul.CalculE_Ete;
                            lSimu.Option_Sensibilite = E_Option_Sensibilite.Sans_Etude_Sensibilite;
                            lSimu.Type_Etude_Sensibilite = E_Type_Etude_Sensibilite.Etude_Conventionnelle;
                            lAllMethodsOfCalcul_ForOneProject.Add(lSimu);
                        }
                    }
                    else if (lOptionDeSensibilite == E_Option_Sensibilite.Etude_Sensibilite_Bbio)
                    {

                        // The Bbio option adds the B variant enum after the variants without solar
                        // gains. The conventional tail is the same as in the branch above.
                        foreach (E_Type_Etude_Sensibilite_B_Ss_Apport_Sol_Lum itemam in Enum.GetValues(typeof(E_Type_Etude_Sensibilite_B_Ss_Apport_Sol_Lum)))
                        {
                            RT_Data_Simu lSimu = new RT_Data_Simu();
                            lSimu.Mode_Calcul_RT = E_Mode_de_calcul.CalculB;
                            lSimu.Option_Sensibilite = lOptionDeSensibilite;
                            lSimu.Type_Etude_Sensibilite = (RT2012.Extensions.E_Type_Etude_Sensibilite)itemam;
                            lAllMethodsOfCalcul_ForOneProject.Add(lSimu);
                        }

                        foreach (E_Type_Etude_Sensibilite_B item in Enum.GetValues(typeof(E_Type_Etude_Sensibilite_B)))
                        {
                            RT_Data_Simu lSimu = new RT_Data_Simu();
                            lSimu.Mode_Calcul_RT = E_Mode_de_calcul.CalculB;
                            lSimu.Option_Sensibilite = lOptionDeSensibilite;
                            lSimu.Type_Etude_Sensibilite = (RT2012.Extensions.E_Type_Etude_Sensibilite)item;
                            lAllMethodsOfCalcul_ForOneProject.Add(lSimu);
                        }

                        RT_Data_Simu lSimuB = new RT_Data_Simu();
                        lSimuB.Mode_Calcul_RT = E_Mode_de_calcul.CalculB;
                        lSimuB.Option_Sensibilite = E_Option_Sensibilite.Sans_Etude_Sensibilite;
                        lSimuB.Type_Etude_Sensibilite = E_Type_Etude_Sensibilite.Etude_Conventionnelle;
                        lAllMethodsOfCalcul_ForOneProject.Add(lSimuB);

                        RT_Data_Simu lSimuC = new RT_Data_Simu();
                        lSimuC.Mode_Calcul_RT = E_Mode_de_calcul.CalculC;
                        lSimuC.Option_Sensibilite = E_Option_Sensibilite.Sans_Etude_Sensibilite;
                        lSimuC.Type_Etude_Sensibilite = E_Type_Etude_Sensibilite.Etude_Conventionnelle;
                        lAllMethodsOfCalcul_ForOneProject.Add(lSimuC);
                        if (HasGroupe_CE1NonClimatise || HasGroupe_CE1Climatise)
                        {
                            RT_Data_Simu lSimu = new RT_Data_Simu();
                            lSimu.Mode_Calcul_RT = E_Mode_de_calcul.CalculE_CE1;
                            lSimu.Option_Sensibilite = E_Option_Sensibilite.Sans_Etude_Sensibilite;
                            lSimu.Type_Etude_Sensibilite = E_Type_Etude_Sensibilite.Etude_Conventionnelle;
                            lAllMethodsOfCalcul_ForOneProject.Add(lSimu);
                        }
                        if (HasGroupe_CE1NonClimatise)
                        {
                            RT_Data_Simu lSimu = new RT_Data_Simu();
                            lSimu.Mode_Calcul_RT = E_Mode_de_calcul.CalculE_Hiver;
                            lSimu.Option_Sensibilite = E_Option_Sensibilite.Sans_Etude_Sensibilite;
                            lSimu.Type_Etude_Sensibilite = E_Type_Etude_Sensibilite.Etude_Conventionnelle;
                            lAllMethodsOfCalcul_ForOneProject.Add(lSimu);
                        }
                        if (HasGroupe_CE1Climatise || HasGroupe_CE2)
                        {
                            RT_Data_Simu lSimu = new RT_Data_Simu();
                            lSimu.Mode_Calcul_RT = E_Mode_de_calcul.CalculE_Ete;
                            lSimu.Option_Sensibilite = E_Option_Sensibilite.Sans_Etude_Sensibilite;
                            lSimu.Type_Etude_Sensibilite = E_Type_Etude_Sensibilite.Etude_Conventionnelle;
                            lAllMethodsOfCalcul_ForOneProject.Add(lSimu);
                        }
                    }
                    else if (lOptionDeSensibilite == E_Option_Sensibilite.Etude_Sensibilite_Complete)
                    {

                        // A complete study runs the B, C and E sensitivity variants before the
                        // conventional tail. Each block of variants keeps the project's option, so
                        // Run gives these simulations a dynamic cadenceur.
                        foreach (E_Type_Etude_Sensibilite_B_Ss_Apport_Sol_Lum itemam in Enum.GetValues(typeof(E_Type_Etude_Sensibilite_B_Ss_Apport_Sol_Lum)))
                        {
                            RT_Data_Simu lSimu = new RT_Data_Simu();
                            lSimu.Mode_Calcul_RT = E_Mode_de_calcul.CalculB;
                            lSimu.Option_Sensibilite = lOptionDeSensibilite;
                            lSimu.Type_Etude_Sensibilite = (RT2012.Extensions.E_Type_Etude_Sensibilite)itemam;
                            lAllMethodsOfCalcul_ForOneProject.Add(lSimu);
                        }

                        foreach (E_Type_Etude_Sensibilite_B item in Enum.GetValues(typeof(E_Type_Etude_Sensibilite_B)))
                        {
                            RT_Data_Simu lSimu = new RT_Data_Simu();
                            lSimu.Mode_Calcul_RT = E_Mode_de_calcul.CalculB;
                            lSimu.Option_Sensibilite = lOptionDeSensibilite;
                            lSimu.Type_Etude_Sensibilite = (RT2012.Extensions.E_Type_Etude_Sensibilite)item;
                            lAllMethodsOfCalcul_ForOneProject.Add(lSimu);
                        }

                        // The C variants come from their own enum and are cast into
                        // E_Type_Etude_Sensibilite by number, like the B ones.
                        foreach (E_Type_Etude_Sensibilite_C item in Enum.GetValues(typeof(E_Type_Etude_Sensibilite_C)))
                        {
                            RT_Data_Simu lSimu = new RT_Data_Simu();
                            lSimu.Mode_Calcul_RT = E_Mode_de_calcul.CalculC;
                            lSimu.Option_Sensibilite = lOptionDeSensibilite;
                            lSimu.Type_Etude_Sensibilite = (RT2012.Extensions.E_Type_Etude_Sensibilite)item;
                            lAllMethodsOfCalcul_ForOneProject.Add(lSimu);
                        }

                        // The E winter variants follow the same flag rule as the conventional
                        // winter run, and the summer variants follow the summer rule. A project
                        // with both kinds of group gets the full E enum twice.
                        if (HasGroupe_CE1NonClimatise)
                        {
                            foreach (E_Type_Etude_Sensibilite_E item in Enum.GetValues(typeof(E_Type_Etude_Sensibilite_E)))
                            {
                                RT_Data_Simu lSimu = new RT_Data_Simu();
                                lSimu.Mode_Calcul_RT = E_Mode_de_calcul.CalculE_Hiver;
                                lSimu.Option_Sensibilite = lOptionDeSensibilite;
                                lSimu.Type_Etude_Sensibilite = (RT2012.Extensions.E_Type_Etude_Sensibilite)item;
                                lAllMethodsOfCalcul_ForOneProject.Add(lSimu);
                            }
                        }
                        if (HasGroupe_CE1Climatise || HasGroupe_CE2)
                        {
                            foreach (E_Type_Etude_Sensibilite_E item in Enum.GetValues(typeof(E_Type_Etude_Sensibilite_E)))
                            {
                                RT_Data_Simu lSimu = new RT_Data_Simu();
                                lSimu.Mode_Calcul_RT = E_Mode_de_calcul.CalculE_Ete;
                                lSimu.Option_Sensibilite = lOptionDeSensibilite;
                                lSimu.Type_Etude_Sensibilite = (RT2012.Extensions.E_Type_Etude_Sensibilite)item;
                                lAllMethodsOfCalcul_ForOneProject.Add(lSimu);
                            }
                        }



                        // This conventional tail matches the other Th_BCE branches, so every
                        // option ends with the same reference runs.
                        RT_Data_Simu lSimuB = new RT_Data_Simu();
                        lSimuB.Mode_Calcul_RT = E_Mode_de_calcul.CalculB;
                        lSimuB.Option_Sensibilite = E_Option_Sensibilite.Sans_Etude_Sensibilite;
                        lSimuB.Type_Etude_Sensibilite = E_Type_Etude_Sensibilite.Etude_Conventionnelle;
                        lAllMethodsOfCalcul_ForOneProject.Add(lSimuB);

                        RT_Data_Simu lSimuC = new RT_Data_Simu();
                        lSimuC.Mode_Calcul_RT = E_Mode_de_calcul.CalculC;
                        lSimuC.Option_Sensibilite = E_Option_Sensibilite.Sans_Etude_Sensibilite;
                        lSimuC.Type_Etude_Sensibilite = E_Type_Etude_Sensibilite.Etude_Conventionnelle;
                        lAllMethodsOfCalcul_ForOneProject.Add(lSimuC);
                        if (HasGroupe_CE1NonClimatise || HasGroupe_CE1Climatise)
                        {
                            RT_Data_Simu lSimu = new RT_Data_Simu();
                            lSimu.Mode_Calcul_RT = E_Mode_de_calcul.CalculE_CE1;
                            lSimu.Option_Sensibilite = E_Option_Sensibilite.Sans_Etude_Sensibilite;
                            lSimu.Type_Etude_Sensibilite = E_Type_Etude_Sensibilite.Etude_Conventionnelle;
                            lAllMethodsOfCalcul_ForOneProject.Add(lSimu);
                        }
                        if (HasGroupe_CE1NonClimatise)
                        {
                            RT_Data_Simu lSimu = new RT_Data_Simu();
                            lSimu.Mode_Calcul_RT = E_Mode_de_calcul.CalculE_Hiver;
                            lSimu.Option_Sensibilite = E_Option_Sensibilite.Sans_Etude_Sensibilite;
                            lSimu.Type_Etude_Sensibilite = E_Type_Etude_Sensibilite.Etude_Conventionnelle;
                            lAllMethodsOfCalcul_ForOneProject.Add(lSimu);
                        }
                        if (HasGroupe_CE1Climatise || HasGroupe_CE2)
                        {
                            RT_Data_Simu lSimu = new RT_Data_Simu();
                            lSimu.Mode_Calcul_RT = E_Mode_de_calcul.CalculE_Ete;
                            lSimu.Option_Sensibilite = E_Option_Sensibilite.Sans_Etude_Sensibilite;
                            lSimu.Type_Etude_Sensibilite = E_Type_Etude_Sensibilite.Etude_Conventionnelle;
                            lAllMethodsOfCalcul_ForOneProject.Add(lSimu);
                        }
                    }
                    break;
                case RT_Mode_de_calcul.Th_BCDE:
                    // Same as the Th_BCE branch, with conventional D added after C. When CE1
                    // groups exist, D_CE1 and E_CE1 are added together in one block, before the
                    // winter and summer E runs.
                    if (lOptionDeSensibilite == E_Option_Sensibilite.Sans_Etude_Sensibilite || lOptionDeSensibilite == E_Option_Sensibilite.Etude_Sensibilite_Bbio_Sans_Apport_Solaire_Lumineux)
                    {
                        foreach (E_Type_Etude_Sensibilite_B_Ss_Apport_Sol_Lum itemam in Enum.GetValues(typeof(E_Type_Etude_Sensibilite_B_Ss_Apport_Sol_Lum)))
                        {
                            RT_Data_Simu lSimu = new RT_Data_Simu();
                            lSimu.Mode_Calcul_RT = E_Mode_de_calcul.CalculB;
                            lSimu.Option_Sensibilite = E_Option_Sensibilite.Etude_Sensibilite_Bbio_Sans_Apport_Solaire_Lumineux;
                            lSimu.Type_Etude_Sensibilite = (RT2012.Extensions.E_Type_Etude_Sensibilite)itemam;
                            lAllMethodsOfCalcul_ForOneProject.Add(lSimu);
                        }
                        RT_Data_Simu lSimuB = new RT_Data_Simu();
                        lSimuB.Mode_Calcul_RT = E_Mode_de_calcul.CalculB;
                        lSimuB.Option_Sensibilite = E_Option_Sensibilite.Sans_Etude_Sensibilite;
                        lSimuB.Type_Etude_Sensibilite = E_Type_Etude_Sensibilite.Etude_Conventionnelle;
                        lAllMethodsOfCalcul_ForOneProject.Add(lSimuB);

                        RT_Data_Simu lSimuC = new RT_Data_Simu();
                        lSimuC.Mode_Calcul_RT = E_Mode_de_calcul.CalculC;
                        lSimuC.Option_Sensibilite = E_Option_Sensibilite.Sans_Etude_Sensibilite;
                        lSimuC.Type_Etude_Sensibilite = E_Type_Etude_Sensibilite.Etude_Conventionnelle;
                        lAllMethodsOfCalcul_ForOneProject.Add(lSimuC);

                        // CalculD goes through the ThBC climate factory in Run, like B and C.
                        RT_Data_Simu lSimuD = new RT_Data_Simu();
                        lSimuD.Mode_Calcul_RT = E_Mode_de_calcul.CalculD;
                        lSimuD.Option_Sensibilite = E_Option_Sensibilite.Sans_Etude_Sensibilite;
                        lSimuD.Type_Etude_Sensibilite = E_Type_Etude_Sensibilite.Etude_Conventionnelle;
                        lAllMethodsOfCalcul_ForOneProject.Add(lSimuD);
                        // For a project with only CE2 groups, this block is skipped. The tail then
                        // ends with CalculD followed by CalculE_Ete.
                        if (HasGroupe_CE1NonClimatise || HasGroupe_CE1Climatise)
                        {
                            RT_Data_Simu lSimu = new RT_Data_Simu();
                            lSimu.Mode_Calcul_RT = E_Mode_de_calcul.CalculD_CE1;
                            lSimu.Option_Sensibilite = E_Option_Sensibilite.Sans_Etude_Sensibilite;
                            lSimu.Type_Etude_Sensibilite = E_Type_Etude_Sensibilite.Etude_Conventionnelle;
                            lAllMethodsOfCalcul_ForOneProject.Add(lSimu);

                            RT_Data_Simu lSimu1 = new RT_Data_Simu();
                            lSimu1.Mode_Calcul_RT = E_Mode_de_calcul.CalculE_CE1;
                            lSimu1.Option_Sensibilite = E_Option_Sensibilite.Sans_Etude_Sensibilite;
                            lSimu1.Type_Etude_Sensibilite = E_Type_Etude_Sensibilite.Etude_Conventionnelle;
                            lAllMethodsOfCalcul_ForOneProject.Add(lSimu1);
                        }
                        if (HasGroupe_CE1NonClimatise)
                        {
                            RT_Data_Simu lSimu = new RT_Data_Simu();
                            lSimu.Mode_Calcul_RT = E_Mode_de_calcul.CalculE_Hiver;
                            lSimu.Option_Sensibilite = E_Option_Sensibilite.Sans_Etude_Sensibilite;
                            lSimu.Type_Etude_Sensibilite = E_Type_Etude_Sensibilite.Etude_Conventionnelle;
                            lAllMethodsOfCalcul_ForOneProject.Add(lSimu);
                        }
                        if (HasGroupe_CE1Climatise || HasGroupe_CE2)
                        {
                            RT_Data_Simu lSimu = new RT_Data_Simu();
                            lSimu.Mode_Calcul_RT = E_Mode_de_calcul.CalculE_Ete;
                            lSimu.Option_Sensibilite = E_Option_Sensibilite.Sans_Etude_Sensibilite;
                            lSimu.Type_Etude_Sensibilite = E_Type_Etude_Sensibilite.Etude_Conventionnelle;
                            lAllMethodsOfCalcul_ForOneProject.Add(lSimu);
                        }
                    }
                    else if (lOptionDeSensibilite == E_Option_Sensibilite.Etude_Sensibilite_Bbio)
                    {

                        // The Bbio branch for Th_BCDE adds both B variant enums and then the same
                        // conventional tail as above.
                        foreach (E_Type_Etude_Sensibilite_B_Ss_Apport_Sol_Lum itemam in Enum.GetValues(typeof(E_Type_Etude_Sensibilite_B_Ss_Apport_Sol_Lum)))
                        {
                            RT_Data_Simu lSimu = new RT_Data_Simu();
                            lSimu.Mode_Calcul_RT = E_Mode_de_calcul.CalculB;
                            lSimu.Option_Sensibilite = lOptionDeSensibilite;
                            lSimu.Type_Etude_Sensibilite = (RT2012.Extensions.E_Type_Etude_Sensibilite)itemam;
                            lAllMethodsOfCalcul_ForOneProject.Add(lSimu);
                        }

                        foreach (E_Type_Etude_Sensibilite_B item in Enum.GetValues(typeof(E_Type_Etude_Sensibilite_B)))
                        {
                            RT_Data_Simu lSimu = new RT_Data_Simu();
                            lSimu.Mode_Calcul_RT = E_Mode_de_calcul.CalculB;
                            lSimu.Option_Sensibilite = lOptionDeSensibilite;
                            lSimu.Type_Etude_Sensibilite = (RT2012.Extensions.E_Type_Etude_Sensibilite)item;
                            lAllMethodsOfCalcul_ForOneProject.Add(lSimu);
                        }

                        RT_Data_Simu lSimuB = new RT_Data_Simu();
                        lSimuB.Mode_Calcul_RT = E_Mode_de_calcul.CalculB;
                        lSimuB.Option_Sensibilite = E_Option_Sensibilite.Sans_Etude_Sensibilite;
                        lSimuB.Type_Etude_Sensibilite = E_Type_Etude_Sensibilite.Etude_Conventionnelle;
                        lAllMethodsOfCalcul_ForOneProject.Add(lSimuB);

                        RT_Data_Simu lSimuC = new RT_Data_Simu();
                        lSimuC.Mode_Calcul_RT = E_Mode_de_calcul.CalculC;
                        lSimuC.Option_Sensibilite = E_Option_Sensibilite.Sans_Etude_Sensibilite;
                        lSimuC.Type_Etude_Sensibilite = E_Type_Etude_Sensibilite.Etude_Conventionnelle;
                        lAllMethodsOfCalcul_ForOneProject.Add(lSimuC);

                        RT_Data_Simu lSimuD = new RT_Data_Simu();
                        lSimuD.Mode_Calcul_RT = E_Mode_de_calcul.CalculD;
                        lSimuD.Option_Sensibilite = E_Option_Sensibilite.Sans_Etude_Sensibilite;
                        lSimuD.Type_Etude_Sensibilite = E_Type_Etude_Sensibilite.Etude_Conventionnelle;
                        lAllMethodsOfCalcul_ForOneProject.Add(lSimuD);
                        if (HasGroupe_CE1NonClimatise || HasGroupe_CE1Climatise)
                        {
                            RT_Data_Simu lSimu = new RT_Data_Simu();
                            lSimu.Mode_Calcul_RT = E_Mode_de_calcul.CalculD_CE1;
                            lSimu.Option_Sensibilite = E_Option_Sensibilite.Sans_Etude_Sensibilite;
                            lSimu.Type_Etude_Sensibilite = E_Type_Etude_Sensibilite.Etude_Conventionnelle;
                            lAllMethodsOfCalcul_ForOneProject.Add(lSimu);

                            RT_Data_Simu lSimu1 = new RT_Data_Simu();
                            lSimu1.Mode_Calcul_RT = E_Mode_de_calcul.CalculE_CE1;
                            lSimu1.Option_Sensibilite = E_Option_Sensibilite.Sans_Etude_Sensibilite;
                            lSimu1.Type_Etude_Sensibilite = E_Type_Etude_Sensibilite.Etude_Conventionnelle;
                            lAllMethodsOfCalcul_ForOneProject.Add(lSimu1);
                        }
                        if (HasGroupe_CE1NonClimatise)
                        {
                            RT_Data_Simu lSimu = new RT_Data_Simu();
                            lSimu.Mode_Calcul_RT = E_Mode_de_calcul.CalculE_Hiver;
                            lSimu.Option_Sensibilite = E_Option_Sensibilite.Sans_Etude_Sensibilite;
                            lSimu.Type_Etude_Sensibilite = E_Type_Etude_Sensibilite.Etude_Conventionnelle;
                            lAllMethodsOfCalcul_ForOneProject.Add(lSimu);
                        }
                        if (HasGroupe_CE1Climatise || HasGroupe_CE2)
                        {
                            RT_Data_Simu lSimu = new RT_Data_Simu();
                            lSimu.Mode_Calcul_RT = E_Mode_de_calcul.CalculE_Ete;
                            lSimu.Option_Sensibilite = E_Option_Sensibilite.Sans_Etude_Sensibilite;
                            lSimu.Type_Etude_Sensibilite = E_Type_Etude_Sensibilite.Etude_Conventionnelle;
                            lAllMethodsOfCalcul_ForOneProject.Add(lSimu);
                        }
                    }
                    else if (lOptionDeSensibilite == E_Option_Sensibilite.Etude_Sensibilite_Complete)
                    {

                        // The complete branch for Th_BCDE adds the B, C and E variants as in
                        // Th_BCE, then the conventional B, C, D and E runs.
                        foreach (E_Type_Etude_Sensibilite_B_Ss_Apport_Sol_Lum itemam in Enum.GetValues(typeof(E_Type_Etude_Sensibilite_B_Ss_Apport_Sol_Lum)))
                        {
                            RT_Data_Simu lSimu = new RT_Data_Simu();
                            lSimu.Mode_Calcul_RT = E_Mode_de_calcul.CalculB;
                            lSimu.Option_Sensibilite = lOptionDeSensibilite;
                            lSimu.Type_Etude_Sensibilite = (RT2012.Extensions.E_Type_Etude_Sensibilite)itemam;
                            lAllMethodsOfCalcul_ForOneProject.Add(lSimu);
                        }

                        foreach (E_Type_Etude_Sensibilite_B item in Enum.GetValues(typeof(E_Type_Etude_Sensibilite_B)))
                        {
                            RT_Data_Simu lSimu = new RT_Data_Simu();
                            lSimu.Mode_Calcul_RT = E_Mode_de_calcul.CalculB;
                            lSimu.Option_Sensibilite = lOptionDeSensibilite;
                            lSimu.Type_Etude_Sensibilite = (RT2012.Extensions.E_Type_Etude_Sensibilite)item;
                            lAllMethodsOfCalcul_ForOneProject.Add(lSimu);
                        }

                        foreach (E_Type_Etude_Sensibilite_C item in Enum.GetValues(typeof(E_Type_Etude_Sensibilite_C)))
                        {
                            RT_Data_Simu lSimu = new RT_Data_Simu();
                            lSimu.Mode_Calcul_RT = E_Mode_de_calcul.CalculC;
                            lSimu.Option_Sensibilite = lOptionDeSensibilite;
                            lSimu.Type_Etude_Sensibilite = (RT2012.Extensions.E_Type_Etude_Sensibilite)item;
                            lAllMethodsOfCalcul_ForOneProject.Add(lSimu);
                        }

                        // Winter variants are added only for non-climatised CE1 groups and summer
                        // variants only for climatised CE1 or CE2 groups, each covering every
                        // value of the E enum.
                        if (HasGroupe_CE1NonClimatise)
                        {
                            foreach (E_Type_Etude_Sensibilite_E item in Enum.GetValues(typeof(E_Type_Etude_Sensibilite_E)))
                            {
                                RT_Data_Simu lSimu = new RT_Data_Simu();
                                lSimu.Mode_Calcul_RT = E_Mode_de_calcul.CalculE_Hiver;
                                lSimu.Option_Sensibilite = lOptionDeSensibilite;
                                lSimu.Type_Etude_Sensibilite = (RT2012.Extensions.E_Type_Etude_Sensibilite)item;
                                lAllMethodsOfCalcul_ForOneProject.Add(lSimu);
                            }
                        }
                        if (HasGroupe_CE1Climatise || HasGroupe_CE2)
                        {
                            foreach (E_Type_Etude_Sensibilite_E item in Enum.GetValues(typeof(E_Type_Etude_Sensibilite_E)))
                            {
                                RT_Data_Simu lSimu = new RT_Data_Simu();
                                lSimu.Mode_Calcul_RT = E_Mode_de_calcul.CalculE_Ete;
                                lSimu.Option_Sensibilite = lOptionDeSensibilite;
                                lSimu.Type_Etude_Sensibilite = (RT2012.Extensions.E_Type_Etude_Sensibilite)item;
                                lAllMethodsOfCalcul_ForOneProject.Add(lSimu);
                            }
                        }



                        // The conventional runs come last, so in Run the collection resets after
                        // variant runs happen before these results are added.
                        RT_Data_Simu lSimuB = new RT_Data_Simu();
                        lSimuB.Mode_Calcul_RT = E_Mode_de_calcul.CalculB;
                        lSimuB.Option_Sensibilite = E_Option_Sensibilite.Sans_Etude_Sensibilite;
                        lSimuB.Type_Etude_Sensibilite = E_Type_Etude_Sensibilite.Etude_Conventionnelle;
                        lAllMethodsOfCalcul_ForOneProject.Add(lSimuB);

                        RT_Data_Simu lSimuC = new RT_Data_Simu();
                        lSimuC.Mode_Calcul_RT = E_Mode_de_calcul.CalculC;
                        lSimuC.Option_Sensibilite = E_Option_Sensibilite.Sans_Etude_Sensibilite;
                        lSimuC.Type_Etude_Sensibilite = E_Type_Etude_Sensibilite.Etude_Conventionnelle;
                        lAllMethodsOfCalcul_ForOneProject.Add(lSimuC);

                        RT_Data_Simu lSimuD = new RT_Data_Simu();
                        lSimuD.Mode_Calcul_RT = E_Mode_de_calcul.CalculD;
                        lSimuD.Option_Sensibilite = E_Option_Sensibilite.Sans_Etude_Sensibilite;
                        lSimuD.Type_Etude_Sensibilite = E_Type_Etude_Sensibilite.Etude_Conventionnelle;
                        lAllMethodsOfCalcul_ForOneProject.Add(lSimuD);
                        // D_CE1 and E_CE1 share one condition: at least one CE1 group, climatised
                        // or not.
                        if (HasGroupe_CE1NonClimatise || HasGroupe_CE1Climatise)
                        {
                            RT_Data_Simu lSimu = new RT_Data_Simu();
                            lSimu.Mode_Calcul_RT = E_Mode_de_calcul.CalculD_CE1;
                            lSimu.Option_Sensibilite = E_Option_Sensibilite.Sans_Etude_Sensibilite;
                            lSimu.Type_Etude_Sensibilite = E_Type_Etude_Sensibilite.Etude_Conventionnelle;
                            lAllMethodsOfCalcul_ForOneProject.Add(lSimu);

                            RT_Data_Simu lSimu1 = new RT_Data_Simu();
                            lSimu1.Mode_Calcul_RT = E_Mode_de_calcul.CalculE_CE1;
                            lSimu1.Option_Sensibilite = E_Option_Sensibilite.Sans_Etude_Sensibilite;
                            lSimu1.Type_Etude_Sensibilite = E_Type_Etude_Sensibilite.Etude_Conventionnelle;
                            lAllMethodsOfCalcul_ForOneProject.Add(lSimu1);
                        }
                        if (HasGroupe_CE1NonClimatise)
                        {
                            RT_Data_Simu lSimu = new RT_Data_Simu();
                            lSimu.Mode_Calcul_RT = E_Mode_de_calcul.CalculE_Hiver;
                            lSimu.Option_Sensibilite = E_Option_Sensibilite.Sans_Etude_Sensibilite;
                            lSimu.Type_Etude_Sensibilite = E_Type_Etude_Sensibilite.Etude_Conventionnelle;
                            lAllMethodsOfCalcul_ForOneProject.Add(lSimu);
                        }
                        if (HasGroupe_CE1Climatise || HasGroupe_CE2)
                        {
                            RT_Data_Simu lSimu = new RT_Data_Simu();
                            lSimu.Mode_Calcul_RT = E_Mode_de_calcul.CalculE_Ete;
                            lSimu.Option_Sensibilite = E_Option_Sensibilite.Sans_Etude_Sensibilite;
                            lSimu.Type_Etude_Sensibilite = E_Type_Etude_Sensibilite.Etude_Conventionnelle;
                            lAllMethodsOfCalcul_ForOneProject.Add(lSimu);
                        }

                    }
                    break;
                default:
                    // An unrecognised mode stops the calculation with an exception that Run's
                    // outer catch rethrows.
                    throw new Exception("Mode de calcul inconnu !");
            }
            #endregion
            // The caller iterates this list in order and reports its Count as the number of
            // simulations.
            return lAllMethodsOfCalcul_ForOneProject;
        }


        /// <summary>
        /// Removes the base pools, then discards the RT_DonneesSimulations singleton that holds the
        /// ThBC climate zone set for each simulation.
        /// </summary>
        protected override void RemovePools()
        {
 		    base.RemovePools();
            RT_DonneesSimulations.Remove_RT_DonneesSimulations();
        }

    #endregion

    }
}
