/*
 * Models one window of the building envelope for an hourly simulation. It copies the window
 * description from a NORBEMEX_Baie and derives its U-values from the tilt of its orientation. Each
 * hour it computes solar gains, light fluxes, a sky-radiation term and the opening area used for
 * airflow. Mobile protections in the collection, together with closure ratios from the
 * Gestion_Protection_Mobile manager, are folded into combined factors by
 * Calcul_Sw_Tl_Position_Protection_Pourcentage. Every flux method blends protected and unprotected
 * values with those ratios, so that method must run first within an hour. The constructor binds
 * the flux delegates once from PM2 and Id_Et, and results are written to a COMETH_Data_Sortie_Baie
 * on the Cadenceur's end-of-hour and finalization events.
 */
using RE2020.Core.Enums;
using System;
using System.Linq;

namespace RE2020.Core.Engine
{
    internal class COMETH_Baie : COMETH_Objet, IMoteur_Element_Enveloppe_Connecte_EspaceTampon, IMoteur_Baie
    {

        #region Internal fields
        /// <summary>
        /// Window area; it multiplies every solar and light flux, the sky term, Hges and the
        /// maximum opening section.
        /// </summary>
        private double m_Ab;
        private double m_Bb;
        private int m_Id_Ori;
        /// <summary>
        /// Unprotected solar factors: the _annee set is used normally and the _ete set when
        /// Climat.Is_Conf_Adapt is true (see Get_Sw1_sp and its siblings).
        /// </summary>
        private double m_Sw1_sp_annee;
        private double m_Sw2_sp_annee;
        private double m_Sw3_sp_annee;
        private double m_Sw1_sp_ete;
        private double m_Sw2_sp_ete;
        private double m_Sw3_sp_ete;
        /// <summary>
        /// Vertical and horizontal U-values; Calcul_Uap_Usp reduces them to m_Uap and m_Usp
        /// according to tilt. The ap value is weighted by protection closure and the sp value by
        /// the open remainder.
        /// </summary>
        private double m_Uap_Vert;
        private double m_Usp_Vert;
        private double m_Uap_Horiz;
        private double m_Usp_Horiz;
        /// <summary>
        /// Array reference taken from the source object in Copy, so both objects share the same
        /// array.
        /// </summary>
        private int[] m_Id_Mas;
        /// <summary>
        /// Only Calcul_Flux_s1_baie applies this, as a (1 - m_Flf) factor.
        /// </summary>
        private double m_Flf;
        private bool m_PM2;
        /// <summary>
        /// Ratio fixed at Copy time; multiplied by m_Ab to give m_A_ouv_max and Aeff.
        /// </summary>
        private double m_Rouvmax;
        /// <summary>
        /// Unprotected light factors, exposed read-only as Tli_sp_interpole and Tlid_sp_interpole
        /// and used for the unprotected share in the T1 to T3 fluxes.
        /// </summary>
        private double m_Tli_sp;
        private double m_Tlid_sp;
        private bool m_Prot_Ext;
        /// <summary>
        /// Jagged table read through Cpr: first index is the simulated hour, second the period of
        /// the day.
        /// </summary>
        private double[][] m_Cpr;
        /// <summary>
        /// Zero binds m_Calcul_Flux_tvc to Calcul_Flux_tvc_baie; any other value binds the variant
        /// returning 0.
        /// </summary>
        private int m_Id_Et;
        /// <summary>
        /// May be null. Calcul_Ratio_Fermeture and the output handlers test for null, but the
        /// protection loop and the Avec_2 flux variants dereference it directly, so it must be set
        /// whenever protections exist or PM2 is true.
        /// </summary>
        private COMETH_CTRL_Assemblage_Gestion_PM m_Gestion_Protection_Mobile;
        private COMETH_Protection_Mobile_Collection m_Protection_Mobile_Collection;
        private I_COMETH_Gestion_Ouverture_Baies m_Gestion_Ouverture;
        private COMETH_Data_Sortie_Baie m_Data_Sortie_Baie;
        #endregion

        #region Public members
        public double m_Etp_Baie;
        /// <summary>
        /// Total irradiance on the wall, set by Calcul_ISR and read by the three solar flux
        /// methods; Calcul_ISR must run before them in each hour.
        /// </summary>
        public double m_Isr;
        private double m_Uap;
        private double m_Usp;
        /// <summary>
        /// Total illuminance scaled by m_Becl, set by Calcul_Etp and recorded hourly.
        /// </summary>
        public double m_Etp;
        /// <summary>
        /// Direct, diffuse and reflected illuminance components, refreshed only by the T2 flux
        /// methods and recorded hourly.
        /// </summary>
        public double m_Erp;
        public double m_Efp;
        public double m_ERrp;
        /// <summary>
        /// Last results of the T1, T2 and T3 delegates, kept so the hourly output handler can
        /// record them.
        /// </summary>
        private double m_Flt1;
        private double m_Flt2;
        private double m_Flt3;
        private double[,] m_Flt;

        #endregion

        #region Private auto-implemented properties 
        private E_Type_Baie m_Type_Baie;
        #endregion
        /// <summary>
        /// 3x3 array allocated in the constructor; the setter replaces the whole array.
        /// </summary>
        public double[,] Flt
        {
            get
            {
                return m_Flt;
            }
            set
            {
                m_Flt = value;
            }
        }

        public E_Type_Baie Type_Baie
        {
            get
            {
                return m_Type_Baie;
            }
            set
            {
                m_Type_Baie = value;
            }
        }

        #region Variables
        /// <summary>
        /// Multipliers on the direct and diffuse components in every irradiance and illuminance
        /// sum; the reflected component is never scaled. The default of 1 leaves the components
        /// unchanged.
        /// </summary>
        public double m_FfDir = 1;
        public double m_FfDiff = 1;
        private double m_A_ouv_max;
        private double m_Rouv;
        /// <summary>
        /// Maximum free section once closed protections are accounted for, recomputed by
        /// Calcul_Rouv.
        /// </summary>
        private double m_A_ouv_max_ac_PM_b;
        /// <summary>
        /// Share of air that passes through a closed protection, copied from the source in Copy.
        /// </summary>
        private double m_Taux_Pass_Air_P;
        /// <summary>
        /// Opening ratio rescaled so that the opening area matches the requested ratio of the
        /// unobstructed section, capped at 1.
        /// </summary>
        private double m_Rouv_corrige;
        private double m_Aouv;
        /// <summary>
        /// Combined protection factors: products over every protection in the collection, rewritten
        /// each time Calcul_Sw_Tl_Position_Protection_Pourcentage runs.
        /// </summary>
        public double m_Sw1_Dir;
        public double m_Sw2_Dir;
        public double m_Sw3_Dir;
        public double m_Sw1_Dif;
        public double m_Sw2_Dif;
        public double m_Sw3_Dif;
        public double m_Sw1_Ref;
        public double m_Sw2_Ref;
        public double m_Sw3_Ref;
        public double m_Tli_Dir;
        public double m_Tlid_Dir;
        public double m_Tld_Dif;
        public double m_Tli_Ref;
        public double m_Tlid_Ref;
        public double m_Tli2;
        public double m_Tlid2;
        /// <summary>
        /// Closure ratios of the first and second protections. They are 0 when there is no manager,
        /// no protection or a Pas_PM type.
        /// </summary>
        private double m_Rprot1_b;
        private double m_Rprot2_b;
        /// <summary>
        /// Weight given to m_Uap rather than m_Usp in m_calcul_Hges.
        /// </summary>
        private double m_Part_PM1_100_Pourcent;
        private double m_Alpha_SV;
        /// <summary>
        /// Multipliers that default to 1: Bther scales Hges_b, Becl scales the light fluxes and
        /// Etp, and Bsol scales the solar fluxes.
        /// </summary>
        private double m_Bther = 1;
        private double m_Becl = 1;
        private double m_Bsol = 1;
        /// <summary>
        /// The two latest operative temperatures, both 18 until Update_Temperature has run twice.
        /// </summary>
        public double m_Temp_op_h_1 = 18;
        public double m_Temp_op_h_2 = 18;
        #endregion

        #region Delegue pour Calcul_Flux
        /// <summary>
        /// Bound once in the constructor, so a later change to PM2 does not switch variants.
        /// </summary>
        public delegate double Calcul_Flux();
        public Calcul_Flux Calcul_Flux_T1_baie;
        public Calcul_Flux Calcul_Flux_T2_baie;
        public Calcul_Flux Calcul_Flux_T3_baie;
        #endregion

        #region Delegue pour Calcul_Flux_tvc
        public delegate double Calcul_Flux_tvc();
        public Calcul_Flux_tvc m_Calcul_Flux_tvc;
        #endregion
        #region constructor
        /// <summary>
        /// Order matters. Copy fills the fields that the delegate choice and Calcul_Uap_Usp read.
        /// The event handlers are attached before m_Data_Sortie_Baie is assigned, which works only
        /// because the events fire later, during the simulation.
        /// </summary>
        public COMETH_Baie(NORBEMEX_Baie aIbaie, COMETH_Data_Sortie_Baie aData_Sortie_Baie)
        {
            m_Protection_Mobile_Collection = new COMETH_Protection_Mobile_Collection();
            Copy(aIbaie);
            m_Flt = new double[3, 3];
            #region
            // PM2 is read from the source object; the Avec_2 variants add a second protection
            // share weighted by m_Rprot2_b.
            if (aIbaie.PM2 == false)
            {
                Calcul_Flux_T1_baie = Calcul_Flux_T1_baie_Sans_2_Protection_Mobile;
                Calcul_Flux_T2_baie = Calcul_Flux_T2_baie_Sans_2_Protection_Mobile;
                Calcul_Flux_T3_baie = Calcul_Flux_T3_baie_Sans_2_Protection_Mobile;
            }
            else
            {
                Calcul_Flux_T1_baie = Calcul_Flux_T1_baie_Avec_2_Protection_Mobile;
                Calcul_Flux_T2_baie = Calcul_Flux_T2_baie_Avec_2_Protection_Mobile;
                Calcul_Flux_T3_baie = Calcul_Flux_T3_baie_Avec_2_Protection_Mobile;
            }
            #endregion
            #region
            // m_Id_Et was set by Copy just above; a nonzero value gives a sky term of 0.
            if (m_Id_Et == 0)
            {
                m_Calcul_Flux_tvc = Calcul_Flux_tvc_baie;
            }
            else
            {
                m_Calcul_Flux_tvc = Calcul_Flux_tvc_Espace_Tampon_baie;
            }
            #endregion

            // Needs m_Id_Ori and the four U-values from Copy, plus the project environment's Beta
            // table.
            Calcul_Uap_Usp();
            this.Cadenceur.OnEndHour += Injecte_Data_Sortie_Horaire;
            this.Cadenceur.OnFinalization += Injecte_Data_Sortie_Final;
            m_Data_Sortie_Baie = aData_Sortie_Baie;
        }

        #endregion

      
       
        
        public COMETH_Protection_Mobile_Collection Protection_Mobile_Collection
        {
            get { return m_Protection_Mobile_Collection; }
        }

        internal COMETH_CTRL_Assemblage_Gestion_PM Gestion_Protection_Mobile
        {
            get { return m_Gestion_Protection_Mobile; }
            set { m_Gestion_Protection_Mobile = value; }
        }

        #region Get_Set
        public int Id_Et
        {
            get
            {
                return m_Id_Et;
            }
            set
            {
                m_Id_Et = value;
            }
        }

        public int Id_Ori
        {
            get
            {
                return m_Id_Ori;
            }
            set
            {
                m_Id_Ori = value;
            }
        }

        public double Ab
        {
            get
            {
                return m_Ab;
            }
            set
            {
                m_Ab = value;
            }
        }
        public double Uap_Vert
        {
            get
            {
                return m_Uap_Vert;
            }
            set
            {
                m_Uap_Vert = value;
            }
        }
        public double Usp_Vert
        {
            get
            {
                return m_Usp_Vert;
            }
            set
            {
                m_Usp_Vert = value;
            }
        }
        public double Uap_Horiz
        {
            get
            {
                return m_Uap_Horiz;
            }
            set
            {
                m_Uap_Horiz = value;
            }
        }
        public double Usp_Horiz
        {
            get
            {
                return m_Usp_Horiz;
            }
            set
            {
                m_Usp_Horiz = value;
            }
        }
        public double Bb
        {
            get
            {
                return m_Bb;
            }
            set
            {
                m_Bb = value;
            }
        }
        public double Hges_b { get; set; }
        public double Hges_SansET_b { get; set; }
        public int[] Id_Mas
        {
            get
            {
                return m_Id_Mas;
            }
            set
            {
                m_Id_Mas = value;
            }
        }
        public double Flf
        {
            get
            {
                return m_Flf;
            }
            set
            {
                m_Flf = value;
            }
        }
        public double Tli_sp_interpole
        {
            get
            {
                return m_Tli_sp;
            }
        }
        public double Tlid_sp_interpole
        {
            get
            {
                return m_Tlid_sp;
            }
        }
        public bool PM2
        {
            get
            {
                return m_PM2;
            }
            set
            {
                m_PM2 = value;
            }
        }

        
        double Rouvmax
        {
            get
            {
                return m_Rouvmax;
            }
            set
            {
                m_Rouvmax = value;
            }
        }

        public double A_ouv_max
        {
            get { return m_A_ouv_max; }
        }
        public bool Prot_Ext
        {
            get
            {
                return m_Prot_Ext;
            }
            set
            {
                m_Prot_Ext = value;
            }
        }
        public I_COMETH_Gestion_Ouverture_Baies Gestion_Ouverture
        {
            get
            {
                return m_Gestion_Ouverture;
            }
            set
            {
                m_Gestion_Ouverture = value;
            }
        }
        public double Bther
        {
            get
            {
                return m_Bther;
            }
            set
            {
                m_Bther = value;
            }
        }
        public double Becl
        {
            get
            {
                return m_Becl;
            }
            set
            {
                m_Becl = value;
            }
        }
        public double Bsol
        {
            get
            {
                return m_Bsol;
            }
            set
            {
                m_Bsol = value;
            }
        }
        public double Temp_op_h_1
        {
            get
            {
                return m_Temp_op_h_1;
            }
            set
            {
                m_Temp_op_h_1 = value;
            }
        }
        public double Temp_op_h_2
        {
            get
            {
                return m_Temp_op_h_2;
            }
            set
            {
                m_Temp_op_h_2 = value;
            }
        }
        /// <summary>
        /// Recomputed from the current fields on every read, whereas m_A_ouv_max is fixed at Copy
        /// time.
        /// </summary>
        public double Aeff
        {
            get
            {
                return m_Ab * m_Rouvmax; ;
            }
        }
        public double Rouv
        {
            get
            {
                return m_Rouv;
            }
            set
            {
                m_Rouv = value;
            }
        }
        public double A_ouv
        {
            get
            {
                return m_Aouv;
            }
            set
            {
                m_Aouv = value;
            }
        }
        /// <summary>
        /// Indexes m_Cpr by the current simulated hour and period of the day; a table with fewer
        /// rows than simulated hours would throw IndexOutOfRangeException.
        /// </summary>
        public double Cpr
        {
            get
            {
                return m_Cpr[Cadenceur.T_Simul.Valeur][(int)Cadenceur.Periode_Journee.Valeur];
            }
        }

        public COMETH_Data_Sortie_Baie Data_Sortie_Baie
        {
            get
            {
                return m_Data_Sortie_Baie;
            }

            set
            {
                m_Data_Sortie_Baie = value;
            }
        }
        #endregion

        /// <summary>
        /// Field-by-field copy. Arrays (Id_Mas, Cpr) are shared by reference, and m_A_ouv_max is
        /// derived at the end, so later changes to Ab or Rouvmax through properties do not update
        /// it.
        /// </summary>
        public void Copy(NORBEMEX_Baie aBaie)
        {
            this.gh = aBaie.Index;
            this.m_Ab = aBaie.Ab;
            this.m_Bb = aBaie.Bb;
            this.m_Type_Baie = aBaie.Type_Baie;
            this.m_Id_Ori = aBaie.Id_Ori;
            this.m_Sw1_sp_annee = aBaie.Sw1_sp_annee;
            this.m_Sw2_sp_annee = aBaie.Sw2_sp_annee;
            this.m_Sw3_sp_annee = aBaie.Sw3_sp_annee;
            this.m_Sw1_sp_ete = aBaie.Sw1_sp_ete;
            this.m_Sw2_sp_ete = aBaie.Sw2_sp_ete;
            this.m_Sw3_sp_ete = aBaie.Sw3_sp_ete;
            this.m_Uap_Vert = aBaie.Uap_Vert;
            this.m_Usp_Vert = aBaie.Usp_Vert;
            this.m_Uap_Horiz = aBaie.Uap_Horiz;
            this.m_Usp_Horiz = aBaie.Usp_Horiz;
            this.m_Id_Mas = aBaie.Id_Mas;
            this.m_Flf = aBaie.Flf;
            this.m_Tli_sp = aBaie.Tli_sp;
            this.m_Tlid_sp = aBaie.Tlid_sp;
            this.m_Rouvmax = aBaie.Rouv_Max;
            this.m_Prot_Ext = aBaie.Prot_Ext;
            this.m_Cpr = aBaie.Cpr;
            this.m_PM2 = aBaie.PM2;
            // For example, Ab = 2 and Rouv_Max = 0.5 give m_A_ouv_max = 1.
            m_A_ouv_max = m_Rouvmax * this.m_Ab;
            m_Id_Et = aBaie.Id_Et;
            m_Taux_Pass_Air_P = aBaie.Taux_Pass_Air_P;
        }

        /// <summary>
        /// Picks U-values from the tilt Beta of this orientation. Between 0 and 30 and between 150
        /// and 180 the horizontal values are used, and between 60 and 120 the vertical ones; the
        /// two ramps in between interpolate linearly. Angles outside 0 to 180 leave m_Usp and m_Uap
        /// unchanged.
        /// </summary>
        public void Calcul_Uap_Usp()
        {
            double TETAm = EnvironnementProcheDuProjet.Beta[this.m_Id_Ori];
            if ((TETAm < 30) && ((TETAm >= 0)))
            {
                m_Usp = m_Usp_Horiz;
                m_Uap = m_Uap_Horiz;
                return;
            }
            if ((TETAm < 60) && (EnvironnementProcheDuProjet.Beta[this.m_Id_Ori] >= 30))
            {
                // This is linear from the horizontal value at 30 to the vertical value at 60. With
                // Horiz = 1 and Vert = 2 at Beta 45: ((2 - 1) * 45 + (60 - 60)) / 30 = 1.5.
                m_Usp = (((((m_Usp_Vert - m_Usp_Horiz) * TETAm) + ((60 * m_Usp_Horiz) - (30 * m_Usp_Vert))) / (30)));
                m_Uap = (((((m_Uap_Vert - m_Uap_Horiz) * TETAm) + ((60 * m_Uap_Horiz) - (30 * m_Uap_Vert))) / (30)));
                return;
            }
            if ((TETAm < 120) && (TETAm >= 60))
            {
                m_Usp = m_Usp_Vert;
                m_Uap = m_Uap_Vert;
                return;
            }

            if ((TETAm < 150) && (TETAm >= 120))
            {
                // This is linear from the vertical value at 120 to the horizontal value at 150.
                // With Horiz = 1 and Vert = 2 at Beta 135: (-135 + (300 - 120)) / 30 = 1.5.
                m_Usp = ((((m_Usp_Horiz - m_Usp_Vert) * EnvironnementProcheDuProjet.Beta[this.m_Id_Ori]) + (((150 * m_Usp_Vert) - (120 * m_Usp_Horiz)))) / ((150 - 120)));
                m_Uap = ((((m_Uap_Horiz - m_Uap_Vert) * EnvironnementProcheDuProjet.Beta[this.m_Id_Ori]) + (((150 * m_Uap_Vert) - (120 * m_Uap_Horiz)))) / ((150 - 120)));
                return;
            }
            if ((TETAm <= 180) && (TETAm >= 150))
            {
                m_Usp = m_Usp_Horiz;
                m_Uap = m_Uap_Horiz;
            }
        }

        /// <summary>
        /// Shifts the history: the previous latest value becomes the older one, then aTemp becomes
        /// the latest.
        /// </summary>
        public void Update_Temperature(double aTemp)
        {
            m_Temp_op_h_2 = m_Temp_op_h_1;
            m_Temp_op_h_1 = aTemp;
        }

        #region
        /// <summary>
        /// Free section with protection. The closed share Rprot1 passes only m_Taux_Pass_Air_P of
        /// the air. For example, A_ouv_max = 1, Rprot1 = 0.5 and Taux = 0.2 give 1 * (0.1 + 0.5) =
        /// 0.6.
        /// </summary>
        private double Calcul_Section_Maximale_Libre_Avec_PM()
        {
            return m_A_ouv_max * (m_Rprot1_b * m_Taux_Pass_Air_P + (1 - m_Rprot1_b));
        }

        /// <summary>
        /// Sums direct, diffuse and reflected irradiance for this orientation, with the first two
        /// scaled by the shading factors.
        /// </summary>
        public void Calcul_ISR()
        {
            m_Isr = m_FfDir * EnvironnementProcheDuProjet.Get_R_Direct_Paroi(m_Id_Ori) + m_FfDiff * EnvironnementProcheDuProjet.Get_R_Diffus_Paroi(m_Id_Ori) + EnvironnementProcheDuProjet.Get_R_Reflechi_Paroi(m_Id_Ori);
        }

        /// <summary>
        /// Sums the same components with illuminance instead of irradiance, then applies m_Becl.
        /// </summary>
        public void Calcul_Etp()
        {
            m_Etp = m_FfDir * EnvironnementProcheDuProjet.Get_Eclairement_Direct(m_Id_Ori) + m_FfDiff * EnvironnementProcheDuProjet.Get_Eclairement_Diffus(m_Id_Ori) + EnvironnementProcheDuProjet.Get_Eclairement_Reflechi(m_Id_Ori);
            m_Etp = m_Etp * m_Becl;
        }

        /// <summary>
        /// Uses the summer value when Climat.Is_Conf_Adapt is true and the annual value otherwise;
        /// the two siblings below follow the same rule.
        /// </summary>
        private double Get_Sw1_sp()
        {
            if (Climat.Is_Conf_Adapt)
            {
                return m_Sw1_sp_ete;
            }
            else
            {
                return m_Sw1_sp_annee;
            }
        }

        private double Get_Sw2_sp()
        {
            if (Climat.Is_Conf_Adapt)
            {
                return m_Sw2_sp_ete;
            }
            else
            {
                return m_Sw2_sp_annee;
            }
        }

        private double Get_Sw3_sp()
        {
            if (Climat.Is_Conf_Adapt)
            {
                return m_Sw3_sp_ete;
            }
            else
            {
                return m_Sw3_sp_annee;
            }
        }

        /// <summary>
        /// Blends the unprotected factor applied to the total m_Isr with the protected factors
        /// applied to each component separately. With Rprot1 = 0 this reduces to Ab * Bsol * (1 -
        /// Flf) * Sw1_sp * Isr.
        /// </summary>
        public double Calcul_Flux_s1_baie()
        {
            return (m_Ab * m_Bsol * (1 - m_Flf) * ((1 - m_Rprot1_b) * Get_Sw1_sp() * m_Isr + m_Rprot1_b * (m_Sw1_Dir * m_FfDir * EnvironnementProcheDuProjet.Get_R_Direct_Paroi(m_Id_Ori) + m_Sw1_Dif * m_FfDiff * EnvironnementProcheDuProjet.Get_R_Diffus_Paroi(m_Id_Ori) + m_Sw1_Ref * EnvironnementProcheDuProjet.Get_R_Reflechi_Paroi(m_Id_Ori))));
        }

        /// <summary>
        /// Same blend as s1 but without the (1 - m_Flf) factor; s3 below follows the same pattern.
        /// </summary>
        public double Calcul_Flux_s2_baie()
        {
            return (m_Ab * m_Bsol * ((1 - m_Rprot1_b) * Get_Sw2_sp() * m_Isr + m_Rprot1_b * (m_Sw2_Dir * m_FfDir * EnvironnementProcheDuProjet.Get_R_Direct_Paroi(m_Id_Ori) + m_Sw2_Dif * m_FfDiff * EnvironnementProcheDuProjet.Get_R_Diffus_Paroi(m_Id_Ori) + m_Sw2_Ref * EnvironnementProcheDuProjet.Get_R_Reflechi_Paroi(m_Id_Ori))));
        }

        public double Calcul_Flux_s3_baie()
        {
            return (m_Ab * m_Bsol * ((1 - m_Rprot1_b) * Get_Sw3_sp() * m_Isr + m_Rprot1_b * (m_Sw3_Dir * m_FfDir * EnvironnementProcheDuProjet.Get_R_Direct_Paroi(m_Id_Ori) + m_Sw3_Dif * m_FfDiff * EnvironnementProcheDuProjet.Get_R_Diffus_Paroi(m_Id_Ori) + m_Sw3_Ref * EnvironnementProcheDuProjet.Get_R_Reflechi_Paroi(m_Id_Ori))));
        }

        /// <summary>
        /// The sky term scales with the cosine of the tilt: at Beta 90 the cosine is about 0 and
        /// the term vanishes, and at Beta 0 it is full. The U-value is the Rprot1 blend of m_Uap
        /// and m_Usp, divided by 25.
        /// </summary>
        public double Calcul_Flux_tvc_baie()
        {
            double Ffoid = EnvironnementProcheDuProjet.Get_R_Foid_voute_celeste * Math.Cos(EnvironnementProcheDuProjet.Beta[m_Id_Ori] / 180 * Math.PI);
            // For example, Ab = 2, Rprot1 = 0 and Usp = 1.5 give 2 * 0.06 * Ffoid = 0.12 * Ffoid.
            return (m_Ab * ((1 - m_Rprot1_b) * (m_Usp / 25) + m_Rprot1_b * (m_Uap / 25)) * Ffoid);
        }

        /// <summary>
        /// Bound for windows with a nonzero m_Id_Et, so they get no sky term.
        /// </summary>
        public double Calcul_Flux_tvc_Espace_Tampon_baie()
        {
            return (0);
        }

        /// <summary>
        /// Calls Calcul_Flux_tvc_baie directly rather than through m_Calcul_Flux_tvc, so the sky
        /// term is included whatever m_Id_Et is.
        /// </summary>
        public double Calcul_Flux_sl_baie()
        {
            return (Calcul_Flux_s2_baie() + Calcul_Flux_tvc_baie());
        }
        #endregion
        /// <summary>
        /// Blends the U-values by the protection share. For example, Ab = 2, part = 0.25, Usp = 1.4
        /// and Uap = 1.0 give 2 * (1.05 + 0.25) = 2.6, and Hges_b = 2.6 with the default Bther.
        /// </summary>
        public void m_calcul_Hges()
        {
            Hges_SansET_b = m_Ab * ((1 - m_Part_PM1_100_Pourcent) * m_Usp + (m_Part_PM1_100_Pourcent * m_Uap));
            Hges_b = m_Bther * Hges_SansET_b;
        }


        #region Fonction Flux
        //aFlt = aAb * (aRprot1 * (aTli_Dir - aTlid_Dir) + aRprot2 * (aTli_2 - aTld_2) + (1 - aRprot1 - aRprot2) * (aTli_sp - aTld_sp)) * aFfDir * T1_Eclairement_Direct(aId_Ori);
        public double Calcul_Flux_T1_baie_Avec_2_Protection_Mobile()
        {
            // Three shares: protection 1 (weight m_Rprot1_b), protection 2 (weight m_Rprot2_b) and
            // the unprotected remainder. The remainder weight reads Rprot2_b from the manager,
            // which equals m_Rprot2_b as copied in Calcul_Ratio_Fermeture.
            m_Flt1 = (this.m_Ab * m_Becl * ((m_Rprot1_b * (m_Tli_Dir - m_Tlid_Dir)) + (m_Rprot2_b * (m_Tli2 - m_Tlid2)) +
                (1 - m_Rprot1_b - m_Gestion_Protection_Mobile.Rprot2_b) * (Tli_sp_interpole - Tlid_sp_interpole)) * m_FfDir * EnvironnementProcheDuProjet.Get_Eclairement_Direct(m_Id_Ori));
            return m_Flt1;
        }

        public double Calcul_Flux_T1_baie_Sans_2_Protection_Mobile()
        {
            // For example, Rprot1 = 0.5, a direct difference of 0.2 and an unprotected difference
            // of 0.6 give 0.5 * 0.2 + 0.5 * 0.6 = 0.4, times Ab, Becl, FfDir and the direct
            // illuminance.
            m_Flt1 = (m_Ab * m_Becl
                        * ((m_Rprot1_b * (m_Tli_Dir - m_Tlid_Dir)) + (1 - m_Rprot1_b) * (Tli_sp_interpole - Tlid_sp_interpole))
                        * m_FfDir * EnvironnementProcheDuProjet.Get_Eclairement_Direct(m_Id_Ori));
            return m_Flt1;
        }

        //aFlt2 = aAb * (aRprot1 * aTlid_Dir + aRprot2 * aTlid2 + (1 - aRprot1 - aRprot2) * aTlid_sp) * aErp + (aRprot1 * aTld_Dif + aRprot2 * aTli_2 + (1 - aRprot1 - aRprot2) * aTli_sp) * aEfp + (aRprot1 * aTlid_Ref + aRprot2 * aTlid2 + (1 - aRprot1 - aRprot2) * aTlid_sp) * aERrp;
        public double Calcul_Flux_T2_baie_Avec_2_Protection_Mobile()
        {
            // Stores the three illuminance components in fields, because the hourly output reads
            // them from here; only the T2 variants refresh them.
            m_Erp = m_FfDir * EnvironnementProcheDuProjet.Get_Eclairement_Direct(m_Id_Ori);
            m_Efp = m_FfDiff * EnvironnementProcheDuProjet.Get_Eclairement_Diffus(m_Id_Ori);
            m_ERrp = EnvironnementProcheDuProjet.Get_Eclairement_Reflechi(m_Id_Ori);
            m_Flt2 = (m_Ab * m_Becl * ((m_Rprot1_b * m_Tlid_Dir + m_Rprot2_b * m_Tlid2 + (1 - m_Rprot1_b - m_Gestion_Protection_Mobile.Rprot2_b) * Tlid_sp_interpole) * m_Erp + (m_Rprot1_b * m_Tld_Dif + m_Rprot2_b * m_Tli2 + (1 - m_Rprot1_b - m_Gestion_Protection_Mobile.Rprot2_b) * Tli_sp_interpole) * m_Efp + (m_Rprot1_b * m_Tlid_Ref + m_Rprot2_b * m_Tlid2 + (1 - m_Rprot1_b - m_Gestion_Protection_Mobile.Rprot2_b) * Tlid_sp_interpole) * m_ERrp));
            return m_Flt2;
        }

        public double Calcul_Flux_T2_baie_Sans_2_Protection_Mobile()
        {
            // Each component gets its own blend of protected and unprotected factors, with the
            // Rprot1 share protected and the rest using the interpolated unprotected values.
            m_Erp = m_FfDir * EnvironnementProcheDuProjet.Get_Eclairement_Direct(m_Id_Ori);
            m_Efp = m_FfDiff * EnvironnementProcheDuProjet.Get_Eclairement_Diffus(m_Id_Ori);
            m_ERrp = EnvironnementProcheDuProjet.Get_Eclairement_Reflechi(m_Id_Ori);
            m_Flt2 = (((m_Ab * m_Becl) * ((((m_Rprot1_b * m_Tlid_Dir) + ((1 - m_Rprot1_b) * Tlid_sp_interpole))) * m_Erp + (((m_Rprot1_b * m_Tld_Dif) + ((1 - m_Rprot1_b) * Tli_sp_interpole))) * m_Efp + (((m_Rprot1_b * m_Tlid_Ref) + ((1 - m_Rprot1_b) * Tlid_sp_interpole))) * m_ERrp)));
            return m_Flt2;
        }

        //aFlt3 = aAb * (aRprot1 * (aTli_Ref - aTlid_Ref) + aRprot2 * (aTli_2 - aTld_2) + (1 - aRprot1 - aRprot2) * (aTli_sp - aTld_sp)) * get_Eclairement_Reflechie(aId_Ori);
        public double Calcul_Flux_T3_baie_Avec_2_Protection_Mobile()
        {
            // Same three-share weighting as T1, applied to the light factor differences under the
            // reflected illuminance.
            m_Flt3 = (this.m_Ab * m_Becl * (m_Rprot1_b * (m_Tli_Ref - m_Tlid_Ref) + m_Rprot2_b * (m_Tli2 - m_Tlid2) + (1 - m_Rprot1_b - m_Gestion_Protection_Mobile.Rprot2_b) * (Tli_sp_interpole - Tlid_sp_interpole)) * EnvironnementProcheDuProjet.Get_Eclairement_Reflechi(m_Id_Ori));
            return m_Flt3;
        }

        public double Calcul_Flux_T3_baie_Sans_2_Protection_Mobile()
        {
            // Single-protection form: Rprot1 weights the protected reflected factors and the rest
            // the unprotected ones.
            m_Flt3 = (m_Ab * m_Becl * (m_Rprot1_b * (m_Tli_Ref - m_Tlid_Ref) + (1 - m_Rprot1_b) * (Tli_sp_interpole - Tlid_sp_interpole)) * EnvironnementProcheDuProjet.Get_Eclairement_Reflechi(m_Id_Ori));
            return m_Flt3;
        }

        #endregion


        #region "alghorithme_officiel.xps"

        internal void Calcul_Section_Ouverture()
        {
            // Must follow a Calcul_Rouv call that returned true. With the Calcul_Rouv example, 0.5
            // * 0.6 = 0.3, which equals Rouv * A_ouv_max, the area requested without protections.
            m_Aouv = m_Rouv_corrige * m_A_ouv_max_ac_PM_b; // retrocalcul;
        }

        #region Outils pour Calcul_Rouv
        /// <summary>
        /// Returns whether the window is open this hour. A closed window has its area zeroed here;
        /// an open one keeps the previous area until Calcul_Section_Ouverture runs.
        /// </summary>
        public bool Calcul_Rouv()
        {

            // The previous hour's ratio is passed back to the opening manager together with the
            // current pressure coefficient.
            m_Rouv = m_Gestion_Ouverture.Calcul_Rouv(m_Rouv, Cpr);

            m_A_ouv_max_ac_PM_b = Calcul_Section_Maximale_Libre_Avec_PM();
            // Rescales the ratio to make up for the area lost to protections. With A_ouv_max = 1,
            // a reduced section of 0.6 and Rouv = 0.3, the result is 0.5; Rouv = 0.9 would give
            // 1.5, capped at 1. A zero section skips the division and keeps Rouv.
            m_Rouv_corrige = (m_A_ouv_max_ac_PM_b == 0) ? m_Rouv : Math.Min(1, m_Rouv * m_A_ouv_max / m_A_ouv_max_ac_PM_b);
            if (m_Rouv <= 0)
            {
                m_Aouv = 0;
            }
            return (m_Rouv > 0);
        }
        #endregion


        #region Sans_propagation

        /// <summary>
        /// Recomputes the closure ratios, then multiplies each factor over all protections and
        /// recomputes Hges. This must run before the flux methods so they see the current hour's
        /// protection state.
        /// </summary>
        public void Calcul_Sw_Tl_Position_Protection_Pourcentage()
        {
            Calcul_Ratio_Fermeture();

            double lSw1_sp = 0;
            double lSw2_sp = 0;
            double lSw3_sp = 0;
            double lTli_sp = 0;
            double lTlid_sp = 0;
            double lSw1_ad_dif = 0;
            double lSw2_ad_dif = 0;
            double lSw3_ad_dif = 0;
            double lTld_sp_ad_dif = 0;
            double lSw1_ad_ref = 0;
            double lSw2_ad_ref = 0;
            double lSw3_ad_ref = 0;
            double lTli_sp_ad_ref = 0;
            double lTlid_sp_ad_ref = 0;
            double lTli_2 = 0;
            double lTlid_2 = 0;

            // An empty collection leaves every combined factor at 0. The flux methods then ignore
            // them, because Calcul_Ratio_Fermeture also sets the closure ratios to 0.
            if (m_Protection_Mobile_Collection.Count != 0)
            {
                lSw1_sp = 1;
                lSw2_sp = 1;
                lSw3_sp = 1;
                lTli_sp = 1;
                lTlid_sp = 1;
                lSw1_ad_dif = 1;
                lSw2_ad_dif = 1;
                lSw3_ad_dif = 1;
                lTld_sp_ad_dif = 1;
                lSw1_ad_ref = 1;
                lSw2_ad_ref = 1;
                lSw3_ad_ref = 1;
                lTli_sp_ad_ref = 1;
                lTlid_sp_ad_ref = 1;
                lTli_2 = 1;
                lTlid_2 = 1;
                for (int i = 0; i < m_Protection_Mobile_Collection.Count; i++)
                {
                    // Each protection recomputes its own factors first; a Store_Venitien type
                    // receives the manager's slat angle and every other type receives 0. This
                    // dereferences the manager, so it must be set when the collection is not
                    // empty.
                    I_COMETH_Protection_Mobile lPM = m_Protection_Mobile_Collection[i];
                    // Si PM = Store Venitien => on utilise alpha
                    if (m_Gestion_Protection_Mobile.Type_PM == E_Type_PM.Store_Venitien)
                        lPM.Calcul_Facteur_Solaire_Transmission_Lumineuse(m_Gestion_Protection_Mobile.Alplha_SV);
                    else
                        lPM.Calcul_Facteur_Solaire_Transmission_Lumineuse(0);

                    // Protections stack multiplicatively; for example, direct factors of 0.5 and
                    // 0.4 give a combined 0.2.
                    lSw1_sp *= lPM.Sw1_Dir;
                    lSw2_sp *= lPM.Sw2_Dir;
                    lSw3_sp *= lPM.Sw3_Dir;
                    lTli_sp *= lPM.Tli_Dir;
                    lTlid_sp *= lPM.Tlid_Dir;
                    lSw1_ad_dif *= lPM.Sw1_Dif;
                    lSw2_ad_dif *= lPM.Sw2_Dif;
                    lSw3_ad_dif *= lPM.Sw3_Dif;
                    lTld_sp_ad_dif *= lPM.Tld_Dif; ;
                    lSw1_ad_ref *= lPM.Sw1_Ref;
                    lSw2_ad_ref *= lPM.Sw2_Ref;
                    lSw3_ad_ref *= lPM.Sw3_Ref;
                    lTli_sp_ad_ref *= lPM.Tli_Ref;
                    lTlid_sp_ad_ref *= lPM.Tlid_Ref;
                    lTli_2 *= lPM.Tli2;
                    lTlid_2 *= lPM.Tlid2;

                }
            }
            m_Sw1_Dir = lSw1_sp;
            m_Sw2_Dir = lSw2_sp;
            m_Sw3_Dir = lSw3_sp;
            m_Tli_Dir = lTli_sp;
            m_Tlid_Dir = lTlid_sp;
            m_Sw1_Dif = lSw1_ad_dif;
            m_Sw2_Dif = lSw2_ad_dif;
            m_Sw3_Dif = lSw3_ad_dif;
            m_Tld_Dif = lTld_sp_ad_dif;
            m_Sw1_Ref = lSw1_ad_ref;
            m_Sw2_Ref = lSw2_ad_ref;
            m_Sw3_Ref = lSw3_ad_ref;
            m_Tli_Ref = lTli_sp_ad_ref;
            m_Tlid_Ref = lTlid_sp_ad_ref;
            m_Tli2 = lTli_2;
            m_Tlid2 = lTlid_2;
            // Called last, because Hges uses the m_Part_PM1_100_Pourcent just refreshed by
            // Calcul_Ratio_Fermeture.
            m_calcul_Hges();
        }

        /// <summary>
        /// Resets the ratios to 0, then lets the manager compute them only when a manager exists,
        /// its type is not Pas_PM and the collection is not empty.
        /// </summary>
        void Calcul_Ratio_Fermeture()
        {
            m_Part_PM1_100_Pourcent = 0;
            m_Rprot1_b = 0;
            m_Rprot2_b = 0;
            if (m_Gestion_Protection_Mobile != null)
            {
                if (m_Gestion_Protection_Mobile.Type_PM != E_Type_PM.Pas_PM && m_Protection_Mobile_Collection.Count != 0)
                {
                    // These start at fully closed, then the manager's results, computed with this
                    // window as input, overwrite them.
                    m_Part_PM1_100_Pourcent = 1;
                    m_Rprot1_b = 1;
                    m_Rprot2_b = 1;
                    Gestion_Protection_Mobile.Calcul_Ratio_Fermeture(this);
                    m_Part_PM1_100_Pourcent = Gestion_Protection_Mobile.Part_PM1_100_Pourcent;
                    m_Rprot1_b = Gestion_Protection_Mobile.Rprot1_b;
                    m_Rprot2_b = Gestion_Protection_Mobile.Rprot2_b;
                    // m_Alpha_SV is refreshed only in this branch; otherwise it keeps its last
                    // value.
                    m_Alpha_SV = Gestion_Protection_Mobile.Alplha_SV;
                }
            }
        }
        #endregion
        #endregion

        #region Outil dépouillement data sortie
        private void Injecte_Data_Sortie_Horaire(object sender, EventArgs e)
        {
            // Each value is stored at the index of the current simulated hour, so the output
            // arrays must be at least as long as the simulation.
            int ih = Cadenceur.T_Simul.Valeur;
            m_Data_Sortie_Baie.O_Etp[ih] = m_Etp;
            m_Data_Sortie_Baie.O_Erp[ih] = m_Erp;
            m_Data_Sortie_Baie.O_Efp[ih] = m_Efp;
            m_Data_Sortie_Baie.O_ERrp[ih] = m_ERrp;
            m_Data_Sortie_Baie.O_Flt1[ih] = m_Flt1;
            m_Data_Sortie_Baie.O_Flt2[ih] = m_Flt2;
            m_Data_Sortie_Baie.O_Flt3[ih] = m_Flt3;
            m_Data_Sortie_Baie.O_Rouv[ih] = m_Rouv;
            m_Data_Sortie_Baie.O_Rouv_corrige[ih] = m_Rouv_corrige;
            m_Data_Sortie_Baie.O_Rprot1_b[ih] = m_Rprot1_b;
            m_Data_Sortie_Baie.O_Part_PM1_100_Pourcent[ih] = m_Part_PM1_100_Pourcent;
            // Reads the manager directly and falls back to 0 when no manager is attached.
            m_Data_Sortie_Baie.O_Rprot2_b[ih] = (m_Gestion_Protection_Mobile != null) ? m_Gestion_Protection_Mobile.Rprot2_b : 0;
        }
        private void Injecte_Data_Sortie_Final(object sender, EventArgs e)
        {
            // Records Uap as 0 only when a manager exists with type Pas_PM; without a manager the
            // computed m_Uap is recorded.
            if (m_Gestion_Protection_Mobile != null && m_Gestion_Protection_Mobile.Type_PM == E_Type_PM.Pas_PM)
            {
                m_Data_Sortie_Baie.O_Uap = 0;
            }
            else
            {
                m_Data_Sortie_Baie.O_Uap = m_Uap;
            }
            m_Data_Sortie_Baie.O_Usp = m_Usp;
        }
        #endregion


    }
}
