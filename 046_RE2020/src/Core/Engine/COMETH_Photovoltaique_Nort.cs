/*
 * Estimates PV electrical output as a product of efficiencies. Copy takes the inputs, init resets
 * Epv and derives the ageing efficiency from the year count, init_pas_en_cours sums the three
 * irradiance components on the orientation into Isr, and Puissance_electrique_instantanee turns
 * Isr and the outdoor temperature into Epv. The methods must run in that order, since each reads
 * fields written by the one before.
 */
using System;
using System.Xml.Serialization;


namespace RE2020.Core.Engine
{
    [Serializable()]
    internal class COMETH_Photovoltaique_NORT : COMETH_Objet
    {
        #region Fields

        private int m_annee; 
        private double m_Spv; 
        private double m_Qpv; 
        private double m_nu_conv; 
        private double m_nu_ombr; 
        private double m_nu_ond; 
        private double m_nu_int; 
        private double m_nu_cabl; 
        private int m_Id_Ori; 
        private double m_NOCT; 
        private double m_Ct; 
        private double m_Isr; 
        private double m_tm; 
        private double m_nu_global; 
        private double m_nu_temp; 
        /// <summary>
        /// Result of the last Puissance_electrique_instantanee call, reset by init and exposed as a
        /// public field.
        /// </summary>
        public double m_Epv; 
        private double m_nu_vieill; 

        #endregion Fields

        #region Constructors

        public COMETH_Photovoltaique_NORT(NORBEMEX_Photovoltaique_NORT aIPhotovoltaique)
        {
            Copy(aIPhotovoltaique);
        }

        #endregion Constructors

        #region Properties
        public int annee
        {
            get { return m_annee; }
            set { m_annee = value; }
        }
        public double Spv
        {
            get { return m_Spv; }
            set { m_Spv = value; }
        }
        public double Qpv
        {
            get { return m_Qpv; }
            set { m_Qpv = value; }
        }
        public double nu_conv
        {
            get { return m_nu_conv; }
            set { m_nu_conv = value; }
        }
        public double nu_ombr
        {
            get { return m_nu_ombr; }
            set { m_nu_ombr = value; }
        }
        public double nu_ond
        {
            get { return m_nu_ond; }
            set { m_nu_ond = value; }
        }
        public double nu_int
        {
            get { return m_nu_int; }
            set { m_nu_int = value; }
        }
        public int Id_Ori
        {
            get { return m_Id_Ori; }
            set { m_Id_Ori = value; }
        }
        public double nu_cabl
        {
            get { return m_nu_cabl; }
            set { m_nu_cabl = value; }
        }
        public double NOCT
        {
            get { return m_NOCT; }
            set { m_NOCT = value; }
        }
       
        public double Ct
        {
            get { return m_Ct; }
            set { m_Ct = value; }
        }
      
        #endregion Properties
        #region Methods
        #region Interface
        public void Copy(NORBEMEX_Photovoltaique_NORT aIPhotovoltaique)
        {
            m_annee = aIPhotovoltaique.annee;
            m_Spv = aIPhotovoltaique.Spv;
            m_Qpv = aIPhotovoltaique.Qpv;
            m_nu_conv = aIPhotovoltaique.nu_conv;
            m_nu_ombr = aIPhotovoltaique.nu_ombr;
            m_nu_ond = aIPhotovoltaique.nu_ond;
            m_nu_int = aIPhotovoltaique.nu_int;
            m_nu_cabl = aIPhotovoltaique.nu_cabl;
            m_Id_Ori = aIPhotovoltaique.Id_Ori;
            m_NOCT = aIPhotovoltaique.NOCT;
            m_Ct = aIPhotovoltaique.Ct;
        }
        #region cadenceur
        public void init()
        {
            m_Epv=0;
            // Efficiency drops by 1 % per year, so annee = 10 gives 0.9; past 100 years the value
            // turns negative.
            m_nu_vieill = 1 - 0.01 * m_annee;
        }
        public void init_pas_en_cours()
        {
            // Isr is the total of diffuse, direct and reflected irradiance for this orientation,
            // refreshed each step.
            m_Isr = EnvironnementProcheDuProjet.Get_R_Diffus_Paroi(m_Id_Ori) + EnvironnementProcheDuProjet.Get_R_Direct_Paroi(m_Id_Ori) + EnvironnementProcheDuProjet.Get_R_Reflechi_Paroi(m_Id_Ori);
        }
        public void Puissance_electrique_instantanee()
        {
            // Module temperature rises by (NOCT - 20) / 800 per unit of Isr: with 20 °C outside,
            // Isr = 800 and NOCT = 45 this gives 45 °C.
            m_tm = Climat.Theta_ext.Valeur + m_Isr * (m_NOCT - 20) / 800;
            // Ct is a percentage per degree: Ct = -0.4 at 45 °C gives 1 + 20 × -0.004 = 0.92.
            m_nu_temp = 1 + (m_tm - 25) * m_Ct / 100;
            // All seven efficiencies multiply, so any single zero makes Epv zero.
            m_nu_global = m_nu_conv* m_nu_ombr* m_nu_temp* m_nu_ond* m_nu_int* m_nu_cabl* m_nu_vieill;
            // Qpv is a percentage removed from the area-irradiance product: Isr 800, Spv 10, Qpv 5
            // and an overall efficiency of 0.15 give 800 × 10 × 0.95 × 0.15 = 1140.
            m_Epv = m_Isr * m_Spv * (1-m_Qpv/100) * m_nu_global;
        }
        #endregion cadenceur
        #endregion Interface
        #endregion Methods




    }
}
