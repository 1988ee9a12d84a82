using System;
using System.IO;
using System.Reflection;
using System.Security.Cryptography;
using System.Text;
using System.Runtime.InteropServices;


using RT2012.Sortie;
using COMETH;

namespace RT2012
{
    /// <summary>
    /// Declaration de la Classe RT2012_Facade
    /// </summary>
    [ClassInterface(ClassInterfaceType.AutoDual)]
    [ProgId("RT2012.RT2012_Facade")]
    [ComSourceInterfaces(typeof(Receive_Status_Event))]
    public class RT2012_Facade
    {
        #region attributs
        private readonly object mLockRt2012 = new object();
        private string m_Password;
        private bool m_Cancel = false;
        /// <summary>
        /// This is true by default, so every successful run writes its XML file unless the caller
        /// turns this off first.
        /// </summary>
        private bool m_Is_AutoWriting_XMLFile = true;
        COMETH.Moteur.Cadenceur.COMETH_Cadenceur m_Cadenceur = null;
        #endregion

        #region events
        /// <summary>
        /// Appel à l'avancement du step
        /// </summary>
        public event D_Receive_Timer ReceiveTimeStep;
        /// <summary>
        /// Appel après transmission des messages d'état
        /// </summary>
        public event D_Receive_Status ReceiveStatusMessage;
        #endregion

        #region propriétés
        /// <summary>
        /// Mot de passe de chiffrement
        /// </summary>
        public string Password
        {
            get { return m_Password; }
            set { m_Password = value; }
        }
        /// <summary>
        /// Numéro de version de la coeur de calcul RT2012
        /// </summary>
        public string VersionRT2012
        {
            get 
            {
                // This reports the version of the assembly that holds RT_Data_Projet, not of this
                // facade's assembly.
                Assembly lAssembly = Assembly.GetAssembly(typeof(RT_Data_Projet));
                return lAssembly.GetName().Version.ToString();
            }
        }
        /// <summary>
        /// Mode d'écriture automatique du fichier XML de résultats
        /// </summary>
        public bool Is_AutoWriting_XMLFile
        {
            get { return m_Is_AutoWriting_XMLFile; }
            set { m_Is_AutoWriting_XMLFile = value; }
        }
        #endregion

        #region EventReceiver
        /// <summary>
        /// Methode de notification pour la reception de message d'état
        /// </summary>
        /// <param name="aSender">l'instance du messenger</param>
        /// <param name="aMessage">le message d'état</param>
        void Status_ReceiveStatusMessage(object aSender, string aMessage)
        {
            // The null check skips the relay when no client is subscribed, so engine messages are
            // dropped instead of raising an error.
            if (ReceiveStatusMessage != null)
            {
                ReceiveStatusMessage(aSender, aMessage);
            }
        }
        /// <summary>
        /// Methode de notification pour la reception des messages de timer
        /// </summary>
        /// <param name="aSender">l'instance du messenger</param>
        /// <param name="aTSimul">temps de simulation courant</param>
        /// <param name="aDureeSimul">durée totale de la simulation</param>
        void Status_ReceiveTimeStep(object aSender, Int32 aTSimul, Int32 aDureeSimul)
        {
            if (ReceiveTimeStep != null)
            {
                ReceiveTimeStep(aSender, aTSimul, aDureeSimul);
            }
        }
        #endregion

        #region methods
        /// <summary>
        /// Calcul règlementaire RT2012
        /// </summary>
        /// <param name="aRT_Data_Projet">données d'entrée projet</param>
        /// <returns>résultats</returns>
        private RT_Data_Sortie_Projet Run(RT_Data_Projet aRT_Data_Projet)
        {
            // Gestion d'un seul calcul à la fois... 
            lock(mLockRt2012)
            {
                RT_Data_Sortie_Projet result = null; // pas de résultat
                try
                {
                    if (aRT_Data_Projet == null)
                    {
                        throw new RT_Data_Exception("Le calcul règlementaire RT2012 ne peut s'effectuer car votre projet est vide !");
                    }
                    // contrôle de la limite des droits de licence
                    if (DateTime.Now.Year >= DateTime.MaxValue.Year)
                    {
                        string strEncryptedLicenceKey = RT2012.Properties.Resources.EncryptedLicenceKey;
                        if (!Cryptography.Verify(m_Password, strEncryptedLicenceKey))
                        {
                            // On a failed licence check the thread waits one second before the
                            // exception is raised.
                            System.Threading.Thread.Sleep(1000);
                            string lErrMessage = String.Concat("La date limite d'utilisation de coeur de calcul RT2012 est dépassée.",
                                "\nMerci de contacter votre éditeur de logiciel.\n");
                            throw new System.Exception(lErrMessage);
                        }
                    }

                    #region enregistrements des méthodes d'interception de Status
                    // Déclaration de l'interception des messenger de messages d'état
                    COMETH.COMETH_Status.Status.ReceiveStatusMessage += new COMETH.COMETH_Status.D_Receive_Status(Status_ReceiveStatusMessage);
                    // Déclaration de l'interception des messenger de timer
                    COMETH.COMETH_Status.Status.ReceiveTimeStep +=new COMETH.COMETH_Status.D_Receive_Timer(Status_ReceiveTimeStep);
                    #endregion

                    #region valeur par défaut du répertoire de travail
                    // Relative paths used by the engine are resolved from the folder of this
                    // assembly, not from the caller's working directory. This changes the working
                    // directory for the whole process.
                    Environment.CurrentDirectory = Path.GetDirectoryName(Assembly.GetAssembly(typeof(RT2012_Facade)).Location) + @"//";
                    #endregion

                    // This is cleared only after the lock is taken, so a Cancel() that arrived
                    // while another run held the lock has no effect on this run.
                    m_Cancel = false; // plus d'annulations avant l'appel au calcul

                    #region traitement des données d'entrée spécifiques à la coeur C#

                    // déclarer l'appel vers RT_Data_Base_Collection à chaque modification de propriété
                    RT_Data_Base_Collection.CheckDataEvent();

                    // Lecture/écriture des données de sortie autorisées pendant le calcul
                    RT_Data_Sortie_Base.IsSortieModifiable = true;

                    // création de la structure de sortie
                    result = RT2012.Postpro_RT2012.PostPro_RT.Creation_Data_Sortie(aRT_Data_Projet);

                    #endregion

                    #region calcul des scénarios de climatisation si besoin en fonction du mode de calcul choisi    
                    // appel pour determiner le nombre d'iteration de calcul
                    // en effet les modes de calcul RT_ThRef_ThEB_ThEC / RT_ThRef_ThEB_ThB / RT_ThRef_ThEB_ThC necessitent deux cycles de simulations
                    // le premier pour determiner les besoins du batiment étudié
                    // et le second pour picker les scenarios de clim en fonction des valeurs max mis en résultats
                    RT2012.Entree.Eex.E_Mode_Calcul_E lMode_Calcul_E = Entree.Eex.E_Mode_Calcul_E.Calcul_ThRef_ThEB;
                    // The number of passes comes from the project and the mode. The three
                    // ThRef_ThEB_Th* modes give two passes: the first measures the building's
                    // needs and the second picks the cooling scenarios from those maxima.
                    // lMode_Calcul_E is passed by reference and is changed by this call.
                    int lNumPassage = RT2012.Prepro_RT2012.Prepro_RT.Set_Calcul_Iteration(aRT_Data_Projet, ref lMode_Calcul_E);

                    for (int lIndex = 0; lIndex < lNumPassage; lIndex++)
                    {
                        if (m_Cancel)
                        {
                            // Each check returns null before the next expensive step. The finally
                            // block still unhooks the events and locks the outputs again.
                            return null; // toutes opérations de calculs abandonnées
                        }

                        // initialisation des collections de données de résultats. En cas de relance du calcul il est nécessaire de vider le contenu
                        // des collections afin de les ré-alimenter avec les nouveaux résultats 

                        // attention sur l'enrichissement des résultats lors d'un double passage
                        // dans le cas d'une étude de sensibilité calcul conventionel il est iteratif

                        if (aRT_Data_Projet.Simu.Type_Etude_Sensibilite != Entree.Eex.E_Type_Etude_Sensibilite.Etude_Conventionnelle)
                        {
                            // The results are reset only when this is not a ThRef_ThEB_ThEC run
                            // already in its Th_EB or Th_EC pass. In that mode the second pass
                            // adds to the first pass's results instead of replacing them.
                            if (lMode_Calcul_E != Entree.Eex.E_Mode_Calcul_E.Calcul_ThRef_ThEB_ThEC ||
                                (aRT_Data_Projet.Simu.Mode_Calcul_RT != Entree.Eex.E_Mode_de_calcul.Th_EB &&
                                aRT_Data_Projet.Simu.Mode_Calcul_RT != Entree.Eex.E_Mode_de_calcul.Th_EC))
                            {
                                result.Init_Collections(); // RAZ de résultats
                            }
                        }

                        // choix du mode de calcul Th_I ou EB ou EC ou BC 
                        aRT_Data_Projet.Simu.Mode_Calcul_RT = RT2012.Prepro_RT2012.Prepro_RT.Set_Calcul_Mode(aRT_Data_Projet, lIndex, lMode_Calcul_E);

                        if (m_Cancel)
                        {
                            return null; // toutes opérations de calculs abandonnées
                        }

                        // description de la progression
                        m_Cadenceur = new COMETH.Moteur.Cadenceur.COMETH_Cadenceur(aRT_Data_Projet.Simu.Mode_Calcul_RT);

                        #endregion

                        #region Appel au coeur de calcul
                        COMETH.COMETH_Facade lFacade = new COMETH.COMETH_Facade();

                        // paramétrage du calcul règlementaire 
                        // 1 chargement du climat météo 
                        // 2 assemblage du projet Clim/Entrees 
                        // 3 calcul des besoins 

                        if (aRT_Data_Projet.Simu.Mode_Calcul_RT == Entree.Eex.E_Mode_de_calcul.Th_I ||
                            aRT_Data_Projet.Simu.Mode_Calcul_RT == Entree.Eex.E_Mode_de_calcul.Th_C)
                        {
                            RT2012.Factory_Climat.RT2012.Factory_RT2012_Calcul_ThBC lFactory = new RT2012.Factory_Climat.RT2012.Factory_RT2012_Calcul_ThBC(aRT_Data_Projet.Simu);
                            lFacade.Factory_Climat = lFactory;

                            // stockage de la zone climatique hiver
                            RT2012.Simu.RT_DonneesSimulations.Instance.Zone_Climatique_ThBC = lFactory.Zone_Climatique_Th_BC;
                            result.Zone_Climatique_Hiver = RT2012.Simu.RT_DonneesSimulations.Instance.Zone_Climatique_ThBC.ToString();
                        }
                        else
                        {
                            RT2012.Factory_Climat.RT2012.Factory_RT2012_Calcul_ThE lFactory = new RT2012.Factory_Climat.RT2012.Factory_RT2012_Calcul_ThE(aRT_Data_Projet.Simu);
                            // stockage de la zone climatique hiver
                            RT2012.Simu.RT_DonneesSimulations.Instance.Zone_Climatique_ThBC = lFactory.Zone_Climatique_Th_BC;
                            lFacade.Factory_Climat = lFactory;
                        }

                        // on passe les données d'entrée projet
                        lFacade.Data_Entree_Projet = RT2012.Prepro_RT2012.Prepro_RT.Convert(aRT_Data_Projet);

                        if (m_Cancel)
                        {
                            return null; // toutes opérations de calculs abandonnées
                        }

                        // lancement du calcul
                        lFacade.Run();
                        #endregion

                        if (m_Cancel)
                        {
                            return null; // toutes opérations de calculs abandonnées
                        }

                        // Results are transferred only if the engine reports completion. An
                        // incomplete pass leaves result as created or as left by the earlier pass,
                        // with no error raised.
                        if (lFacade.IsCompleted)
                        {
                            #region transfert des résultats de la coeur C# vers données d'entrée C# 
                            RT2012.Postpro_RT2012.PostPro_RT.Run(aRT_Data_Projet, result, lFacade.Data_Sortie_Projet);
                            #endregion
                        }
                        
                        #region Nettoyage des Instances
                        lFacade.Clear();
                        lFacade = null;

                        // The progress object is cleared per pass. The finally block clears it
                        // again if an exception skipped this step.
                        if (m_Cadenceur != null)
                        {
                            m_Cadenceur.Clear();
                            m_Cadenceur = null;
                        }
                        #endregion

                        // The shared climate and near-environment singletons are disposed after
                        // each pass, so the next pass and the next run start without the data from
                        // this one.
                        COMETH.Moteur.Eex.Meteo.COMETH_Climat.get_Climat().Dispose();
                        COMETH.Moteur.Eex.Meteo.COMETH_Environnement_Proche.get_Environnement_Proche().Dispose();
                    }

                    // The XML file is written once, after every pass, and only when no cancel
                    // returned first.
                    if (m_Is_AutoWriting_XMLFile)
                    {
                        result.Write_XMLFile();
                    }
                }
                catch (System.Exception e)
                {
                    throw e;
                }
                finally
                {
                    // This runs on success, failure and cancel alike. The project can be edited
                    // again and the outputs are closed to writes, even when the run stopped early.
                    RT_Data_Projet.IsModifiable = true; // les données sont à nouveau modifiables
                    RT_Data_Sortie_Base.IsSortieModifiable = false; // les sorties ne sont plus modifiables

                    #region Nettoyage des Instances
                    if (m_Cadenceur != null)
                    {
                        m_Cadenceur.Clear();
                        m_Cadenceur = null;
                    }
                    #endregion

                    // retirer l'appel vers RT_Data_Base_Collection à chaque modification de propriété
                    RT_Data_Base_Collection.CleanCheckDataEvent();

                    #region suppression des méthodes d'interception
                    // Suppression de l'interception des messenger de messages d'état
                    COMETH.COMETH_Status.Status.ReceiveStatusMessage -= new COMETH.COMETH_Status.D_Receive_Status(Status_ReceiveStatusMessage);
                    // Suppression de l'interception des messenger de timer
                    COMETH.COMETH_Status.Status.ReceiveTimeStep -= new COMETH.COMETH_Status.D_Receive_Timer(Status_ReceiveTimeStep);
                    #endregion
                }

                // The cancel flag is checked again after the finally block. A Cancel() that
                // arrives after the last pass, or during the XML write, still makes the caller get
                // null instead of a partial result.
                if (m_Cancel)
                {
                    return null; // toutes opérations de calculs abandonnées
                }
                else
                {
                    return result; // résultat ok
                }
            }
        }
        /// <summary>
        /// Calcul règlementaire RT 2012 par fichier XML
        /// </summary>
        /// <param name="aRT_XML_File_Path">chemin de fichier XML d'entrée</param>
        /// <returns>résultats</returns>
        public RT_Data_Sortie_Projet Run_From_XMLFile(string aRT_XML_File_Path)
        {
            // An empty path and a missing file are rejected here with their own messages. A null
            // path reaches File.Exists, which returns false, so it gets the missing-file message.
            if (aRT_XML_File_Path == "")
            {
                throw new RT_Data_Exception("Vous n'avez pas spécifié le chemin de votre fichier RT2012 !");
            }
            if (!File.Exists(aRT_XML_File_Path))
            {
                throw new RT_Data_Exception("Le fichier RT2012 que vous avez spécifié n'existe pas");
            }

            RT_Data_Projet lRT_Data_Projet = new RT_Data_Projet();
            // The XML is loaded before the calculation lock is taken, so a load can overlap
            // another run on the same instance.
            lRT_Data_Projet.Load_From_XMLFile(aRT_XML_File_Path);

            return Run(lRT_Data_Projet);
        }
        /// <summary>
        /// Calcul règlementaire RT 2012 par projet en variant
        /// </summary>
        /// <param name="aRT_Data_Projet">données d'entrée projet génériques</param>
        /// <returns>résultats</returns>
        public RT_Data_Sortie_Projet Run_From_Project_Variant(Object aRT_Data_Projet)
        {
            if (aRT_Data_Projet == null)
            {
                throw new RT_Data_Exception("Le calcul règlementaire RT2012 ne peut s'effectuer car votre projet est vide !");
            }

            // The parameter is typed Object so COM clients can pass a variant. Any other type is
            // rejected instead of being converted.
            if (aRT_Data_Projet is RT_Data_Projet)
            {
                return Run((RT_Data_Projet)aRT_Data_Projet);
            }
            else
            {
                throw new RT_Data_Exception("Votre objet passé en paramètre n'est pas un objet de type RT_Data_Project");
            }
        }
        /// <summary>
        /// Calcul règlementaire RT 2012 par projet typé
        /// </summary>
        /// <param name="aRT_Data_Projet">données d'entrée projet typé</param>
        /// <returns>résultats</returns>
        public RT_Data_Sortie_Projet Run_From_Project(RT_Data_Projet aRT_Data_Projet)
        {
            if (aRT_Data_Projet == null)
            {
                throw new RT_Data_Exception("Le calcul règlementaire RT2012 ne peut s'effectuer car votre projet est vide !");
            }

            return Run(aRT_Data_Projet);
        }
        /// <summary>
        /// Annulation du calcul règlementaire
        /// </summary>
        public void Cancel()
        {
            // This sets the flag first and then stops the progress object, if one exists. A
            // running pass stops at the engine's own checks, and the loop returns null at its next
            // check.
            m_Cancel = true;
            if (m_Cadenceur != null)
            {
                m_Cadenceur.Cancel();
            }
        }
        #endregion
    }
}
