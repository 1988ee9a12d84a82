/*
 * Serves as a calculation entry point that passes status and time-step events on to subscribers,
 * clears the shared pools on cancel, and reserves an output directory for each thread before
 * anything is written there. Because it derives from MarshalByRefObject, callers in another
 * application domain reach it through a proxy rather than a copy. With several calculations in
 * parallel, OutputPath must be set before CreateOutputsDir runs, since that method rejects an
 * empty path once more than one thread has registered. Run only asks the project data to check its
 * identifiers.
 */
using System;
using System.IO;
using System.Threading;
using RE2020.Core.Engine;
using RE2020.Services.PreProcessing;
using RE2020.Services.PostProcessing;
using RE2020.ObjectManager;
using RE2020.ToolBox;

namespace RE2020
{
    internal class E_Facade_Vent
    {
        /// <summary>
        /// Members take the values 0 to 4 in declaration order, with facade_au_vent as 0.
        /// </summary>
        internal enum E_Facade_vent
        {
        facade_au_vent,facade_sous_le_vent,facade_toiture30_60,facade_toiture60_80,facade_toiture80
        }
    }
    [Serializable]
    public class Facade : MarshalByRefObject
    {
        protected string m_Password = null;

        // constructeur principal pour traitement depuis mode commande ou  interface utilisateur
        public Facade(string aPathExtension = "Extensions")
        {
            mDirectoryOutpuPath = string.Empty;
        }

        #region Propriété
        protected readonly object mLockNumProcess = new object();
        protected readonly object mLockOutputFile = new object();

        protected bool m_Cancel;
        protected COMETH_CadenceurDuProjetCourant m_Cadenceur;
        protected COMETH_ClimatDuProjetCourant mClimat;
        protected bool m_Is_AutoWriting_XMLFile = true;

        /// <summary>
        /// An empty string, not null, marks an unset output path, and CreateOutputsDir compares
        /// against string.Empty.
        /// </summary>
        protected string mDirectoryOutpuPath;
        #endregion Propriété

        #region Evènements

        public event D_Receive_Timer ReceiveTimeStep;
        public event D_Receive_Status ReceiveStatusMessage;

        #endregion Evènements

        #region Accesseurs

        public bool Is_AutoWriting_XMLFile
        {
            get { return m_Is_AutoWriting_XMLFile; }
            set { m_Is_AutoWriting_XMLFile = value; }
        }

        public string OutputPath
        {
            get { return mDirectoryOutpuPath; }
            set { mDirectoryOutpuPath = value; }
        }

        #endregion Accesseurs

        #region Methodes privees

        /// <summary>
        /// Passes a status message on to ReceiveStatusMessage subscribers and does nothing when
        /// none are attached.
        /// </summary>
        protected void Status_ReceiveStatusMessage(object aSender, string aMessage)
        {
            if (ReceiveStatusMessage != null)
            {
                ReceiveStatusMessage(aSender, aMessage);
            }
        }

        /// <summary>
        /// Passes the simulation step and total duration unchanged to ReceiveTimeStep subscribers,
        /// if there are any.
        /// </summary>
        protected void Status_ReceiveTimeStep(object aSender, int aTSimul, int aDureeSimul)
        {
            if (ReceiveTimeStep != null)
            {
                ReceiveTimeStep(aSender, aTSimul, aDureeSimul);
            }
        }

        #endregion Methodes privees

        #region Methodes publiques

        /// <summary>
        /// Sets the cancel flag first, then clears the shared pools.
        /// </summary>
        public void Cancel()
        {
            m_Cancel = true;
            RemovePools();
        }

        /// <summary>
        /// Clears each shared pool the calculation uses. It is virtual, so a derived facade can
        /// clear more.
        /// </summary>
        protected virtual void RemovePools()
        {
            COMETH_Pool_Prepro_Scenario.Remove_Prepro_Scenarii();
            COMETH_PoolDeCadenceur.RemoveCadenceur();
            COMETH_PoolDeClimat.RemoveClimat();

            COMETH_Pool_PostPro_COMETH.Remove_PostPro_COMETH();
            COMETH_Pool_PostPro_RT.Remove_PostPro_RT();
            Core.COMETH_Pool_ObjectFactory.RemoveExtensionsManager();
            Pool_ObjectFactory.RemoveExtensionsManager();
        }

        protected void CreateOutputsDir()
        {
            // The lock object belongs to this instance, so it only orders calls made through this
            // facade.
            lock (mLockOutputFile)
            {
                // Registers this path for the current thread; Get() is then read as a map from
                // thread id to path.
                Pool_OutputsDirectory.Add(mDirectoryOutpuPath);
                // Example: two threads register while OutputPath is still empty. Get() then holds
                // two keys, and the call throws.
                if (mDirectoryOutpuPath == string.Empty && Pool_OutputsDirectory.Get().Keys.Count > 1)
                {
                    throw new InputDataException("il faut renseigner OutputPath de la facade dans le cas de calculs parallèle");
                }
                int idThread = Thread.CurrentThread.ManagedThreadId;
                foreach (int valueIdThread in Pool_OutputsDirectory.Get().Keys)
                {
                    if (Pool_OutputsDirectory.Get()[valueIdThread] == mDirectoryOutpuPath &&
                         valueIdThread != idThread)
                    {
                        throw new InputDataException(string.Format("le dossier de sorties {0} est déjà utilise par un autre process", mDirectoryOutpuPath));
                    }
                }
                // A directory is only created for a named path, and CreateDirectory also makes any
                // missing parent folders.
                if (mDirectoryOutpuPath != string.Empty)
                {
                    if (!Directory.Exists(mDirectoryOutpuPath))
                        Directory.CreateDirectory(mDirectoryOutpuPath);
                }
            }
        }

        protected void Licence(string aEncryptedLicenceKey)
        {
#pragma warning disable CS0162
            // Verification runs only once the current year reaches the year of DateTime.MaxValue.
            // If it fails, the method waits one second and throws InputDataException.
            if (DateTime.Now.Year >= DateTime.MaxValue.Year)
            {
                CheckPasswordSignature check = new CheckPasswordSignature();
                if (!check.Verify(m_Password, aEncryptedLicenceKey))
                {
                    Thread.Sleep(1000);
                    throw new InputDataException("La date limite d'utilisation du coeur de calcul est dépassée.\nMerci de contacter votre éditeur de logiciel.\n");
                }
            }
        }

#pragma warning restore CS0162

        /// <summary>
        /// Only calls CheckId on the project data; nothing is computed here.
        /// </summary>
        internal void Run(RT_Data_Projet aData_Projet)
        {
            aData_Projet.CheckId();
        }
        #endregion Methodes publiques
    }
}
