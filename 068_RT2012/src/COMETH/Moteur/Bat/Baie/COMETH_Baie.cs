/*
 * Models one glazed opening for the simulation engine. The constructor copies its inputs from a
 * NORBEMEX_Baie and binds delegates to the flux and airflow-area routines that match its
 * configuration. At each step the opening turns the state of its movable protections and its
 * opening ratio into a heat-loss coefficient, solar fluxes, daylight fluxes and a free airflow
 * area. The flux methods read cached fields: the closed shares and combined protection factors set
 * by Calcul_Sw_Tl_Position_Protection_Pourcentage, and m_Isr set by Calcul_ISR. Those methods must
 * run first in a step. A handler subscribed to Cadenceur.OnFinalization writes the final U values
 * into the output object.
 */
using System;
using System.Linq;
using RT2012.Extensions.Enums;
using COMETH.Extensions.Enums.Bat;
using COMETH.Data.Sortie.Bat.Data_Baie;
using RT2012.Extensions.EspaceTampon;
using RT2012.Extensions.PlugOut;

namespace COMETH.Moteur.Bat.Baie
{
    /// <summary>
    /// Holds both the copied static data and the per-step results. Many results are public fields
    /// that the methods below overwrite on each call.
    /// </summary>
    public class COMETH_Baie : COMETH_Objet, IMoteur_Element_Enveloppe_Connecte_EspaceTampon, IMoteur_Baie
    {

        #region Déclaration des Zones mémoires
        /// <summary>
        /// Surface of the opening. It multiplies every flux and Hges, and with m_Rouvmax it gives
        /// m_A_ouv_max.
        /// </summary>
        private double m_Ab = 0;
        private double m_Bb = 0;
        /// <summary>
        /// 0:S; 1:SE; 2:E; 3:NE; 4:N; 5:NW; 6:W; 7:SW;
        /// </summary>
        private int m_Id_Ori = 0;
        private int[] m_Id_Mas;
        /// <summary>
        /// Annual and summer sets of the three solar factors without protection. Get_Sw1_sp,
        /// Get_Sw2_sp and Get_Sw3_sp pick one set from Climat.Is_Conf_Adapt.
        /// </summary>
        private double m_Sw1_sp_annee = 0;
        private double m_Sw2_sp_annee = 0;
        private double m_Sw3_sp_annee = 0;
        private double m_Sw1_sp_ete = 0;
        private double m_Sw2_sp_ete = 0;
        private double m_Sw3_sp_ete = 0;
        /// <summary>
        /// Vertical and horizontal U values. Calcul_Uap_Usp interpolates m_Uap and m_Usp from them
        /// using the tilt of m_Id_Ori.
        /// </summary>
        private double m_Uap_Vert = 0;
        private double m_Usp_Vert = 0;
        private double m_Uap_Horiz = 0;
        private double m_Usp_Horiz = 0;
        private double m_Flf = 0;
        private double m_Tli_sp = 0;
        private double m_Tlid_sp = 0;
        private bool m_PM2 = false;
        private double m_Rouvmax = 0;
        /// <summary>
        /// Set only in Copy, as m_Rouvmax * m_Ab. Later changes to Ab do not update it, unlike
        /// Aeff.
        /// </summary>
        private double m_A_ouv_max = 0;
        private bool m_Prot_Ext = false;
        private COMETH.COMETH_CTRL_Assemblage_Gestion_PM m_Gestion_Protection_Mobile = null;
        /// <summary>
        /// Jagged array read by Cpr, first by simulation time step and then by period of the day.
        /// </summary>
        private double[][] m_Cpr;
        private int m_Id_Et = 0;
        public double m_Etp_Baie = 0;
        public double m_Isr;
        private double m_Uap;
        private double m_Usp;
        /// <summary>
        /// Factors applied to the direct and diffuse parts in Calcul_ISR, Calcul_Etp and the flux
        /// methods. The default of 1 leaves those parts unreduced; reflected parts never get such a
        /// factor.
        /// </summary>
        public double m_FfDir = 1.0;
        public double m_FfDiff = 1.0;
        public double m_Etp = 0;
        public double m_Erp;
        public double m_Efp;
        public double m_ERrp;
        /// <summary>
        /// Multipliers on Hges_b (Bther), on daylight (Becl) and on the solar fluxes s1 to s3
        /// (Bsol). A default of 1 means no reduction.
        /// </summary>
        private double m_Bther = 1.0;
        private double m_Becl = 1.0;
        private double m_Bsol = 1.0;
        /// <summary>
        /// Two-step temperature history shifted by Update_Temperature. Both start at 18.
        /// </summary>
        public double m_Temp_op_h_1 = 18.0;
        public double m_Temp_op_h_2 = 18.0;
        public double m_Tlid_Dir = 0;
        public double m_Tli2 = 0;
        public double m_Tlid2 = 0;
        private double m_Flt1 = 0;
        private double m_Flt2 = 0;
        private double m_Flt3 = 0;
        private double m_Rouv = 0;
        /// <summary>
        /// Maximum open area after part of it is covered by closed protection. It is written by
        /// calculSurfaceTotaleEquivalenteDeLibrePassageAir and read by the type D area method.
        /// </summary>
        private double m_A_ouv_max_ac_PM_b = 0;
        private double m_Taux_Pass_Air_P = 0;
        /// <summary>
        /// Opening ratio rescaled in Calcul_Rouv so that it applies to m_A_ouv_max_ac_PM_b instead
        /// of m_A_ouv_max.
        /// </summary>
        private double m_Rouv_corrige = 0;
        private double m_Aouv = 0;
        /// <summary>
        /// Combined factors of all movable protections, written by
        /// Calcul_Sw_Tl_Position_Protection_Pourcentage. They are all 0 when the opening has no
        /// protection.
        /// </summary>
        public double m_Sw1_Dir = 0;
        public double m_Sw2_Dir = 0;
        public double m_Sw3_Dir = 0;
        public double m_Sw1_Dif = 0;
        public double m_Sw2_Dif = 0;
        public double m_Sw3_Dif = 0;
        public double m_Sw1_Ref = 0;
        public double m_Sw2_Ref = 0;
        public double m_Sw3_Ref = 0;
        public double m_Tli_Dir = 0;
        public double m_Tld_Dif = 0;
        public double m_Tli_Ref = 0;
        public double m_Tlid_Ref = 0;
        /// <summary>
        /// Closed shares of the first and second protections. Calcul_Ratio_Fermeture resets them to
        /// 0 and sets them from m_Gestion_Protection_Mobile when protection applies.
        /// </summary>
        private double m_Rprot1_b = 0;
        private double m_Rprot2_b = 0;
        /// <summary>
        /// Weight of Uap against Usp in m_calcul_Hges, refreshed by Calcul_Ratio_Fermeture.
        /// </summary>
        private double m_Part_PM1_100_Pourcent = 0;
        private double m_Alpha_SV = 0;
        private COMETH.COMETH_Protection_Mobile_Collection m_Protection_Mobile_Collection;
        private COMETH.Moteur.Bat.Gestion_Ouverture.I_COMETH_Gestion_Ouverture_Baies m_Gestion_Ouverture;
        private COMETH_Data_Sortie_Baie m_Data_Sortie_Baie;
        /// <summary>
        /// Per-step flux routines bound once in the constructor. Callers such as
        /// COMETH_Baie_Collection invoke them without knowing which variant is bound.
        /// </summary>
        public Calcul_Flux_tvc m_Calcul_Flux_tvc;
        public Calcul_Flux Calcul_Flux_T1_baie;
        public Calcul_Flux Calcul_Flux_T2_baie;
        public Calcul_Flux Calcul_Flux_T3_baie;
        public delegate double Calcul_Flux();
        public delegate double Calcul_Flux_tvc();
        /// <summary>
        /// Bound in the constructor to the type D area method or to the other one, depending on the
        /// calculation mode.
        /// </summary>
        public Calcul_Surface_Libre_Passage_Air Calcul_Aouv;
        public delegate void Calcul_Surface_Libre_Passage_Air();
        #endregion

        /// <summary>
        /// Copy must run first, because the choice of the tvc delegate reads m_Id_Et and
        /// Calcul_Uap_Usp reads the orientation and U values that Copy sets.
        /// </summary>
        public COMETH_Baie(NORBEMEX_Baie aIbaie, COMETH_Data_Sortie_Baie aData_Sortie_Baie)
        {
            m_Protection_Mobile_Collection = new COMETH.COMETH_Protection_Mobile_Collection();
            Copy(aIbaie);
            // The type D modes compute the area from the protection-corrected ratio and area.
            // Every other mode uses the plain ratio times m_A_ouv_max.
            if (Climat.Mode.Valeur == E_Mode_de_calcul.CalculD ||
                Climat.Mode.Valeur == E_Mode_de_calcul.CalculD_CE1)
            {
                Calcul_Aouv = new Calcul_Surface_Libre_Passage_Air(this.Calcul_Surface_Passage_Libre_Air_D);
            }
            else Calcul_Aouv = new Calcul_Surface_Libre_Passage_Air(this.Calcul_Surface_Passage_Libre_Air_Autre);
            // Bound from the input's PM2 flag. Setting PM2 later does not rebind these delegates.
            if (aIbaie.PM2)
            {
                Calcul_Flux_T1_baie = new Calcul_Flux(this.Calcul_Flux_T1_baie_Avec_2_Protection_Mobile);
                Calcul_Flux_T2_baie = new Calcul_Flux(this.Calcul_Flux_T2_baie_Avec_2_Protection_Mobile);
                Calcul_Flux_T3_baie = new Calcul_Flux(this.Calcul_Flux_T3_baie_Avec_2_Protection_Mobile);
            }
            else
            {
                Calcul_Flux_T1_baie = new Calcul_Flux(this.Calcul_Flux_T1_baie_Sans_2_Protection_Mobile);
                Calcul_Flux_T2_baie = new Calcul_Flux(this.Calcul_Flux_T2_baie_Sans_2_Protection_Mobile);
                Calcul_Flux_T3_baie = new Calcul_Flux(this.Calcul_Flux_T3_baie_Sans_2_Protection_Mobile);
            }
            // A non-zero Id_Et binds the variant that always returns 0.
            if (m_Id_Et == 0)
            {
                m_Calcul_Flux_tvc = new Calcul_Flux_tvc(this.Calcul_Flux_tvc_baie);
            }
            else
            {
                m_Calcul_Flux_tvc = new Calcul_Flux_tvc(this.Calcul_Flux_tvc_Espace_Tampon_baie);
            }
            // Computes m_Uap and m_Usp once, from the orientation copied above.
            Calcul_Uap_Usp();
            // Registers the output handler. That handler reads Data_Sortie_Baie, so the output
            // object must be set before finalization fires.
            Cadenceur.OnFinalization += new EventHandler(Injecte_Data_Sortie_Final);
            m_Data_Sortie_Baie = aData_Sortie_Baie;
        }



        #region Propriétés

        public COMETH.COMETH_Protection_Mobile_Collection
            Protection_Mobile_Collection
        {
            get { return m_Protection_Mobile_Collection; }
        }

        internal COMETH.COMETH_CTRL_Assemblage_Gestion_PM Gestion_Protection_Mobile
        {
            get { return m_Gestion_Protection_Mobile; }
            set { m_Gestion_Protection_Mobile = value; }
        }

        /// <summary>
        /// Changing Id_Et after construction does not rebind m_Calcul_Flux_tvc.
        /// </summary>
        public int Id_Et
        {
            get { return m_Id_Et; }
            set { m_Id_Et = value; }
        }

        /// <summary>
        /// Changing Id_Ori does not recompute m_Uap or m_Usp; Calcul_Uap_Usp has to be called
        /// again.
        /// </summary>
        public int Id_Ori
        {
            get { return m_Id_Ori; }
            set { m_Id_Ori = value; }
        }

        public double Ab
        {
            get { return m_Ab; }
            set { m_Ab = value; }
        }

        /// <summary>
        /// Changing any of these four U values has an effect only after Calcul_Uap_Usp runs again.
        /// </summary>
        public double Uap_Vert
        {
            get { return m_Uap_Vert; }
            set { m_Uap_Vert = value; }
        }

        public double Usp_Vert
        {
            get { return m_Usp_Vert; }
            set { m_Usp_Vert = value; }
        }

        public double Uap_Horiz
        {
            get { return m_Uap_Horiz; }
            set { m_Uap_Horiz = value; }
        }

        public double Usp_Horiz
        {
            get { return m_Usp_Horiz; }
            set { m_Usp_Horiz = value; }
        }

        public double Bb
        {
            get { return m_Bb; }
            set { m_Bb = value; }
        }

        /// <summary>
        /// Set by m_calcul_Hges. Hges_b includes Bther, while Hges_SansET_b does not.
        /// </summary>
        public double Hges_b { get; set; }

        public double Hges_SansET_b { get; set; }

        public int[] Id_Mas
        {
            get { return m_Id_Mas; }
            set { m_Id_Mas = value; }
        }

        public double Flf
        {
            get { return m_Flf; }
            set { m_Flf = value; }
        }

        /// <summary>
        /// Returns the value copied in Copy. Nothing in this class changes it afterwards.
        /// </summary>
        public double Tli_sp_interpole
        {
            get { return m_Tli_sp; }
        }

        public double Tlid_sp_interpole
        {
            get { return m_Tlid_sp; }
        }

        /// <summary>
        /// Changing PM2 here does not switch the flux delegates chosen in the constructor.
        /// </summary>
        public bool PM2
        {
            get { return m_PM2; }
            set { m_PM2 = value; }
        }

        private double Rouvmax
        {
            get { return m_Rouvmax; }
            set { m_Rouvmax = value; }
        }

        public double A_ouv_max
        {
            get { return m_A_ouv_max; }
        }

        public bool Prot_Ext
        {
            get { return m_Prot_Ext; }
            set { m_Prot_Ext = value; }
        }

        public COMETH.Moteur.Bat.Gestion_Ouverture.
           I_COMETH_Gestion_Ouverture_Baies Gestion_Ouverture
        {
            get { return m_Gestion_Ouverture; }
            set { m_Gestion_Ouverture = value; }
        }

        public double Bther
        {
            get { return m_Bther; }
            set { m_Bther = value; }
        }

        public double Becl
        {
            get { return m_Becl; }
            set { m_Becl = value; }
        }

        public double Bsol
        {
            get { return m_Bsol; }
            set { m_Bsol = value; }
        }

        public double Temp_op_h_1
        {
            get { return m_Temp_op_h_1; }
            set { m_Temp_op_h_1 = value; }
        }

        public double Temp_op_h_2
        {
            get { return m_Temp_op_h_2; }
            set { m_Temp_op_h_2 = value; }
        }

        /// <summary>
        /// Recomputed on each read, so it follows later changes to Ab, unlike A_ouv_max.
        /// </summary>
        public double Aeff
        {
            get { return m_Ab * m_Rouvmax; }
        }

        public double Rouv
        {
            get { return m_Rouv; }
            set { m_Rouv = value; }
        }

        public double A_ouv
        {
            get { return m_Aouv; }
            set { m_Aouv = value; }
        }

        /// <summary>
        /// Throws if m_Cpr was null in the input or if the current time step or period lies outside
        /// the array.
        /// </summary>
        public double Cpr
        {
            get
            {
                return m_Cpr[Cadenceur.T_Simul.Valeur][(int)
                    Cadenceur.Periode_Journee.Valeur];
            }
        }

        public COMETH_Data_Sortie_Baie Data_Sortie_Baie
        {
            get { return m_Data_Sortie_Baie; }
            set { m_Data_Sortie_Baie = value; }
        }

        #endregion


        #region Méthodes


        #region Methodes Générale
        /// <summary>
        /// Copies the input values. m_Id_Mas and m_Cpr keep references to the input's arrays, not
        /// copies. Calling this again does not rebind the delegates or recompute m_Uap and m_Usp.
        /// </summary>
        public void Copy(NORBEMEX_Baie aBaie)
        {
            this.Index = aBaie.Index;
            m_Ab = aBaie.Ab;
            m_Bb = aBaie.Bb;
            m_Id_Ori = aBaie.Id_Ori;
            m_Sw1_sp_annee = aBaie.Sw1_sp_annee;
            m_Sw2_sp_annee = aBaie.Sw2_sp_annee;
            m_Sw3_sp_annee = aBaie.Sw3_sp_annee;
            m_Sw1_sp_ete = aBaie.Sw1_sp_ete;
            m_Sw2_sp_ete = aBaie.Sw2_sp_ete;
            m_Sw3_sp_ete = aBaie.Sw3_sp_ete;
            m_Uap_Vert = aBaie.Uap_Vert;
            m_Usp_Vert = aBaie.Usp_Vert;
            m_Uap_Horiz = aBaie.Uap_Horiz;
            m_Usp_Horiz = aBaie.Usp_Horiz;
            m_Id_Mas = aBaie.Id_Mas;
            m_Flf = aBaie.Flf;
            m_Tli_sp = aBaie.Tli_sp;
            m_Tlid_sp = aBaie.Tlid_sp;
            m_Rouvmax = aBaie.Rouv_Max;
            m_Prot_Ext = aBaie.Prot_Ext;
            m_Cpr = aBaie.Cpr;
            m_PM2 = aBaie.PM2;
            // Must follow the assignments of m_Rouvmax and m_Ab just above.
            m_A_ouv_max = m_Rouvmax * m_Ab;
            m_Id_Et = aBaie.Id_Et;
            m_Taux_Pass_Air_P = aBaie.Taux_Pass_Air_P;
        }

        /// <summary>
        /// Interpolates linearly between the horizontal and vertical U values from the tilt in
        /// degrees. The range 0 to 30 and the range 150 to 180 take the horizontal values, 60 to
        /// 120 takes the vertical values, and the ranges in between blend the two. A tilt below 0
        /// or above 180 matches no branch, so m_Usp and m_Uap keep their previous values.
        /// </summary>
        public void Calcul_Uap_Usp()
        {
            Double lBetta = EnvironnementProcheDuProjet.Beta[m_Id_Ori];
            if (lBetta < 30 && lBetta >= 0) { m_Usp = m_Usp_Horiz; m_Uap = m_Uap_Horiz; }

            else if (lBetta < 60 && EnvironnementProcheDuProjet.Beta[m_Id_Ori] >= 30)
            {
                // Gives Horiz at 30 and Vert at 60. For example, Usp_Horiz = 2 and Usp_Vert = 1.4
                // at a tilt of 45 give (-0.6*45 + 120 - 42)/30 = 1.7.
                m_Usp = ((m_Usp_Vert - m_Usp_Horiz) * lBetta + (60 * m_Usp_Horiz - 30 * m_Usp_Vert)) / (30);
                m_Uap = ((m_Uap_Vert - m_Uap_Horiz) * lBetta + (60 * m_Uap_Horiz - 30 * m_Uap_Vert)) / (30);
            }
            else if (lBetta < 120 && lBetta >= 60)
            {
                m_Usp = m_Usp_Vert;
                m_Uap = m_Uap_Vert;
            }
            else if (lBetta < 150 && lBetta >= 120)
            {
                // The mirror image of the 30 to 60 ramp: it gives Vert at 120 and Horiz at 150.
                m_Usp = ((m_Usp_Horiz - m_Usp_Vert) * EnvironnementProcheDuProjet.Beta[m_Id_Ori] +
                    (150 * m_Usp_Vert - 120 * m_Usp_Horiz)) / (30);
                m_Uap = ((m_Uap_Horiz - m_Uap_Vert) * EnvironnementProcheDuProjet.Beta[m_Id_Ori] +
                     (150 * m_Uap_Vert - 120 * m_Uap_Horiz)) / (30);
            }
            else if (lBetta <= 180 && lBetta >= 150) { m_Usp = m_Usp_Horiz; m_Uap = m_Uap_Horiz; }
        }

        /// <summary>
        /// Shifts the last value into the older slot before storing the new one. Reversing these
        /// two lines would lose the older temperature.
        /// </summary>
        public void Update_Temperature(double aTemp)
        {
            m_Temp_op_h_2 = m_Temp_op_h_1;
            m_Temp_op_h_1 = aTemp;
        }

        /// <summary>
        /// Blends the unprotected share at full area with the protected share reduced by
        /// Taux_Pass_Air_P. For example, A_ouv_max = 2, Rprot1_b = 0.5 and Taux = 0.4 give 2*(0.2 +
        /// 0.5) = 1.4. Rprot1_b = 0 gives A_ouv_max.
        /// </summary>
        private double calculSurfaceTotaleEquivalenteDeLibrePassageAir()
        {
            m_A_ouv_max_ac_PM_b = m_A_ouv_max * (m_Rprot1_b * m_Taux_Pass_Air_P + (1 - m_Rprot1_b));
            return m_A_ouv_max_ac_PM_b;
        }
        #endregion

        #region Methodes sur les facteurs solaires
        /// <summary>
        /// Irradiance on the opening. The direct and diffuse parts are scaled by their factors, and
        /// the reflected part is added as is. The s1 to s3 flux methods read m_Isr, so this must
        /// run before them.
        /// </summary>
        public void Calcul_ISR()
        {
            m_Isr = m_FfDir * EnvironnementProcheDuProjet.Get_R_Direct_Paroi(m_Id_Ori) +
                    m_FfDiff * EnvironnementProcheDuProjet.Get_R_Diffus_Paroi(m_Id_Ori) +
                        EnvironnementProcheDuProjet.Get_R_Reflechi_Paroi(m_Id_Ori);
        }

        /// <summary>
        /// Same sum as Calcul_ISR but on illuminance, then scaled by Becl.
        /// </summary>
        public void Calcul_Etp()
        {
            m_Etp = m_FfDir * EnvironnementProcheDuProjet.Get_Eclairement_Direct(m_Id_Ori) +
                    m_FfDiff * EnvironnementProcheDuProjet.Get_Eclairement_Diffus(m_Id_Ori) +
                    EnvironnementProcheDuProjet.Get_Eclairement_Reflechi(m_Id_Ori);
            m_Etp *= m_Becl;
        }

        /// <summary>
        /// Returns the summer value when Climat.Is_Conf_Adapt is set, otherwise the annual value.
        /// Get_Sw2_sp and Get_Sw3_sp follow the same rule.
        /// </summary>
        private double Get_Sw1_sp()
        {
            if (Climat.Is_Conf_Adapt) return m_Sw1_sp_ete;
            else { return m_Sw1_sp_annee; }
        }

        private double Get_Sw2_sp()
        {
            if (Climat.Is_Conf_Adapt) return m_Sw2_sp_ete;
            else { return m_Sw2_sp_annee; }
        }

        private double Get_Sw3_sp()
        {
            if (Climat.Is_Conf_Adapt) return m_Sw3_sp_ete;
            else { return m_Sw3_sp_annee; }
        }
        #endregion

        #region Methodes calcul de flux
        /// <summary>
        /// Weights two cases by Rprot1_b. The unprotected case is the Sw1 value times m_Isr, and
        /// the protected case is each irradiance component times its combined protection factor.
        /// Only s1 also carries the (1 - Flf) factor.
        /// </summary>
        public double Calcul_Flux_s1_baie()
        {
            return m_Ab * m_Bsol * (1 - m_Flf) * ((1 - m_Rprot1_b) * Get_Sw1_sp() * m_Isr +
                m_Rprot1_b * (
                m_Sw1_Dir * m_FfDir * EnvironnementProcheDuProjet.Get_R_Direct_Paroi(m_Id_Ori) +
                m_Sw1_Dif * m_FfDiff * EnvironnementProcheDuProjet.Get_R_Diffus_Paroi(m_Id_Ori) +
                m_Sw1_Ref * EnvironnementProcheDuProjet.Get_R_Reflechi_Paroi(m_Id_Ori)));
        }

        /// <summary>
        /// Same blend as s1 with the Sw2 factors and without (1 - Flf).
        /// </summary>
        public double Calcul_Flux_s2_baie()
        {
            return m_Ab * m_Bsol * ((1 - m_Rprot1_b) * Get_Sw2_sp() * m_Isr +
                 m_Rprot1_b * (
                m_Sw2_Dir * m_FfDir * EnvironnementProcheDuProjet.Get_R_Direct_Paroi(m_Id_Ori) +
                m_Sw2_Dif * m_FfDiff * EnvironnementProcheDuProjet.Get_R_Diffus_Paroi(m_Id_Ori) +
                m_Sw2_Ref * EnvironnementProcheDuProjet.Get_R_Reflechi_Paroi(m_Id_Ori)));
        }

        public double Calcul_Flux_s3_baie()
        {
            return m_Ab * m_Bsol * ((1 - m_Rprot1_b) * Get_Sw3_sp() * m_Isr +
                m_Rprot1_b * (
                m_Sw3_Dir * m_FfDir * EnvironnementProcheDuProjet.Get_R_Direct_Paroi(m_Id_Ori) +
                m_Sw3_Dif * m_FfDiff * EnvironnementProcheDuProjet.Get_R_Diffus_Paroi(m_Id_Ori) +
                m_Sw3_Ref * EnvironnementProcheDuProjet.Get_R_Reflechi_Paroi(m_Id_Ori)));
        }

        /// <summary>
        /// Blends Usp/25 and Uap/25 by Rprot1_b and scales the result by the sky term times the
        /// cosine of the tilt. A tilt of 0 keeps the full sky term; a tilt of 90 gives a cosine
        /// near 0.
        /// </summary>
        public double Calcul_Flux_tvc_baie()
        {
            double lRfov = EnvironnementProcheDuProjet.Get_R_Foid_voute_celeste *
                Math.Cos(EnvironnementProcheDuProjet.Beta[m_Id_Ori] / 180 * Math.PI);
            return m_Ab * ((1 - m_Rprot1_b) * (m_Usp / 25) + m_Rprot1_b * (m_Uap / 25)) * lRfov;
        }
        /// <summary>
        /// Bound instead of Calcul_Flux_tvc_baie when Id_Et is non-zero.
        /// </summary>
        public double Calcul_Flux_tvc_Espace_Tampon_baie()
        {
            return 0;
        }
        /// <summary>
        /// Calls Calcul_Flux_tvc_baie directly, not m_Calcul_Flux_tvc, so the result does not
        /// depend on Id_Et.
        /// </summary>
        public double Calcul_Flux_sl_baie()
        {
            return Calcul_Flux_s2_baie() + Calcul_Flux_tvc_baie();
        }

        /// <summary>
        /// Blends Usp and Uap by m_Part_PM1_100_Pourcent. For example, Ab = 2, Usp = 1.4, Uap = 1.0
        /// and a part of 0.25 give 2*(1.05 + 0.25) = 2.6, which Bther then scales.
        /// </summary>
        public void m_calcul_Hges()
        {
            Hges_SansET_b = m_Ab * ((1 - m_Part_PM1_100_Pourcent) * m_Usp + m_Part_PM1_100_Pourcent * m_Uap);
            Hges_b = m_Bther * Hges_SansET_b;
        }

        /// <summary>
        /// The two-protection variants read Rprot2_b from m_Gestion_Protection_Mobile for the
        /// unprotected weight, so that object must be set whenever PM2 was true at construction.
        /// </summary>
        public double Calcul_Flux_T1_baie_Avec_2_Protection_Mobile()
        {
            m_Flt1 = m_Ab * m_Becl * (m_Rprot1_b * (m_Tli_Dir - m_Tlid_Dir) + m_Rprot2_b * (m_Tli2 - m_Tlid2) +
                (1 - m_Rprot1_b - m_Gestion_Protection_Mobile.Rprot2_b) * (Tli_sp_interpole - Tlid_sp_interpole)) *
                m_FfDir * EnvironnementProcheDuProjet.Get_Eclairement_Direct(m_Id_Ori);
            return m_Flt1;
        }

        /// <summary>
        /// Weights the difference between Tli and Tlid of the protected case and of the bare case
        /// by Rprot1_b, then applies it to the shaded direct illuminance.
        /// </summary>
        public double Calcul_Flux_T1_baie_Sans_2_Protection_Mobile()
        {
            m_Flt1 = m_Ab * m_Becl * (
                m_Rprot1_b * (m_Tli_Dir - m_Tlid_Dir) +
                (1 - m_Rprot1_b) * (Tli_sp_interpole - Tlid_sp_interpole)) *
                m_FfDir * EnvironnementProcheDuProjet.Get_Eclairement_Direct(m_Id_Ori);
            return m_Flt1;
        }

        /// <summary>
        /// Also stores the three illuminance parts in m_Erp, m_Efp and m_ERrp as a side effect.
        /// </summary>
        public double Calcul_Flux_T2_baie_Avec_2_Protection_Mobile()
        {
            m_Erp = m_FfDir * EnvironnementProcheDuProjet.Get_Eclairement_Direct(m_Id_Ori);
            m_Efp = m_FfDiff * EnvironnementProcheDuProjet.Get_Eclairement_Diffus(m_Id_Ori);
            m_ERrp = EnvironnementProcheDuProjet.Get_Eclairement_Reflechi(m_Id_Ori);
            m_Flt2 = m_Ab * m_Becl * ((m_Rprot1_b * m_Tlid_Dir + m_Rprot2_b * m_Tlid2 +
                (1 - m_Rprot1_b - m_Gestion_Protection_Mobile.Rprot2_b) * Tlid_sp_interpole) * m_Erp +
                (m_Rprot1_b * m_Tld_Dif + m_Rprot2_b * m_Tli2 +
                (1 - m_Rprot1_b - m_Gestion_Protection_Mobile.Rprot2_b) * Tli_sp_interpole) * m_Efp +
                (m_Rprot1_b * m_Tlid_Ref + m_Rprot2_b * m_Tlid2 +
                (1 - m_Rprot1_b - m_Gestion_Protection_Mobile.Rprot2_b) * Tlid_sp_interpole) * m_ERrp);
            return m_Flt2;
        }

        /// <summary>
        /// Applies the Tlid terms to the direct and reflected light and the Tli terms to the
        /// diffuse light, each blended by Rprot1_b.
        /// </summary>
        public double Calcul_Flux_T2_baie_Sans_2_Protection_Mobile()
        {
            m_Erp = m_FfDir * EnvironnementProcheDuProjet.Get_Eclairement_Direct(m_Id_Ori);
            m_Efp = m_FfDiff * EnvironnementProcheDuProjet.Get_Eclairement_Diffus(m_Id_Ori);
            m_ERrp = EnvironnementProcheDuProjet.Get_Eclairement_Reflechi(m_Id_Ori);
            m_Flt2 = m_Ab * m_Becl * ((m_Rprot1_b * m_Tlid_Dir + (1 - m_Rprot1_b) * Tlid_sp_interpole) * m_Erp +
                (m_Rprot1_b * m_Tld_Dif + (1 - m_Rprot1_b) * Tli_sp_interpole) * m_Efp +
                (m_Rprot1_b * m_Tlid_Ref + (1 - m_Rprot1_b) * Tlid_sp_interpole) * m_ERrp);
            return m_Flt2;
        }

        /// <summary>
        /// Same blend as T1, applied to reflected illuminance with the reflected protection
        /// factors.
        /// </summary>
        public double Calcul_Flux_T3_baie_Avec_2_Protection_Mobile()
        {
            m_Flt3 = m_Ab * m_Becl * (m_Rprot1_b * (m_Tli_Ref - m_Tlid_Ref) + m_Rprot2_b * (m_Tli2 - m_Tlid2) +
            (1 - m_Rprot1_b - m_Gestion_Protection_Mobile.Rprot2_b) * (Tli_sp_interpole - Tlid_sp_interpole)) *
            EnvironnementProcheDuProjet.Get_Eclairement_Reflechi(m_Id_Ori);
            return m_Flt3;
        }

        public double Calcul_Flux_T3_baie_Sans_2_Protection_Mobile()
        {
            m_Flt3 = m_Ab * m_Becl * ( m_Rprot1_b * (m_Tli_Ref - m_Tlid_Ref) + (1 - m_Rprot1_b) * (Tli_sp_interpole - Tlid_sp_interpole)) *
            EnvironnementProcheDuProjet.Get_Eclairement_Reflechi(m_Id_Ori);
            return m_Flt3;
        }

        /// <summary>
        /// Uses m_Rouv_corrige and m_A_ouv_max_ac_PM_b, which are valid only after Calcul_Rouv.
        /// </summary>
        internal void Calcul_Surface_Passage_Libre_Air_D()
        {
            m_Aouv = m_Rouv_corrige * m_A_ouv_max_ac_PM_b;
        }

        public void Calcul_Surface_Passage_Libre_Air_Autre()
        {
            m_Aouv = m_Rouv * m_A_ouv_max;
        }
        #endregion

        #region Methodes gestion baie
        /// <summary>
        /// Returns true when the opening ratio is positive. It does not call Calcul_Aouv itself,
        /// and it uses the Rprot1_b left by the last Calcul_Ratio_Fermeture.
        /// </summary>
        public bool Calcul_Rouv()
        {
            // The opening manager receives the previous ratio and the current Cpr.
            m_Rouv = m_Gestion_Ouverture.Calcul_Rouv(m_Rouv, Cpr);
            this.calculSurfaceTotaleEquivalenteDeLibrePassageAir();
            // The rescaled ratio keeps the open area of the uncorrected ratio. With A_ouv_max = 2,
            // A_ac_PM = 1.4 and Rouv = 0.5, it is min(1, 0.714), and 0.714*1.4 = 1.0 = 0.5*2. A
            // zero area falls back to m_Rouv to avoid dividing by 0.
            m_Rouv_corrige = (m_A_ouv_max_ac_PM_b == 0) ? m_Rouv : Math.Min(1, m_Rouv * m_A_ouv_max / m_A_ouv_max_ac_PM_b);
            // A closed opening gets a zero area at once. Otherwise m_Aouv keeps its old value
            // until Calcul_Aouv runs.
            if (m_Rouv <= 0)   m_Aouv = 0;
            return m_Rouv > 0;
        }

        /// <summary>
        /// Refreshes the closed shares first, then the combined protection factors, then Hges. The
        /// flux methods depend on all three.
        /// </summary>
        public void Calcul_Sw_Tl_Position_Protection_Pourcentage()
        {
            Calcul_Ratio_Fermeture();
            double lSw1_Dir = 0;
            double lSw2_Dir = 0;
            double lSw3_Dir = 0;
            double lTli_Dir = 0;
            double lTlid_Dir = 0;
            double lSw1_Dif = 0;
            double lSw2_Dif = 0;
            double lSw3_Dif = 0;
            double lTld_Dif = 0;
            double lSw1_Ref = 0;
            double lSw2_Ref = 0;
            double lSw3_Ref = 0;
            double lTli_Ref = 0;
            double lTlid_Ref = 0;
            double lTli2 = 0;
            double lTlid2 = 0;

            // With no protection every factor stays 0. Otherwise each factor starts at 1 and is
            // multiplied by each layer's value, so stacked layers combine as a product: 0.5 and
            // 0.4 give 0.2.
            if (m_Protection_Mobile_Collection.Count != 0)
            {
                lSw1_Dir = 1;
                lSw2_Dir = 1;
                lSw3_Dir = 1;
                lTli_Dir = 1;
                lTlid_Dir = 1;
                lSw1_Dif = 1;
                lSw2_Dif = 1;
                lSw3_Dif = 1;
                lTld_Dif = 1;
                lSw1_Ref = 1;
                lSw2_Ref = 1;
                lSw3_Ref = 1;
                lTli_Ref = 1;
                lTlid_Ref = 1;
                lTli2 = 1;
                lTlid2 = 1;
                for (int i = 0; i < m_Protection_Mobile_Collection.Count; i++)
                {
                    COMETH.I_COMETH_Protection_Mobile lPMob = m_Protection_Mobile_Collection[i];
                    // Reads Type_PM on every pass, so m_Gestion_Protection_Mobile must be set
                    // whenever the collection is not empty. Venetian blinds receive the slat
                    // angle, and other types receive 0.
                    if (m_Gestion_Protection_Mobile.Type_PM == E_Type_PM.Store_Venitien)
                        lPMob.Calcul_Facteur_Solaire_Transmission_Lumineuse(
                            m_Gestion_Protection_Mobile.Alplha_SV);
                    else lPMob.Calcul_Facteur_Solaire_Transmission_Lumineuse(0);
                    lSw1_Dir *= lPMob.Sw1_Dir;
                    lSw2_Dir *= lPMob.Sw2_Dir;
                    lSw3_Dir *= lPMob.Sw3_Dir;
                    lTli_Dir *= lPMob.Tli_Dir;
                    lTlid_Dir *= lPMob.Tlid_Dir;
                    lSw1_Dif *= lPMob.Sw1_Dif;
                    lSw2_Dif *= lPMob.Sw2_Dif;
                    lSw3_Dif *= lPMob.Sw3_Dif;
                    lTld_Dif *= lPMob.Tld_Dif;
                    lSw1_Ref *= lPMob.Sw1_Ref;
                    lSw2_Ref *= lPMob.Sw2_Ref;
                    lSw3_Ref *= lPMob.Sw3_Ref;
                    lTli_Ref *= lPMob.Tli_Ref;
                    lTlid_Ref *= lPMob.Tlid_Ref;
                    lTli2 *= lPMob.Tli2;
                    lTlid2 *= lPMob.Tlid2;
                }
            }
            m_Sw1_Dir = lSw1_Dir;
            m_Sw2_Dir = lSw2_Dir;
            m_Sw3_Dir = lSw3_Dir;
            m_Tli_Dir = lTli_Dir;
            m_Tlid_Dir = lTlid_Dir;
            m_Sw1_Dif = lSw1_Dif;
            m_Sw2_Dif = lSw2_Dif;
            m_Sw3_Dif = lSw3_Dif;
            m_Tld_Dif = lTld_Dif;
            m_Sw1_Ref = lSw1_Ref;
            m_Sw2_Ref = lSw2_Ref;
            m_Sw3_Ref = lSw3_Ref;
            m_Tli_Ref = lTli_Ref;
            m_Tlid_Ref = lTlid_Ref;
            m_Tli2 = lTli2;
            m_Tlid2 = lTlid2;
            // Must come after Calcul_Ratio_Fermeture, because Hges uses the refreshed
            // m_Part_PM1_100_Pourcent.
            m_calcul_Hges();
        }

        /// <summary>
        /// With no manager, the Pas_PM type or no protection, all shares stay 0. m_Alpha_SV is then
        /// left unchanged.
        /// </summary>
        private void Calcul_Ratio_Fermeture()
        {
            m_Part_PM1_100_Pourcent = 0;
            m_Rprot1_b = 0;
            m_Rprot2_b = 0;
            if (m_Gestion_Protection_Mobile != null &&
                m_Gestion_Protection_Mobile.Type_PM != E_Type_PM.Pas_PM &&
                m_Protection_Mobile_Collection.Count != 0)
            {
                m_Part_PM1_100_Pourcent = 1;
                m_Rprot1_b = 1;
                m_Rprot2_b = 1;
                // The manager computes its ratios for this opening. The shares are then copied
                // back from its properties.
                Gestion_Protection_Mobile.Calcul_Ratio_Fermeture(this);
                m_Part_PM1_100_Pourcent = Gestion_Protection_Mobile.Part_PM1_100_Pourcent;
                m_Rprot1_b = Gestion_Protection_Mobile.Rprot1_b;
                m_Rprot2_b = Gestion_Protection_Mobile.Rprot2_b;
                m_Alpha_SV = Gestion_Protection_Mobile.Alplha_SV;
            }
        }
        #endregion

        #region Mise à jour des données de sortie
        /// <summary>
        /// Reports Uap as 0 only when a manager exists and its type is Pas_PM. A null manager still
        /// reports m_Uap.
        /// </summary>
        private void Injecte_Data_Sortie_Final(object sender, EventArgs e)
        {
            if (m_Gestion_Protection_Mobile != null && m_Gestion_Protection_Mobile.Type_PM == E_Type_PM.Pas_PM)
            {
                Data_Sortie_Baie.O_Uap = 0;
            }
            else Data_Sortie_Baie.O_Uap = m_Uap;
            Data_Sortie_Baie.O_Usp = m_Usp;
        }
        #endregion

        #endregion

    }
}
