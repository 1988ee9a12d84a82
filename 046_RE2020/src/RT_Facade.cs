/*
 * Runs a building energy calculation for one input project, called through one of three public
 * entry points: an XML file path, a typed project, or an untyped object. Run first reads which
 * group categories the project holds, then builds a list of simulation passes from the calculation
 * mode and sensitivity option. For each pass it creates thread-indexed engine objects in shared
 * static pools, sets up climate data, converts the input, and runs the engine and post-processing.
 * It then fills one shared output object. After the loop it clears the pools and checks that the
 * number of output buildings matches the input for the chosen mode. The entry points may then
 * write input and output XML files.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Reflection;
using System.Threading;
using RE2020.Core;
using RE2020.Services.PostProcessing;

namespace RE2020;

/// <summary>
/// Facade specialised for this calculation: it turns one project into a list of engine passes and
/// gathers every pass into a single output object. State such as m_Cancel, m_Cadenceur, mClimat and
/// the output path comes from the base Facade and is shared by all passes of a run.
/// </summary>
[Serializable]
public class RT_Facade : Facade
{
    #region Properties

    /// <summary>
    /// Reports the version of the assembly that holds RT_Data_Projet, as returned by the runtime.
    /// It is read without the "E" marker that Run inserts into the version it stores on the input
    /// and output.
    /// </summary>
    public string VersionRE2020
    {
        // Assembly.GetAssembly resolves the assembly from the type's metadata, so no project
        // instance is needed to read the version.
        get { return Assembly.GetAssembly(typeof(RT_Data_Projet)).GetName().Version.ToString(); }
    }

    #endregion Properties

    #region Method

    /// <summary>
    /// Runs every pass for one project and returns the merged output, or null when m_Cancel is set.
    /// Each pass changes fields of aData_Projet.Simu, and the loop restores only Option_Sensibilite
    /// and Mode afterwards. Mode_Calcul_RT and Type_Etude_Sensibilite keep the values of the last
    /// pass.
    /// </summary>
    private RT_Data_Sortie_Projet Run(RT_Data_Projet aData_Projet)
    {
        // The base run comes first so that any state it prepares exists before the output folder
        // check and the loop below.
        base.Run(aData_Projet);

        RT_Data_Sortie_Projet _SortieProjet = null;
        // The output folder is created only when an output path is set and automatic XML writing
        // is on. This happens before the null check, so a null project can still create the
        // folder.
        if (OutputPath != string.Empty && Is_AutoWriting_XMLFile)
            CreateOutputsDir();

        try
        {
            // A null project is rejected inside the try block, so the finally block still removes
            // the pools and unsubscribes the status handlers.
            if (aData_Projet == null)
                throw new InputDataException("Le calcul ne peut s'effectuer car votre projet est vide !");

            var _Key = "LICENCE_KEY_PLACEHOLDER";
            Licence(_Key);
            // Relative paths used later resolve against the folder of this assembly, whatever the
            // caller's working directory was.
            Environment.CurrentDirectory = Path.GetDirectoryName(Assembly.GetAssembly(typeof(RT_Facade)).Location) + "//";

            // The flag is cleared at the start, so a cancel request from an earlier run does not
            // stop this one. It is checked before each pass, after preprocessing and after the
            // loop.
            m_Cancel = false;
            // Mode is saved here and written back after each pass.
            var _c = aData_Projet.Simu.Mode;

            bool HasGroupe_CE1NonClimatise;
            bool HasGroupe_CE1Climatise;
            bool HasGroupe_CE2;
            // Scans all groups once. The three flags steer both the mode choices below and
            // Init_Collections.
            NewMethod(aData_Projet, out HasGroupe_CE1NonClimatise, out HasGroupe_CE1Climatise, out HasGroupe_CE2);
            List<RT_Data_Simu> _Iterations = [];
            _Iterations = Set_Calcul_Iteration(aData_Projet, HasGroupe_CE1Climatise, HasGroupe_CE1NonClimatise, HasGroupe_CE2);

            // These defaults hold unless the condition below replaces them. In particular, a plain
            // Th_B run keeps Calcul_ThRef_ThEB and Calcul_ThDB.
            E_Mode_Calcul_E _E_Mode_Calcul_E = E_Mode_Calcul_E.Calcul_ThRef_ThEB;
            E_Mode_Calcul_D _E_Mode_Calcul_D = E_Mode_Calcul_D.Calcul_ThDB;
            // The mode choice applies in three cases: Th_DBC without sensitivity, any Th_D_et_C
            // run, or a complete sensitivity study.
            if ((aData_Projet.Simu.Option_Sensibilite == E_Option_Sensibilite.Sans_Etude_Sensibilite && aData_Projet.Simu.Mode == RT_Mode_de_calcul.Th_DBC) ||
                aData_Projet.Simu.Mode == RT_Mode_de_calcul.Th_D_et_C || aData_Projet.Simu.Option_Sensibilite == E_Option_Sensibilite.Etude_Sensibilite_Complete)
            {
                // && binds tighter than ||. The three-way mode is chosen when non-air-conditioned
                // category 1 groups sit alongside either air-conditioned category 1 groups or
                // category 2 groups. For example, flags (CE1NonClim=true, CE1Clim=false, CE2=true)
                // give Calcul_ThRef_ThEB_ThEC.
                if (HasGroupe_CE1NonClimatise && HasGroupe_CE1Climatise || HasGroupe_CE2 && HasGroupe_CE1NonClimatise)
                {
                    _E_Mode_Calcul_E = E_Mode_Calcul_E.Calcul_ThRef_ThEB_ThEC;
                }
                else
                {
                    // The project reaches this branch only when non-air-conditioned category 1
                    // groups do not coexist with the other kinds. Any air-conditioned or category
                    // 2 group selects ThEB. Otherwise non-air-conditioned groups alone select
                    // ThEC. With no groups at all, the default is kept.
                    if (HasGroupe_CE1Climatise || HasGroupe_CE2)
                        _E_Mode_Calcul_E = E_Mode_Calcul_E.Calcul_ThRef_ThEB;
                    else if (HasGroupe_CE1NonClimatise)
                        _E_Mode_Calcul_E = E_Mode_Calcul_E.Calcul_ThRef_ThEC;
                }

                // Both the Th_DBC and the Th_D_et_C modes switch the D part to ThDC. Other modes
                // that pass the outer test keep ThDB.
                if (aData_Projet.Simu.Mode == RT_Mode_de_calcul.Th_DBC || aData_Projet.Simu.Mode == RT_Mode_de_calcul.Th_D_et_C)
                    _E_Mode_Calcul_D = E_Mode_Calcul_D.Calcul_ThDC;
            }


            Services.PostProcessing.PostPro_RT _PostProcessing = null;
            // Status lines go through the shared COMETH_Status instance, whose events this facade
            // subscribed to in its constructor.
            COMETH_Status.Status.Declenche_Status("VOUS AVEZ CHOISI LE MODE " + aData_Projet.Simu.Mode.ToString() + " AVEC OPTION SENSIBILITE " + aData_Projet.Simu.Option_Sensibilite.ToString());
            COMETH_Status.Status.Declenche_Status("IL Y AURA UN TOTAL DE " + _Iterations.Count.ToString() + " SIMULATION(S)");

            // A 1-based counter for the progress message. With three passes it reports "1 SUR 3",
            // then "2 SUR 3", then "3 SUR 3".
            int _Il_Est_A = 1;
            // The caller's sensitivity option is kept here because each pass overwrites it. It is
            // restored after the loop, but not when a pass throws or the run is cancelled.
            var _SensibiliteSitPourExceptionnel = aData_Projet.Simu.Option_Sensibilite;
            foreach (var _Iteration in _Iterations)
            {
                // Returning from inside the try still runs the finally block, so the pools are
                // removed and the status handlers are detached before null goes back to the
                // caller.
                if (m_Cancel)
                    return null;

                // These three fields are copied from the pass onto the shared project. The climate
                // factory, the preprocessing and the post-processing then read the settings of the
                // current pass from aData_Projet.Simu.
                aData_Projet.Simu.Mode_Calcul_RT = _Iteration.Mode_Calcul_RT;
                aData_Projet.Simu.Option_Sensibilite = _Iteration.Option_Sensibilite;
                aData_Projet.Simu.Type_Etude_Sensibilite = _Iteration.Type_Etude_Sensibilite;
                COMETH_Status.Status.Declenche_Status("SIMULATION : " + _Il_Est_A.ToString() + " SUR " + _Iterations.Count.ToString());
                _Il_Est_A++;
                if (aData_Projet.Simu.Type_Etude_Sensibilite == E_Type_Etude_Sensibilite.Etude_Conventionnelle)
                    COMETH_Status.Status.Declenche_Status("Calcul conventionel en cours : " + _Iteration.Mode_Calcul_RT.ToString().Replace("_", "-"));
                else
                    COMETH_Status.Status.Declenche_Status("Etude de sensibilité en cours : " + _Iteration.Mode_Calcul_RT.ToString().Replace("_", "-") + " - " + _Iteration.Type_Etude_Sensibilite.ToString().Replace("_", " "));

                // A pass counts as a sensitivity pass from its own option. For example, the
                // conventional Th_B pass added after a study carries Sans_Etude_Sensibilite, so
                // this is false for it.
                bool _isSensibility = aData_Projet.Simu.Option_Sensibilite != E_Option_Sensibilite.Sans_Etude_Sensibilite;

                // Each pass gets a new cadenceur built from its own calculation mode. The climate
                // created next takes its simulation length from this cadenceur.
                m_Cadenceur = new Core.Engine.COMETH_CadenceurDuProjetCourant(aData_Projet.Simu.Mode_Calcul_RT, _isSensibility);// je creere un cadenceur pour cette simulation
                // Each engine object is indexed by the managed thread ID before it goes into its
                // static pool, so lookups are keyed by the thread running this calculation.
                m_Cadenceur.Index = Thread.CurrentThread.ManagedThreadId; //je lui fournit un index
                Core.Engine.COMETH_PoolDeCadenceur.AddCadenceur(m_Cadenceur); // je l'ajoute dans la collection des cadenceurs
                mClimat = new Core.Engine.COMETH_ClimatDuProjetCourant(m_Cadenceur.Duree_Simul.Valeur, true);
                mClimat.Index = Thread.CurrentThread.ManagedThreadId;
                Core.Engine.COMETH_PoolDeClimat.AddClimat(mClimat);
                var _Environnement_ProcheDuProjetCourant = new Core.Engine.COMETH_Environnement_ProcheDuProjetCourant();
                _Environnement_ProcheDuProjetCourant.Index = Thread.CurrentThread.ManagedThreadId;
                Core.Engine.COMETH_Environnement_Proche.AddEnvironnementProche(_Environnement_ProcheDuProjetCourant);
                // A new ObjectFactory is registered for this thread on every pass, and the pools
                // are emptied only by RemovePools after the loop.
                COMETH_Pool_ObjectFactory.AddExtensionsManager(new ObjectFactory(Thread.CurrentThread.ManagedThreadId));

                // Attaching the climate and the nearby environment links both to the cadenceur's
                // time stepping for this pass.
                m_Cadenceur.Attach(mClimat);
                m_Cadenceur.Attach(_Environnement_ProcheDuProjetCourant);

                // The PostPro_RT is created and pooled only on the first pass. Later passes reuse
                // it, so the results of all passes build up in one post-processor.
                if (_PostProcessing == null)
                {
                    _PostProcessing = new PostPro_RT();
                    COMETH_Pool_PostPro_RT.Add_PostPro_RT(_PostProcessing);
                }

                // The output object is created from the project only once. It is then always
                // re-read from the pooled post-processor, so _SortieProjet and the pool point to
                // the same output across passes.
                if (_SortieProjet == null)
                    _SortieProjet = COMETH_Pool_PostPro_RT.PostPro_RT.Creation_Data_Sortie(aData_Projet);

                _SortieProjet = COMETH_Pool_PostPro_RT.PostPro_RT.DataSortieProjet;

                // A new engine facade is built for each pass with the fixed extension folder
                // "Extensions", not the path given to this class's constructor.
                COMETH_Facade aCOMETH_Facade = new COMETH_Facade("Extensions");

                //Switch des calculs, pour l'instant RT seulement
                if (aData_Projet.Simu.Mode_Calcul_RT == E_Mode_de_calcul.Th_B || aData_Projet.Simu.Mode_Calcul_RT == E_Mode_de_calcul.Th_C || aData_Projet.Simu.Mode_Calcul_RT == E_Mode_de_calcul.Th_DB || aData_Projet.Simu.Mode_Calcul_RT == E_Mode_de_calcul.Th_DC)
                {
                    // SetUpClimat must run before Zone_Climatique_Th_BC is read for the output.
                    Services.Factory_Climat.Factory_RE2020_Calcul_ThBC _Factory = new Services.Factory_Climat.Factory_RE2020_Calcul_ThBC(aData_Projet.Simu);
                    // SetUpClimat runs before the zone is read, and the winter zone label is
                    // written to the shared output. A later B, C, DB or DC pass overwrites it.
                    _Factory.SetUpClimat();
                    Services.Simu.RT_DonneesSimulations.Instance.Zone_Climatique_ThBC = _Factory.Zone_Climatique_Th_BC;
                    _SortieProjet.Zone_Climatique_Hiver = Services.Simu.RT_DonneesSimulations.Instance.Zone_Climatique_ThBC.ToString();
                }
                else
                {
                    // Every mode other than Th_B, Th_C, Th_DB and Th_DC goes through the ThE
                    // factory. Here the zone is read before SetUpClimat runs, and no winter zone
                    // is written to the output.
                    Services.Factory_Climat.Factory_RE2020_Calcul_ThE _Factory = new Services.Factory_Climat.Factory_RE2020_Calcul_ThE(aData_Projet.Simu);
                    Services.Simu.RT_DonneesSimulations.Instance.Zone_Climatique_ThBC = _Factory.Zone_Climatique_Th_BC;
                    _Factory.SetUpClimat();
                }

                //Lecture des données started
                aCOMETH_Facade.Data_Entree_Projet = new Services.PreProcessing.Prepro_RT_Service().Convert(aData_Projet, _SortieProjet);
                // The preprocessing on the line above fills the engine input from the project and
                // the current output. The cadenceur is then reset so the engine run starts from
                // its initial step, and a new PostPro_COMETH is pooled for this pass.
                m_Cadenceur.Reset();
                COMETH_Pool_PostPro_COMETH.Add_PostPro_RT(new PostPro_COMETH());

                // This cancel check skips the engine run of the current pass after its input has
                // been prepared.
                if (m_Cancel) return null;

                // An empty collection is the default passed to post-processing if the engine
                // throws before the loop below runs.
                var _Ventilation = new Core.Engine.COMETH_Ventilation_Mecanique_Collection();
                try
                {
                    aCOMETH_Facade.Run();

                    // The loops overwrite _Ventilation on every zone, so after them it holds the
                    // ventilation collection of the last zone of the last building.
                    foreach (var i in aCOMETH_Facade.Projet.Batiment_Collection)
                    {
                        foreach (var j in i.Zone_Collection)
                        {
                            _Ventilation = j.Ventilation_Mecanique_Collection;
                        }
                    }
                    // The cadenceur is reset after the run.
                    m_Cadenceur.Reset();
                }
                catch (Exception ex)
                {
                    // Without a sensitivity option, any engine exception propagates unchanged. In
                    // a sensitivity pass, only the listed messages are rethrown; any other
                    // exception is caught, and the loop goes on to the next pass.
                    if (aData_Projet.Simu.Option_Sensibilite != E_Option_Sensibilite.Sans_Etude_Sensibilite)
                    {
                        var a = ex.Message;

                        // Messages are matched by exact string equality, so a change of wording or
                        // punctuation in the engine's text changes which errors stop a sensitivity
                        // run.
                        if (a == "Les besoins conventionnels en chauffage et/ou ECS de la génération ne peuvent pas être assurés par les générateurs définis (nombre d'heures à puissance fournie insuffisante supérieur à 72h). Vérifier la saisie des puissances fournies, coefficients de performance et limites de fonctionnements des générateurs de cette génération." ||
                            a == "Les besoins conventionnels en refroidissement de la génération ne peuvent pas être assurés par les générateurs définis (nombre d'heures à puissance fournie insuffisante supérieur à 72h). Vérifier la saisie des puissances fournies, coefficients de performance et limites de fonctionnements des générateurs de cette génération." ||
                            a == "Dans la baie, Tlid ne peut pas être supérieur a Tli." ||
                            a == "Dans la protection mobile de la baie, Tlid_ap ne peut pas être supérieur a Tli_ap." ||
                            a == "Sur les 168 dernières heures, le ballon n'a jamais atteint sa température de consigne)" ||
                            a == "Theta_star aberrant")
                        {
                            throw ex;
                        }
                    }
                    else
                    {
                        throw;
                    }

                }
                // Results are post-processed only when the engine reports completion. A pass that
                // ended in a caught exception adds nothing to the output.
                if (aCOMETH_Facade.IsCompleted)
                    COMETH_Pool_PostPro_RT.PostPro_RT.Run(aData_Projet, _SortieProjet, aCOMETH_Facade, _Ventilation);

                var _version = Assembly.GetExecutingAssembly().GetName().Version.ToString();
                // The letter E is inserted right after the first dot. A version of the form
                // a.b.c.d becomes a.Eb.c.d. The result is stored on both the input and the output.
                _version = _version.Insert(_version.IndexOf(".") + 1, "E");
                aData_Projet.Version = _version;
                _SortieProjet.Version = _version;

                // Mode is not changed inside the loop, but the saved value is written back on
                // every pass.
                aData_Projet.Simu.Mode = _c;

                // For sensitivity passes the output collections are re-initialised through
                // Init_Collections. In the three-way E mode, passes with calculation mode Th_EB or
                // Th_EC are excluded. HasGroupe_CE1NonClimatise is passed on as the only argument.
                if (aData_Projet.Simu.Type_Etude_Sensibilite != E_Type_Etude_Sensibilite.Etude_Conventionnelle)
                {
                    if (!(_E_Mode_Calcul_E == E_Mode_Calcul_E.Calcul_ThRef_ThEB_ThEC && (aData_Projet.Simu.Mode_Calcul_RT == E_Mode_de_calcul.Th_EB || aData_Projet.Simu.Mode_Calcul_RT == E_Mode_de_calcul.Th_EC)))
                    {
                        _SortieProjet.Init_Collections(HasGroupe_CE1NonClimatise);
                    }
                }
                // The same test on the D side excludes Th_DB and Th_DC passes only when the D mode
                // is Calcul_ThDB_ThDC. In this method the D mode is only ever Calcul_ThDB or
                // Calcul_ThDC.
                if (aData_Projet.Simu.Type_Etude_Sensibilite != E_Type_Etude_Sensibilite.Etude_Conventionnelle)
                {
                    if (!(_E_Mode_Calcul_D == E_Mode_Calcul_D.Calcul_ThDB_ThDC && (aData_Projet.Simu.Mode_Calcul_RT == E_Mode_de_calcul.Th_DB || aData_Projet.Simu.Mode_Calcul_RT == E_Mode_de_calcul.Th_DC)))
                    {
                        _SortieProjet.Init_Collections(HasGroupe_CE1NonClimatise);
                    }
                }
                // The per-pass nearby environment is removed from its pool, and the engine facade
                // is cleared before the next pass builds new ones.
                Core.Engine.COMETH_Environnement_Proche.RemoveEnvironnement_Proche();

                aCOMETH_Facade.Clear();
                aCOMETH_Facade = null;

            }
            // Only the sensitivity option is restored here, on the path where every pass ran. A
            // cancel inside the loop returns before this line.
            aData_Projet.Simu.Option_Sensibilite = _SensibiliteSitPourExceptionnel;
            RemovePools();
        }
        catch (Exception)
        {
            throw;
        }
        finally
        {
            // The finally block runs on success, on cancel and on exceptions. It empties the pools
            // and unsubscribes the status events that the constructor added, so later runs on this
            // instance no longer forward those events.
            RemovePools();
            COMETH_Status.Status.ReceiveStatusMessage -= Status_ReceiveStatusMessage;
            COMETH_Status.Status.ReceiveTimeStep -= Status_ReceiveTimeStep;
        }

        // A cancel set during the last pass, after its loop check, is caught here. The coherence
        // check is then skipped.
        if (m_Cancel)
            return null;

        //Comparaison structure entrée / Sortie
        CheckStructureCoherenceInputVsOutput(aData_Projet, _SortieProjet);
        return _SortieProjet;
    }


    /// <summary>
    /// Verifie la cohérence entre la structure en entrée et les structures en sortie
    /// </summary>
    /// <param name="aData_Projet"></param>
    /// <param name="lRT_Data_Sortie_Projet"></param>
    private void CheckStructureCoherenceInputVsOutput(RT_Data_Projet aData_Projet, RT_Data_Sortie_Projet lRT_Data_Sortie_Projet)
    {
        // The input building count is compared with the output collection that each mode fills.
        // For example, a Th_D_et_C project with 3 input buildings and 2 D output buildings throws
        // the D message. Modes not listed in the switch are not checked.
        var _NbrBatimentEntree = aData_Projet.Batiment_Collection.Count;
        var _NbrBatimentSortieB = lRT_Data_Sortie_Projet.Data_Sortie_Batiment_B_Collection.Count;
        var _NbrBatimentSortieC = lRT_Data_Sortie_Projet.Data_Sortie_Batiment_C_Collection.Count;
        var _NbrBatimentSortieE = lRT_Data_Sortie_Projet.Data_Sortie_Batiment_E_Collection.Count;
        var _NbrBatimentSortieD = lRT_Data_Sortie_Projet.Data_Sortie_Batiment_D_Collection.Count;

        switch (aData_Projet.Simu.Mode)
        {
            // Th_B compares only the B collection.
            case RT_Mode_de_calcul.Th_B:
                if (_NbrBatimentEntree != _NbrBatimentSortieB)
                    throw new Exception(string.Format("Le nombre de bâtiments en entrée ({0}) est différent de celui de sortie dans le mode {1} ({2})", _NbrBatimentEntree, aData_Projet.Simu.Mode, _NbrBatimentSortieB));
                break;
            // Th_D compares only the D collection, matching the single Th_DC pass that
            // Set_Calcul_Iteration builds for this mode.
            case RT_Mode_de_calcul.Th_D:
                if (_NbrBatimentEntree != _NbrBatimentSortieD)
                    throw new Exception(string.Format("Le nombre de bâtiments en entrée ({0}) est différent de celui de sortie dans le mode {1} ({2})", _NbrBatimentEntree, aData_Projet.Simu.Mode, _NbrBatimentSortieD));
                break;
            // Th_D_et_C checks C first and then D, so when both differ, only the C mismatch is
            // reported.
            case RT_Mode_de_calcul.Th_D_et_C:
                if (_NbrBatimentEntree != _NbrBatimentSortieC)
                    throw new Exception(string.Format("Le nombre de bâtiments en entrée ({0}) est différent de celui de sortie dans le mode {1} pour C ({2})", _NbrBatimentEntree, aData_Projet.Simu.Mode, _NbrBatimentSortieC));
                if (_NbrBatimentEntree != _NbrBatimentSortieD)
                    throw new Exception(string.Format("Le nombre de bâtiments en entrée ({0}) est différent de celui de sortie dans le mode {1} pour D ({2})", _NbrBatimentEntree, aData_Projet.Simu.Mode, _NbrBatimentSortieD));
                break;
            // Th_DBC checks the B, C and D collections in that order, and the first mismatch
            // throws.
            case RT_Mode_de_calcul.Th_DBC:
                if (_NbrBatimentEntree != _NbrBatimentSortieB)
                    throw new Exception(string.Format("Le nombre de bâtiments en entrée ({0}) est différent de celui de sortie dans le mode {1} pour B ({2})", _NbrBatimentEntree, aData_Projet.Simu.Mode, _NbrBatimentSortieB));
                if (_NbrBatimentEntree != _NbrBatimentSortieC)
                    throw new Exception(string.Format("Le nombre de bâtiments en entrée ({0}) est différent de celui de sortie dans le mode {1} pour C ({2})", _NbrBatimentEntree, aData_Projet.Simu.Mode, _NbrBatimentSortieC));
                if (_NbrBatimentEntree != _NbrBatimentSortieD)
                    throw new Exception(string.Format("Le nombre de bâtiments en entrée ({0}) est différent de celui de sortie dans le mode {1} pour D ({2})", _NbrBatimentEntree, aData_Projet.Simu.Mode, _NbrBatimentSortieD));
                break;
            default:
                break;
        }
    }

    /// <summary>
    /// Permet de charger un fichier d'entrée au format XML via le chemin passé en parametre
    /// </summary>
    /// <param name="aXML_File_Path"></param>
    /// <returns></returns>
    public RT_Data_Sortie_Projet Run_From_XMLFile(string aXML_File_Path)
    {
        // A null path passes this equality test. File.Exists returns false for null, so the next
        // check rejects it with the "does not exist" message.
        if (aXML_File_Path == "")
            throw new InputDataException("Vous n'avez pas spécifié le chemin de votre fichier d'entrée !");

        if (!File.Exists(aXML_File_Path))
            throw new InputDataException("Le fichier que vous avez spécifié n'existe pas");

        RT_Data_Projet _Data_Projet = new RT_Data_Projet();
        // The project is filled from the XML file before Run. Any error while loading propagates
        // to the caller.
        _Data_Projet.Load_From_XMLFile(aXML_File_Path);
        // With automatic writing on, the input is written even when Run returned null after a
        // cancel. The output file is written only when there is a result.
        RT_Data_Sortie_Projet _Output = Run(_Data_Projet);

        //Ecriture automatique de fichiers d'entrée et de sortie.
        if (m_Is_AutoWriting_XMLFile)
            _Data_Projet.Write_XMLFile(mDirectoryOutpuPath, "Entree.xml");

        if (m_Is_AutoWriting_XMLFile && _Output != null)
        {
            var _Sortie_Projet_Xml = _Output.GetXelement();
            // The name passed for the output file comes from HashRT over the input and output XML
            // trees. The output tree is built once and reused for both the hash and the write.
            string _Nom_Projet_Crypté = Cryptographie.HashRT.Run(_Data_Projet.GetXelement(), _Sortie_Projet_Xml);
            _Output.Write_XMLFile(mDirectoryOutpuPath, _Nom_Projet_Crypté, "Sortie.xml");
        }

        return _Output;
    }

    /// <summary>
    /// Accepts any object but runs only an RT_Data_Projet. Any other type throws
    /// InputDataException.
    /// </summary>
    public RT_Data_Sortie_Projet Run_From_Project_Variant(Object aData_Projet)
    {
        if (aData_Projet == null)
            throw new InputDataException("Le calcul ne peut s'effectuer car votre projet est vide !");

        if (aData_Projet is RT_Data_Projet)
        {
            // Unlike the other two entry points, this one writes the output file with an empty
            // name argument instead of the HashRT value.
            RT_Data_Sortie_Projet _Output = Run((RT_Data_Projet)aData_Projet);
            if (m_Is_AutoWriting_XMLFile)
                (((RT_Data_Projet)aData_Projet)).Write_XMLFile(mDirectoryOutpuPath, "Entree.xml");

            if (m_Is_AutoWriting_XMLFile && _Output != null)
                _Output.Write_XMLFile(mDirectoryOutpuPath, "", "Sortie.xml");

            return _Output;
        }
        throw new InputDataException("Votre objet passé en paramètre n'est pas un objet de type RT_Data_Project");
    }

    /// <summary>
    /// permet de passer la facade un projet au format de Data_Entree_Projet
    /// </summary>
    /// <param name="aData_Projet"></param>
    /// <returns></returns>
    public RT_Data_Sortie_Projet Run_From_Project(RT_Data_Projet aData_Projet)
    {
        // Checks for null before Run, so a null project fails before the base run and the output
        // folder creation in Run.
        if (aData_Projet == null)
            throw new InputDataException("Le calcul ne peut s'effectuer car votre projet est vide !");

        // After Run, the project's Simu keeps the calculation mode and study type of its last
        // pass, and that state is what gets written to Entree.xml below.
        RT_Data_Sortie_Projet _Output = Run(aData_Projet);

        //Ecriture automatique de fichiers d'entrée et de sortie.
        if (m_Is_AutoWriting_XMLFile)
            aData_Projet.Write_XMLFile(mDirectoryOutpuPath, "Entree.xml");

        // The input and output XML trees are hashed together, and the result is passed as the name
        // argument for Sortie.xml in the output folder.
        if (m_Is_AutoWriting_XMLFile && _Output != null)
        {
            var _Sortie_Projet_Xml = _Output.GetXelement();
            string _Nom_Projet_Crypté = Cryptographie.HashRT.Run(aData_Projet.GetXelement(), _Sortie_Projet_Xml);
            _Output.Write_XMLFile(mDirectoryOutpuPath, _Nom_Projet_Crypté, "Sortie.xml");
        }

        return _Output;
    }

    private void RunProjetReference(ref RT_Data_Projet aData_Projet, ref RT_Data_Sortie_Projet _SortieProjet)
    {
    }

    #endregion

    #region Constructeur
    /// <summary>
    /// constructeur pour localiser les extensions de COMETH
    /// </summary>
    /// <param name="aPathExtension"></param>
    public RT_Facade(string aPathExtension = "Extensions")
        : base(aPathExtension)
    {
        // These handlers are attached once per instance, here, and Run detaches them in its
        // finally block.
        COMETH_Status.Status.ReceiveStatusMessage += Status_ReceiveStatusMessage;
        COMETH_Status.Status.ReceiveTimeStep += Status_ReceiveTimeStep;
    }

    /// <summary>
    /// Sets three flags from every group of every zone of every building. Category 1 groups set the
    /// air-conditioned or non-air-conditioned flag according to Is_Climatise, and category 2 groups
    /// set HasGroupe_CE2. Groups of other categories set nothing, and an empty project leaves all
    /// three flags false.
    /// </summary>
    private static void NewMethod(RT_Data_Projet aRT_Data_Projet, out bool HasGroupe_CE1NonClimatise, out bool HasGroupe_CE1Climatise, out bool HasGroupe_CE2)
    {
        // The out parameters must be assigned before any loop, since an empty building collection
        // returns without entering one.
        HasGroupe_CE1NonClimatise = false;
        HasGroupe_CE1Climatise = false;
        HasGroupe_CE2 = false;
        foreach (RT_Data_Batiment lRT_Data_Batiment1 in aRT_Data_Projet.Batiment_Collection)
        {
            foreach (RT_Data_Zone lRT_Data_Zone in lRT_Data_Batiment1.Zone_Collection)
            {
                //On parcourt les groupes
                foreach (RT_Data_Groupe lRT_Data_Groupe in lRT_Data_Zone.Groupe_Collection)
                {
                    if (lRT_Data_Groupe.Categorie_CE == E_Categorie_CE.Categorie_1)
                    {
                        //SI groupe de categorie 1 climatisé  dans le projet.
                        if (lRT_Data_Groupe.Is_Climatise == RT_Oui_Non.Oui)
                        {
                            HasGroupe_CE1Climatise = true;
                        }
                        //SI groupe de categorie 1 Non climatisé  dans le projet.
                        else
                        {
                            HasGroupe_CE1NonClimatise = true;
                        }
                    }
                    else if (lRT_Data_Groupe.Categorie_CE == E_Categorie_CE.Categorie_2)
                    {
                        HasGroupe_CE2 = true;
                    }
                }
            }
        }
    }

    /// <summary>
    /// Défini le nombre d'itérations à effectuer en fonction du type d'études de sensibilités
    /// </summary>
    /// <param name="aRT_Data_Projet"></param>
    /// <param name="HasGroupe_CE1Climatise"></param>
    /// <param name="HasGroupe_CE1NonClimatise"></param>
    /// <param name="HasGroupe_CE2"></param>
    /// <returns></returns>
    /// <exception cref="Exception"></exception>
    private List<RT_Data_Simu> Set_Calcul_Iteration(RT_Data_Projet aRT_Data_Projet, bool HasGroupe_CE1Climatise, bool HasGroupe_CE1NonClimatise, bool HasGroupe_CE2)
    {
        // Builds the ordered list of passes that Run executes. Each entry sets a calculation mode,
        // a sensitivity option and a study type. For sensitivity options, one pass is added per
        // member of each sensitivity enum. The conventional passes are placed last: B, then DC,
        // then C.
        List<RT_Data_Simu> _Iterations = [];
        E_Option_Sensibilite _OptionSen = aRT_Data_Projet.Simu.Option_Sensibilite;
        RT_Mode_de_calcul _ModeCalcul = aRT_Data_Projet.Simu.Mode;

        switch (_ModeCalcul)
        {
            // Th_B accepts only three options. Any other option throws before any pass runs.
            case RT_Mode_de_calcul.Th_B:
                if (_OptionSen == E_Option_Sensibilite.Sans_Etude_Sensibilite)//sans etude de sensibilité
                {
                    var _CaculIteration = new RT_Data_Simu();
                    _CaculIteration.Mode_Calcul_RT = E_Mode_de_calcul.Th_B;
                    _CaculIteration.Option_Sensibilite = _OptionSen;
                    _CaculIteration.Type_Etude_Sensibilite = E_Type_Etude_Sensibilite.Etude_Conventionnelle;
                    _Iterations.Add(_CaculIteration);
                }
                else if (_OptionSen == E_Option_Sensibilite.Etude_Sensibilite_Bbio_Sans_Apport_Solaire_Lumineux)
                {
                    // Enum.GetValues returns the members in order of their underlying values. The
                    // cast to E_Type_Etude_Sensibilite keeps the numeric value, so each member
                    // maps to the member of the shared enum with the same integer.
                    foreach (E_Type_Etude_Sensibilite_B_Ss_Apport_Sol_Lum i in Enum.GetValues(typeof(E_Type_Etude_Sensibilite_B_Ss_Apport_Sol_Lum)))
                    {
                        var _CaculIteration = new RT_Data_Simu();
                        _CaculIteration.Mode_Calcul_RT = E_Mode_de_calcul.Th_B;
                        _CaculIteration.Option_Sensibilite = _OptionSen;
                        _CaculIteration.Type_Etude_Sensibilite = (E_Type_Etude_Sensibilite)i;
                        _Iterations.Add(_CaculIteration);
                    }
                    // After the sensitivity passes, a conventional Th_B pass without sensitivity
                    // is added.
                    var _CaculIteration2 = new RT_Data_Simu();
                    _CaculIteration2.Mode_Calcul_RT = E_Mode_de_calcul.Th_B;
                    _CaculIteration2.Option_Sensibilite = E_Option_Sensibilite.Sans_Etude_Sensibilite;
                    _CaculIteration2.Type_Etude_Sensibilite = E_Type_Etude_Sensibilite.Etude_Conventionnelle;
                    _Iterations.Add(_CaculIteration2);
                }
                else if (_OptionSen == E_Option_Sensibilite.Etude_Sensibilite_Bbio)
                {
                    foreach (E_Type_Etude_Sensibilite_B_Ss_Apport_Sol_Lum i in Enum.GetValues(typeof(E_Type_Etude_Sensibilite_B_Ss_Apport_Sol_Lum)))
                    {
                        var _CaculIteration = new RT_Data_Simu();
                        _CaculIteration.Mode_Calcul_RT = E_Mode_de_calcul.Th_B;
                        _CaculIteration.Option_Sensibilite = _OptionSen;
                        _CaculIteration.Type_Etude_Sensibilite = (E_Type_Etude_Sensibilite)i;
                        _Iterations.Add(_CaculIteration);
                    }
                    // The full Bbio option adds the passes of the second B enum after the ones
                    // without solar and light gains.
                    foreach (E_Type_Etude_Sensibilite_B i in Enum.GetValues(typeof(E_Type_Etude_Sensibilite_B)))
                    {
                        var _CaculIteration = new RT_Data_Simu();
                        _CaculIteration.Mode_Calcul_RT = E_Mode_de_calcul.Th_B;
                        _CaculIteration.Option_Sensibilite = _OptionSen;
                        _CaculIteration.Type_Etude_Sensibilite = (E_Type_Etude_Sensibilite)i;
                        _Iterations.Add(_CaculIteration);
                    }
                    var _CaculIteration2 = new RT_Data_Simu();
                    _CaculIteration2.Mode_Calcul_RT = E_Mode_de_calcul.Th_B;
                    _CaculIteration2.Option_Sensibilite = E_Option_Sensibilite.Sans_Etude_Sensibilite;
                    _CaculIteration2.Type_Etude_Sensibilite = E_Type_Etude_Sensibilite.Etude_Conventionnelle;
                    _Iterations.Add(_CaculIteration2);
                }
                else { throw new Exception("Impossible d'avoir E_Option_Sensibilite différent de 0,1,2 en mode ThB seul !"); }
                break;
            case RT_Mode_de_calcul.Th_D:
                // A Th_D project runs as a single conventional Th_DC pass.
                if (_OptionSen == E_Option_Sensibilite.Sans_Etude_Sensibilite)//sans etude de sensibilité
                {
                    var _CaculIteration = new RT_Data_Simu();
                    _CaculIteration.Mode_Calcul_RT = E_Mode_de_calcul.Th_DC;
                    _CaculIteration.Option_Sensibilite = _OptionSen;
                    _CaculIteration.Type_Etude_Sensibilite = E_Type_Etude_Sensibilite.Etude_Conventionnelle;
                    _Iterations.Add(_CaculIteration);
                }
                else { throw new Exception("Impossible d'avoir E_Option_Sensibilite différent de 0 en mode ThD seul !"); }
                break;
            case RT_Mode_de_calcul.Th_D_et_C:
                if (_OptionSen == E_Option_Sensibilite.Sans_Etude_Sensibilite)//sans etude de sensibilité
                {
                    // The DC pass comes before the C pass. Both are conventional and without
                    // sensitivity.
                    var _CaculIteration2 = new RT_Data_Simu();
                    _CaculIteration2.Mode_Calcul_RT = E_Mode_de_calcul.Th_DC;
                    _CaculIteration2.Option_Sensibilite = E_Option_Sensibilite.Sans_Etude_Sensibilite;
                    _CaculIteration2.Type_Etude_Sensibilite = E_Type_Etude_Sensibilite.Etude_Conventionnelle;
                    _Iterations.Add(_CaculIteration2);//Ajouter Th DC

                    var _CaculIteration1 = new RT_Data_Simu();
                    _CaculIteration1.Mode_Calcul_RT = E_Mode_de_calcul.Th_C;
                    _CaculIteration1.Option_Sensibilite = E_Option_Sensibilite.Sans_Etude_Sensibilite;
                    _CaculIteration1.Type_Etude_Sensibilite = E_Type_Etude_Sensibilite.Etude_Conventionnelle;
                    _Iterations.Add(_CaculIteration1);//Ajouter Th C
                }
                else { throw new Exception("Impossible d'avoir E_Option_Sensibilite différent de 0 en mode Th_D_et_C !"); }
                break;
            case RT_Mode_de_calcul.Th_DBC:
                // In Th_DBC mode, the no-sensitivity option also produces the B passes without
                // solar and light gains, each tagged
                // Etude_Sensibilite_Bbio_Sans_Apport_Solaire_Lumineux. These are followed by
                // conventional B, DC and C passes. With n members in that enum, the list holds n +
                // 3 passes.
                if (_OptionSen == E_Option_Sensibilite.Sans_Etude_Sensibilite || _OptionSen == E_Option_Sensibilite.Etude_Sensibilite_Bbio_Sans_Apport_Solaire_Lumineux)//pas d'etats d'ombrages m1 m4)
                {
                    foreach (E_Type_Etude_Sensibilite_B_Ss_Apport_Sol_Lum i in Enum.GetValues(typeof(E_Type_Etude_Sensibilite_B_Ss_Apport_Sol_Lum)))
                    {
                        var _CaculIteration = new RT_Data_Simu();
                        _CaculIteration.Mode_Calcul_RT = E_Mode_de_calcul.Th_B;
                        _CaculIteration.Option_Sensibilite = E_Option_Sensibilite.Etude_Sensibilite_Bbio_Sans_Apport_Solaire_Lumineux;
                        _CaculIteration.Type_Etude_Sensibilite = (E_Type_Etude_Sensibilite)i;
                        _Iterations.Add(_CaculIteration);
                    }
                    var _CaculIteration2 = new RT_Data_Simu();
                    _CaculIteration2.Mode_Calcul_RT = E_Mode_de_calcul.Th_B;
                    _CaculIteration2.Option_Sensibilite = E_Option_Sensibilite.Sans_Etude_Sensibilite;
                    _CaculIteration2.Type_Etude_Sensibilite = E_Type_Etude_Sensibilite.Etude_Conventionnelle;
                    _Iterations.Add(_CaculIteration2);
                    var _CaculIteration3 = new RT_Data_Simu();
                    _CaculIteration3.Mode_Calcul_RT = E_Mode_de_calcul.Th_DC;
                    _CaculIteration3.Option_Sensibilite = E_Option_Sensibilite.Sans_Etude_Sensibilite;
                    _CaculIteration3.Type_Etude_Sensibilite = E_Type_Etude_Sensibilite.Etude_Conventionnelle;
                    _Iterations.Add(_CaculIteration3);//Ajouter Th DC
                    var _CaculIteration1 = new RT_Data_Simu();
                    _CaculIteration1.Mode_Calcul_RT = E_Mode_de_calcul.Th_C;
                    _CaculIteration1.Option_Sensibilite = E_Option_Sensibilite.Sans_Etude_Sensibilite;
                    _CaculIteration1.Type_Etude_Sensibilite = E_Type_Etude_Sensibilite.Etude_Conventionnelle;
                    _Iterations.Add(_CaculIteration1);//Ajouter Th C
                }
                else if (_OptionSen == E_Option_Sensibilite.Etude_Sensibilite_Bbio)//pas d'etats d'ombrages m1 m4
                {
                    // Same as the previous branch, with the second B enum's passes added and the
                    // caller's option kept on the sensitivity passes.
                    foreach (E_Type_Etude_Sensibilite_B_Ss_Apport_Sol_Lum i in Enum.GetValues(typeof(E_Type_Etude_Sensibilite_B_Ss_Apport_Sol_Lum)))
                    {
                        var _CaculIteration = new RT_Data_Simu();
                        _CaculIteration.Mode_Calcul_RT = E_Mode_de_calcul.Th_B;
                        _CaculIteration.Option_Sensibilite = _OptionSen;
                        _CaculIteration.Type_Etude_Sensibilite = (E_Type_Etude_Sensibilite)i;
                        _Iterations.Add(_CaculIteration);
                    }
                    foreach (E_Type_Etude_Sensibilite_B i in Enum.GetValues(typeof(E_Type_Etude_Sensibilite_B)))
                    {
                        var _CaculIteration = new RT_Data_Simu();
                        _CaculIteration.Mode_Calcul_RT = E_Mode_de_calcul.Th_B;
                        _CaculIteration.Option_Sensibilite = _OptionSen;
                        _CaculIteration.Type_Etude_Sensibilite = (E_Type_Etude_Sensibilite)i;
                        _Iterations.Add(_CaculIteration);
                    }
                    var _CaculIteration2 = new RT_Data_Simu();
                    _CaculIteration2.Mode_Calcul_RT = E_Mode_de_calcul.Th_B;
                    _CaculIteration2.Option_Sensibilite = E_Option_Sensibilite.Sans_Etude_Sensibilite;
                    _CaculIteration2.Type_Etude_Sensibilite = E_Type_Etude_Sensibilite.Etude_Conventionnelle;
                    _Iterations.Add(_CaculIteration2);
                    var _CaculIteration3 = new RT_Data_Simu();
                    _CaculIteration3.Mode_Calcul_RT = E_Mode_de_calcul.Th_DC;
                    _CaculIteration3.Option_Sensibilite = E_Option_Sensibilite.Sans_Etude_Sensibilite;
                    _CaculIteration3.Type_Etude_Sensibilite = E_Type_Etude_Sensibilite.Etude_Conventionnelle;
                    _Iterations.Add(_CaculIteration3);//Ajouter Th DC
                    var _CaculIteration1 = new RT_Data_Simu();
                    _CaculIteration1.Mode_Calcul_RT = E_Mode_de_calcul.Th_C;
                    _CaculIteration1.Option_Sensibilite = E_Option_Sensibilite.Sans_Etude_Sensibilite;
                    _CaculIteration1.Type_Etude_Sensibilite = E_Type_Etude_Sensibilite.Etude_Conventionnelle;
                    _Iterations.Add(_CaculIteration1);//Ajouter Th C
                }
                else if (_OptionSen == E_Option_Sensibilite.Etude_Sensibilite_Complete)//etat d'ombrage 1 à 8
                {
                    // The complete study adds passes for the B, DC and C sensitivity enums, in
                    // that order. The three conventional passes follow. With enum sizes a, b, e
                    // and c, the list holds a + b + e + c + 3 passes.
                    foreach (E_Type_Etude_Sensibilite_B_Ss_Apport_Sol_Lum i in Enum.GetValues(typeof(E_Type_Etude_Sensibilite_B_Ss_Apport_Sol_Lum)))
                    {
                        var _CaculIteration = new RT_Data_Simu();
                        _CaculIteration.Mode_Calcul_RT = E_Mode_de_calcul.Th_B;
                        _CaculIteration.Option_Sensibilite = _OptionSen;
                        _CaculIteration.Type_Etude_Sensibilite = (E_Type_Etude_Sensibilite)i;
                        _Iterations.Add(_CaculIteration);
                    }
                    foreach (E_Type_Etude_Sensibilite_B i in Enum.GetValues(typeof(E_Type_Etude_Sensibilite_B)))
                    {
                        var _CaculIteration = new RT_Data_Simu();
                        _CaculIteration.Mode_Calcul_RT = E_Mode_de_calcul.Th_B;
                        _CaculIteration.Option_Sensibilite = _OptionSen;
                        _CaculIteration.Type_Etude_Sensibilite = (E_Type_Etude_Sensibilite)i;
                        _Iterations.Add(_CaculIteration);
                    }
                    foreach (E_Type_Etude_Sensibilite_E i in Enum.GetValues(typeof(E_Type_Etude_Sensibilite_E)))
                    {
                        var _CaculIteration = new RT_Data_Simu();
                        _CaculIteration.Mode_Calcul_RT = E_Mode_de_calcul.Th_DC;
                        _CaculIteration.Option_Sensibilite = _OptionSen;
                        _CaculIteration.Type_Etude_Sensibilite = (E_Type_Etude_Sensibilite)i;
                        _Iterations.Add(_CaculIteration);//Ajouter Th DC
                    }
                    foreach (E_Type_Etude_Sensibilite_C i in Enum.GetValues(typeof(E_Type_Etude_Sensibilite_C)))
                    {
                        var _CaculIteration = new RT_Data_Simu();
                        _CaculIteration.Mode_Calcul_RT = E_Mode_de_calcul.Th_C;
                        _CaculIteration.Option_Sensibilite = _OptionSen;
                        _CaculIteration.Type_Etude_Sensibilite = (E_Type_Etude_Sensibilite)i;
                        _Iterations.Add(_CaculIteration);//Ajouter Th C
                    }
                    var _CaculIteration2 = new RT_Data_Simu();
                    _CaculIteration2.Mode_Calcul_RT = E_Mode_de_calcul.Th_B;
                    _CaculIteration2.Option_Sensibilite = E_Option_Sensibilite.Sans_Etude_Sensibilite;
                    _CaculIteration2.Type_Etude_Sensibilite = E_Type_Etude_Sensibilite.Etude_Conventionnelle;
                    _Iterations.Add(_CaculIteration2);
                    var _CaculIteration3 = new RT_Data_Simu();
                    _CaculIteration3.Mode_Calcul_RT = E_Mode_de_calcul.Th_DC;
                    _CaculIteration3.Option_Sensibilite = E_Option_Sensibilite.Sans_Etude_Sensibilite;
                    _CaculIteration3.Type_Etude_Sensibilite = E_Type_Etude_Sensibilite.Etude_Conventionnelle;
                    _Iterations.Add(_CaculIteration3);//Ajouter Th DC
                    var _CaculIteration1 = new RT_Data_Simu();
                    _CaculIteration1.Mode_Calcul_RT = E_Mode_de_calcul.Th_C;
                    _CaculIteration1.Option_Sensibilite = E_Option_Sensibilite.Sans_Etude_Sensibilite;
                    _CaculIteration1.Type_Etude_Sensibilite = E_Type_Etude_Sensibilite.Etude_Conventionnelle;
                    _Iterations.Add(_CaculIteration1);//Ajouter Th C
                }
                break;
            // Any mode not handled above throws, so Run never receives an empty list for an
            // unknown mode.
            default: { throw new Exception("Mode de calcul inconnu !"); }
        }
        return _Iterations;
    }

    #endregion

    #region Methods

    /// <summary>
    /// Runs the base clean-up first, then removes the shared simulation data that Run filled with
    /// the climate zone. Run calls this both after the loop and in its finally block.
    /// </summary>
    protected override void RemovePools()
    {
        base.RemovePools();
        Services.Simu.RT_DonneesSimulations.Remove_RT_DonneesSimulations();
    }

    #endregion
}
