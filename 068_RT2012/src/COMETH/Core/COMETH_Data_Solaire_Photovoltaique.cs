// Brought from 046_RE2020 (Core/COMETH_Data_Solaire_Photovoltaique.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using System.Collections.Generic;

namespace COMETH
{
    /// <summary>
    /// Parameters for one photovoltaic panel group. Nothing is initialised: the numbers start at 0
    /// and Id_Mas starts as null until a caller sets it.
    /// </summary>
    public class COMETH_Data_Capteur_PV : COMETH_Data_Input_Base, NORBEMEX_Capteur_PV
    {
        #region Public Members
        public double Ct { get; set; }
        public double RendStc { get; set; }
        public double CorBasseLumiere { get; set; }
        /// <summary>
        /// An array of ids with no default, so code reading it must allow for null on an object
        /// that was never filled.
        /// </summary>
        public int[] Id_Mas { get; set; }
        public double CoefReducSolaire { get; set; }
        public double Mu { get; set; }
        public double NOCT { get; set; }
        public double Pc { get; set; }
        public double U2 { get; set; }
        public double DeltaThetaCR { get; set; }
        public double U1 { get; set; }
        public double Fr { get; set; }
        public double Fm { get; set; }
        public double F { get; set; }
        public int Id_Ori { get; set; }
        public int Nb_capteurs_PV { get; set; }

        #endregion
        #region constructeurs
        public COMETH_Data_Capteur_PV()
        {
        }
        #endregion
    }
    /// <summary>
    /// Holds the concrete panel class, while ICapteur_PV_iterator hands the items out as
    /// NORBEMEX_Capteur_PV.
    /// </summary>
    public class COMETH_Data_Capteur_PV_Collection : COMETH_Data_Base_Collection<COMETH_Data_Capteur_PV>
    {
        #region constructeurs

        public COMETH_Data_Capteur_PV_Collection()
        {
        }
        #endregion
    }
    /// <summary>
    /// Inverter input. It owns a 7x2 efficiency table and the collection of panels attached to it,
    /// and exposes those panels through the interface iterator below.
    /// </summary>
    public class COMETH_Data_Onduleur_PV : COMETH_Data_Input_Base, NORBEMEX_Onduleur_PV
    {
        #region champs
        /// <summary>
        /// Sized to 7x2 by the constructor. The setter can replace it with any shape.
        /// </summary>
        private double[,] m_Rend_Onduleur;
        private double m_Fm;
        private double m_Ppv;

        /// <summary>
        /// Created empty by the constructor, so a new inverter has zero panels rather than null.
        /// Setting DataCapteursPV to null would make the iterator throw on Count.
        /// </summary>
        private COMETH_Data_Capteur_PV_Collection m_Capteur_PV_Collection;
        #endregion
        #region proprietes
        public double[,] Rend_Onduleur
        {
            get
            {
                return m_Rend_Onduleur;
            }
            set
            {
                m_Rend_Onduleur = value;
            }
        }
        public double Pac_Onduleur { get; set; }
        public double Ppv
        {
            get
            {
                return m_Ppv;
            }
            set
            {
                m_Ppv = value;
            }
        }
        public double Fm
        {
            get
            {
                return m_Fm;
            }
            set
            {
                m_Fm = value;
            }
        }

        public COMETH_Data_Capteur_PV_Collection DataCapteursPV
        {
            get
            {
                return m_Capteur_PV_Collection;
            }
            set
            {
                m_Capteur_PV_Collection = value;
            }
        }

        #endregion

        #region constructeurs
        /// <summary>
        /// Sets the object's name, allocates the efficiency table and creates an empty panel
        /// collection. The collection must exist before ICapteur_PV_iterator is read.
        /// </summary>
        public COMETH_Data_Onduleur_PV()
        {
            m_Name = "onduleur_pv";
            m_Rend_Onduleur = new double[7, 2];
            m_Capteur_PV_Collection = new COMETH_Data_Capteur_PV_Collection();
        }

        #region NORBEMEX_Data_Onduleur_PV Members

        /// <summary>
        /// Each read copies the panels into a new list in index order and returns that list's
        /// enumerator, so the result is a snapshot typed as the interface. With three panels it
        /// yields those three, and panels added afterwards appear only on a later read.
        /// </summary>
        public IEnumerator<NORBEMEX_Capteur_PV> ICapteur_PV_iterator
        {
            get
            {
                List<NORBEMEX_Capteur_PV> wList = new();

                for (int i = 0; i < m_Capteur_PV_Collection.Count; i++)
                {
                    wList.Add(m_Capteur_PV_Collection[i]);
                }

                return wList.GetEnumerator();
            }
        }
        #endregion

        #endregion
    }
    public class COMETH_Data_Onduleur_PV_Collection : COMETH_Data_Base_Collection<COMETH_Data_Onduleur_PV>
    {
        #region constructeurs
        public COMETH_Data_Onduleur_PV_Collection()
            : base()
        {
        }
        #endregion
    }
    /// <summary>
    /// Collection type for the simple PV records defined just below.
    /// </summary>
    public class COMETH_Data_Photovoltaique_Collection_NORT : COMETH_Data_Base_Collection<COMETH_Data_Photovoltaique_NORT>
    {
        #region constructeurs
        public COMETH_Data_Photovoltaique_Collection_NORT()
            : base()
        {
        }
        #endregion
    }
    /// <summary>
    /// Simple PV description holding surface, production, loss factors, orientation id and
    /// temperature coefficients. The constructor only names the object, so every number starts at
    /// 0.
    /// </summary>
    public class COMETH_Data_Photovoltaique_NORT : COMETH_Data_Input_Base, NORBEMEX_Photovoltaique_NORT
    {
        #region Public Members
        public int annee { get; set; }
        public double Spv { get; set; }
        public double Qpv { get; set; }
        public double nu_conv { get; set; }
        public double nu_ombr { get; set; }
        public double nu_ond { get; set; }
        public double nu_int { get; set; }
        public double nu_cabl { get; set; }
        public int Id_Ori { get; set; }
        public double NOCT { get; set; }
        public double Ct { get; set; }
        #endregion
        #region constructeurs
        public COMETH_Data_Photovoltaique_NORT()
            : base()
        {
            m_Name = "Photovoltaique";
        }
        #endregion
    }
    /// <summary>
    /// Top of the PV tree: an installation owns inverters, and each inverter owns its panels. The
    /// constructor creates an empty inverter collection so iteration works on a new object.
    /// </summary>
    public class COMETH_Data_PV_install : COMETH_Data_Input_Base, NORBEMEX_PV_install
    {
        #region champs
        private COMETH_Data_Onduleur_PV_Collection m_Onduleur_PV_Collection;
        #endregion

        #region constructeurs
        public COMETH_Data_PV_install()
            : base()
        {
            m_Name = "pv_install";
            m_Onduleur_PV_Collection = new COMETH_Data_Onduleur_PV_Collection();
        }
        #endregion

        #region NORBEMEX_Data_PV_install Members

        public COMETH_Data_Onduleur_PV_Collection DataOnduleurPV
        {
            get
            {
                return m_Onduleur_PV_Collection;
            }
            set
            {
                m_Onduleur_PV_Collection = value;
            }
        }

        /// <summary>
        /// Builds a fresh list of the current inverters on each read and returns its enumerator. It
        /// has the same snapshot behaviour as the panel iterator, and it throws if DataOnduleurPV
        /// has been set to null.
        /// </summary>
        public IEnumerator<NORBEMEX_Onduleur_PV> IOnduleur_PV_iterator
        {
            get
            {
                List<NORBEMEX_Onduleur_PV> wList = new();

                for (int i = 0; i < m_Onduleur_PV_Collection.Count; i++)
                {
                    wList.Add(m_Onduleur_PV_Collection[i]);
                }

                return wList.GetEnumerator();
            }
        }
        #endregion

    }
    public class COMETH_Data_PV_install_Collection : COMETH_Data_Base_Collection<COMETH_Data_PV_install>
    {
        #region constructeurs
        public COMETH_Data_PV_install_Collection()
            : base()
        {
        }
        #endregion
    }
}
