/*
 * Provides a COM-visible, remotable entry point for the calculation. The host subscribes to two
 * events, which the protected helpers raise with progress and status. It can also set an output
 * directory and an extensions path, and can cancel a run. CreateOutputsDir records output
 * directories in a shared pool whose keys are compared with managed thread ids, so two threads
 * cannot use the same folder. Cancel empties the shared engine pools through RemovePools. Licence
 * checks an RSA signature over the stored password, and Run only validates project identifiers.
 */
#define VersionText

using System;
using System.ComponentModel.Composition;
using System.IO;
using System.Security.Cryptography;
using System.Text;
using System.Threading;

using COMETH.Moteur.Cadenceur;
using COMETH.Moteur.Eex.Meteo.Climat;
using RT2012.Prepro_RT;
using RT2012.PostPro_RT;
using RT2012.Extensions;
using System.Runtime.InteropServices;
using Microsoft.CSharp;
using System.Security.Policy;
using COMETH;

namespace RT2012
{
    [Serializable()]
    [ProgId("RT2012.RT_Facade")]
    [ClassInterface(ClassInterfaceType.AutoDual)]
    [ComSourceInterfaces(typeof(Receive_Status_Event))]

    public class Facade : MarshalByRefObject
    {


        /// <summary>
        /// Data whose signature Licence checks; Cryptography.Verify returns false while it is null
        /// or empty.
        /// </summary>
        protected string m_Password;
        /// <summary>
        /// Raised through Status_ReceiveTimeStep with the current step and the total simulation
        /// duration.
        /// </summary>
        public event D_Receive_Timer ReceiveTimeStep;

        public event D_Receive_Status ReceiveStatusMessage;

        #region variable

        /// <summary>
        /// Defaults to true until the host changes Is_AutoWriting_XMLFile.
        /// </summary>
        protected bool m_Is_AutoWriting_XMLFile = true;
        public bool Is_AutoWriting_XMLFile
        {
            get { return m_Is_AutoWriting_XMLFile; }
            set { m_Is_AutoWriting_XMLFile = value; }
        }
        /// <summary>
        /// Holds no value of its own; both accessors go straight to ExtensionSetup.Path_Extension.
        /// </summary>
        public string Path_Exentension
        {
            set { ExtensionSetup.Path_Extension = value; }
            get { return ExtensionSetup.Path_Extension; }
        }

        /// <summary>
        /// Set to true by Cancel.
        /// </summary>
        protected bool m_Cancel;
        protected readonly Object mLockNumProcess = new object();
        /// <summary>
        /// Serialises CreateOutputsDir for this instance.
        /// </summary>
        protected readonly Object mLockOutputFile = new object();

        #region cadenceur

        protected COMETH.COMETH_CadenceurDuProjetCourant m_Cadenceur = null;

        #endregion

        #region climat

        protected COMETH_ClimatDuProjetCourant mClimat;

        #endregion

        #region outputs

        /// <summary>
        /// Empty from the constructor; an empty path creates no directory and is refused once more
        /// than one entry is in the outputs pool.
        /// </summary>
        protected String mDirectoryOutpuPath;
        public String OutputPath
        {
            get
            {
                return mDirectoryOutpuPath;

            }
            set
            {
                mDirectoryOutpuPath = value;
            }
        }
        #endregion

        #endregion


        /// <summary>
        /// Raises ReceiveStatusMessage only when a handler is attached, so reporting works with no
        /// subscriber.
        /// </summary>
        protected void Status_ReceiveStatusMessage(Object aSender, string aMessage)
        {
            if (ReceiveStatusMessage != null)
                ReceiveStatusMessage(aSender, aMessage);
        }

        protected void Status_ReceiveTimeStep(Object aSender, int aTSimul, int aDureeSimul)
        {
            if (ReceiveTimeStep != null)
                ReceiveTimeStep(aSender, aTSimul, aDureeSimul);
        }

        /// <summary>
        /// Sets the flag before emptying the pools through RemovePools.
        /// </summary>
        public void Cancel()
        {
            m_Cancel = true;
            RemovePools();
        }


        /// <summary>
        /// The setter writes through to ExtensionSetup, so constructing a Facade also changes the
        /// extensions path read elsewhere; the default is Extensions.
        /// </summary>
        public Facade(string aPathExtension = "Extensions")
        {
            Path_Exentension = aPathExtension;
            mDirectoryOutpuPath = string.Empty;
        }

     


        /// <summary>
        /// Clears the preprocessing, clock, climate, both post-processing and both
        /// extension-manager pools; virtual, so a derived facade can override it.
        /// </summary>
        protected virtual void RemovePools()
        {
            COMETH_Pool_Prepro_Scenario.Remove_Prepro_Scenarii();
            COMETH_PoolDeCadenceur.RemoveCadenceur();
            COMETH.COMETH_PoolDeClimat.RemoveClimat();
            COMETH_Pool_PostPro_COMETH.Remove_PostPro_COMETH();
            COMETH_Pool_PostPro_RT.Remove_PostPro_RT();
            COMETH.ExtensionsManager.COMETH_Pool_ExtensionsManager.RemoveExtensionsManager();
            RT2012.Extensions.ExtensionsManager.Pool_ExtensionsManager.RemoveExtensionsManager();
        }




        #region outputs


        protected void CreateOutputsDir()
        {
            lock (mLockOutputFile)
            {

                // Registers first, so the count and duplicate checks below already include this
                // thread's entry.
                COMETH.Moteur.Eex.Meteo.Pool_OutputsDirectory.Add(mDirectoryOutpuPath);

                // Example: two entries in the pool and this path empty means the run is refused
                // with an InputDataException.
                if (mDirectoryOutpuPath == string.Empty &&
                   COMETH.Moteur.Eex.Meteo.Pool_OutputsDirectory.Get().Keys.Count > 1)
                {
                    throw new InputDataException("il faut renseigner OutputPath de la facade dans le cas de calculs parallèle");
                }

                int tmpCurrentThreadID = System.Threading.Thread.CurrentThread.ManagedThreadId;
                // Rejects the path when another thread holds it; the current thread's own entry is
                // skipped.
                foreach (int tmpIDThread in COMETH.Moteur.Eex.Meteo.Pool_OutputsDirectory.Get().Keys)
                {
                    if (COMETH.Moteur.Eex.Meteo.Pool_OutputsDirectory.Get()[tmpIDThread] == mDirectoryOutpuPath &&
                        tmpIDThread != tmpCurrentThreadID)
                        throw new InputDataException(String.Format("le dossier de sorties {0} est déjà utilise par un autre process", mDirectoryOutpuPath));
                }




                // Creates the directory only when the path is non-empty and does not exist yet.
                if ((mDirectoryOutpuPath != string.Empty) &&
                        (!Directory.Exists(mDirectoryOutpuPath)))
                {
                    Directory.CreateDirectory(mDirectoryOutpuPath);
                }
            }
        }
        #endregion

        #region licence

        protected void Licence(string aEncryptedLicenceKey)
        {
            int tmpYear = DateTime.Now.Year;

            // Verification runs only once the current year reaches DateTime.MaxValue.Year (9999);
            // before that the method returns without checking.
            if (tmpYear >= DateTime.MaxValue.Year)
            {
                Cryptography cypto = new Cryptography();
                bool result = cypto.Verify(m_Password, aEncryptedLicenceKey);

                if (!result)
                {
                    // Waits one second before throwing when the signature does not match.
                    Thread.Sleep(1000);
                    throw new InputDataException("La date limite d'utilisation du coeur de calcul est dépassée.\nMerci de contacter votre éditeur de logiciel.\n");
                }
            }
        }
        #endregion

        #region Running
        /// <summary>
        /// verifie la coherence des donnees de RT_Data_Projet
        /// </summary>
        internal void Run(RT_Data_Projet aData_Projet)
        {
            //teste la coherence des donnees dans RT_Data_Projet
            aData_Projet.CheckId();
        }
        #endregion

    }


    #region class cryptography

    class Cryptography
    {
        /// <summary>
        /// Returns false for null or empty data; otherwise checks the Base64 signature against the
        /// UTF-8 bytes of data, hashed with SHA-1, using the embedded public key.
        /// </summary>
        public bool Verify(String data, String signature)
        {
            if (data == null || data == "")
                return false;

            string publicKey = "<RSAKeyValue><Modulus>pkPW7cIpUGFHd+Ov4xNUSRh7z79rVxo016YA9sGCafq4yUU1A+yrhVmyyZPZISivg8C9Q8KQ4lT7keU9a1koDGM/F4BzDEctSIey7X0xTIvUfpmM/2WqI5Zf64poGv7uAWMwmpjeHjWTSfJ18fYoJO85NCsTZuaXh6C8+hMopZU=</Modulus><Exponent>AQAB</Exponent></RSAKeyValue>";
            byte[] dataAsBytes = System.Text.Encoding.UTF8.GetBytes(data);
            // Convert.FromBase64String throws on null or malformed signature text rather than
            // yielding false.
            byte[] signatureAsBytes = Convert.FromBase64String(signature);
            RSACryptoServiceProvider rsaProvider = CreateProviderFromKey(publicKey);
            return rsaProvider.VerifyData(dataAsBytes, "SHA1", signatureAsBytes);
        }


        /// <summary>
        /// Builds a new provider on each call, loaded from the key's XML form.
        /// </summary>
        private RSACryptoServiceProvider CreateProviderFromKey(String key)
        {
            RSACryptoServiceProvider rsaCryptoServiceProvider = new RSACryptoServiceProvider();
            rsaCryptoServiceProvider.FromXmlString(key);
            return rsaCryptoServiceProvider;



        }
    }
    #endregion


}
