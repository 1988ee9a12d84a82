// Brought from 046_RE2020 (Core/COMETH_Data_Ges_Reg_Espace_Tampon_Solarise.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using COMETH.Moteur.Bat.Espace_Tampon;

namespace COMETH
{
    public class COMETH_Data_Ges_Reg_Espace_Tampon_Solarise : NORBEMEX_Ges_Reg_Espace_Tampon_Solarise
    {
        #region Attributes

        /// <summary>
        /// Each array field gets three elements in the constructor, and the properties below hand
        /// out and replace these references directly, so a caller that writes into a returned array
        /// changes this object's state.
        /// </summary>
        private double[] m_Rprotet_inocc;
        private double[] m_Theta_i_pm_limb;
        private double[] m_Theta_i_pm_limh;
        private double[] m_Thetaet_ouv1;
        private double[] m_Thetaet_ouv2;
        private double[] m_Thetaet_fer1;
        private double[] m_Thetaet_fer2;
        private double[] m_dTheta_ext_ouv;
        private double[] m_Theta_ext_seuil_ouv;

        #endregion

        #region Constructor
        /// <summary>
        /// All nine arrays start as three zeros, so reads are defined before any values are loaded;
        /// a setter may later replace an array with one of any length, or with null, since no
        /// length is checked.
        /// </summary>
        public COMETH_Data_Ges_Reg_Espace_Tampon_Solarise()
        {
            m_Rprotet_inocc = new double[3];
            m_Theta_i_pm_limb = new double[3];
            m_Theta_i_pm_limh = new double[3];
            m_Thetaet_ouv1 = new double[3];
            m_Thetaet_ouv2 = new double[3];
            m_Thetaet_fer1 = new double[3];
            m_Thetaet_fer2 = new double[3];
            m_dTheta_ext_ouv = new double[3];
            m_Theta_ext_seuil_ouv = new double[3];
        }
        #endregion

        #region Properties

        /// <summary>
        /// Partouv_inocc, Protet_ext and Vventc_lim are plain scalar auto-properties that hold 0 or
        /// false until set.
        /// </summary>
        public double Partouv_inocc { get; set; }
        public bool Protet_ext { get; set; }
        public double[] Rprotet_inocc
        {
            get
            { return m_Rprotet_inocc; }

            set
            { m_Rprotet_inocc = value; }
        }
        public double Vventc_lim { get; set; }
        public double[] Theta_i_pm_limb
        {
            get
            { return m_Theta_i_pm_limb; }

            set
            { m_Theta_i_pm_limb = value; }
        }
        public double[] Theta_i_pm_limh
        {
            get
            { return m_Theta_i_pm_limh; }

            set
            { m_Theta_i_pm_limh = value; }
        }
        /// <summary>
        /// The four Thetaet arrays, like the rest, hold three entries by default; the code gives no
        /// meaning to an index, so every reader and writer must use the same slot for the same
        /// case.
        /// </summary>
        public double[] Thetaet_ouv1
        {
            get
            { return m_Thetaet_ouv1; }

            set
            { m_Thetaet_ouv1 = value; }
        }
        public double[] Thetaet_ouv2
        {
            get
            { return m_Thetaet_ouv2; }

            set
            { m_Thetaet_ouv2 = value; }
        }
        public double[] Thetaet_fer1
        {
            get
            { return m_Thetaet_fer1; }

            set
            { m_Thetaet_fer1 = value; }
        }
        public double[] Thetaet_fer2
        {
            get
            { return m_Thetaet_fer2; }

            set
            { m_Thetaet_fer2 = value; }
        }
        public double[] dTheta_ext_ouv
        {
            get
            { return m_dTheta_ext_ouv; }

            set
            { m_dTheta_ext_ouv = value; }
        }
        public double[] Theta_ext_seuil_ouv
        {
            get
            { return m_Theta_ext_seuil_ouv; }

            set
            { m_Theta_ext_seuil_ouv = value; }
        }

        #endregion

        #region NORBEMEX_Ges_Reg_Espace_Tampon_Solarise implementation

        /// <summary>
        /// Is_Surventilated and Is_Protected are the two members in the interface region. Both are
        /// independent auto-properties, so nothing here derives them from Protet_ext or the other
        /// inputs, and they stay false until assigned.
        /// </summary>
        public bool Is_Surventilated
        {
            get;
            set;
        }

        public bool Is_Protected
        {
            get;
            set;
        }

        #endregion
    }
}
