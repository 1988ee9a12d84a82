// Brought from 046_RE2020 (Core/Engine/COMETH_Espace_Tampon_Solarise.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using System;
using System.Linq;
using RT2012.Extensions.EspaceTampon;

namespace COMETH
{
    /// <summary>
    /// Classe de modélisations des espaces tampons "solarisés" c-a-d véranda 
    /// Hormis les coefficient b des espaces tampons "solarisés", le calcul des autres
    /// variables est identique à celui des espaces tampons non "solarisés"
    /// </summary>
    public class COMETH_Espace_Tampon_Solarise : COMETH_Espace_Tampon , IMoteur_Espace_Tampon_Solarise
    {
        #region Attributs
        //A_et -> m_A_et /////////////////////"Atria-Etendu-acroissement".
        private double m_A_et;
        //m_Cm_et_surf -> m_Cm_et_surf /////////////////////"Atria Etendu-acroissement".
        private double m_Cm_et_surf;
        //Httfet-> m_Httfet /////////////////////"Atria Etendu acroissement".
        private double m_Httfet;
        //Uet_pb -> m_Uet_pb /////////////////////////////////"Atria Etendu-acroissement".
        private double m_Uet_pb;
        //Volet -> m_Volet /////////////////////////////////"Atria Etendu-acroissement".
        private double m_Volet;
        //Qv_et_base-> m_Qv_et_base /////////////////////"Atria Etendu-acroissement".
        private double m_Qv_et_base;
        /// <summary>
        /// Capacité Thermique de l'atrium
        /// </summary>
        protected double m_Cm_et;
        /// <summary>
        /// Debits d'air supplementaires créés par l'ouverture des ouvertures de l'Atrium.
        /// </summary>
        protected double m_Qv_surv_ouv;
        /// <summary>
        /// Gains thermiques de l'Atrium.
        /// </summary>
        protected double m_Phi_et;
        /// <summary>
        /// Collection des objets IMoteur_Paroi_Ext_Espace_Tampon(s) donnant sur l'espace tampon
        /// </summary>
        private IMoteur_Paroi_Ext_Espace_Tampon_Collection m_Paroi_Ext_Espace_Tampon_Collection;
        /// <summary>
        /// Objet de gestion de la régulation des ouvrantes et brises soleil de l'espace tampon
        /// </summary>
        private COMETH_Ges_Reg_Espace_Tampon_Solarise m_Ges_Reg_Espace_Tampon_Solarise;
        #endregion

        /// <summary>
        /// Constructeur de la classe COMETH_Espace_Tampon_Solarise
        /// </summary>
        public COMETH_Espace_Tampon_Solarise(COMETH_Data_Espace_Tampon_Solarise aEspace_Tampon_Solarise, COMETH_Data_Sortie_Espace_Tampon aData_Sortie_Espace_Tampon)
            : base(aData_Sortie_Espace_Tampon)
        {
            // The collection starts empty. Walls must be added before Init, because H_th_ext and
            // Cm_et are computed only there.
            m_Paroi_Ext_Espace_Tampon_Collection = new COMETH_Paroi_Ext_Espace_Tampon_Collection();
            m_Ges_Reg_Espace_Tampon_Solarise = new COMETH_Ges_Reg_Espace_Tampon_Solarise(aEspace_Tampon_Solarise.IGes_Reg_Espace_Tampon_Solarise);
            Copy(aEspace_Tampon_Solarise);
        }
        /// <summary>
        /// Surface Developpée au sol de l'Atrium
        /// </summary>
        public double A_et
        {
            get { return m_A_et; }
            set { m_A_et = value; }
        }
        /// <summary>
        /// Inertie surfacique de l'atrium.
        /// </summary>
        public double Cm_et_surf
        {
            get { return m_Cm_et_surf; }
            set { m_Cm_et_surf = value; }
        }
        /// <summary>
        /// Hauteur sous plafond au pied du batiment.
        /// </summary>
        public double Httfet
        {
            get { return m_Httfet; }
            set { m_Httfet = value; }
        }
        /// <summary>
        /// U pont thermique de liaison (PBET).
        /// </summary>
        public double Uet_pb
        {
            get { return m_Uet_pb; }
            set { m_Uet_pb = value; }
        }
        /// <summary>
        /// Volume total occupé par l'Atrium.
        /// </summary>
        public double Volet
        {
            get { return m_Volet; }
            set { m_Volet = value; }
        }
        /// <summary>
        /// Débits renouvellement de base.
        /// </summary>
        public double Qv_et_base
        {
            get { return m_Qv_et_base; }
            set { m_Qv_et_base = value; }
        }
        /// <summary>
        /// Capacité Thermique de l'atrium
        /// </summary>
        public double Cm_et
        {
            get { return m_Cm_et; }
        }
        /// <summary>
        /// Collection des objets IMoteur_Paroi_Ext_Espace_Tampon(s) donnant sur l'espace tampon
        /// </summary>
        public IMoteur_Paroi_Ext_Espace_Tampon_Collection Paroi_Ext_Espace_Tampon_Collection
        {
            get { return m_Paroi_Ext_Espace_Tampon_Collection; }
            set { m_Paroi_Ext_Espace_Tampon_Collection = value; }
        }
        /// <summary>
        /// Objet de gestion de la régulation des ouvrantes et brises soleil de l'espace tampon
        /// </summary>
        public COMETH_Ges_Reg_Espace_Tampon_Solarise Ges_Reg_Espace_Tampon_Solarise
        {
            get { return m_Ges_Reg_Espace_Tampon_Solarise; }
            set { m_Ges_Reg_Espace_Tampon_Solarise = value; }
        }
        /// <summary>
        /// Copie les attributs de l'espace tampon solarisé passé en paramètre
        /// vers l'espace tampon solarisé courrant
        /// </summary>
        /// <param name="aEspace_Tampon_Solarise">objet issu de la lecture de la base de données</param>
        private void Copy( COMETH_Data_Espace_Tampon_Solarise aEspace_Tampon_Solarise )
        {
            Index = aEspace_Tampon_Solarise.Index;
            m_A_et = aEspace_Tampon_Solarise.A_et;
            m_Cm_et_surf = aEspace_Tampon_Solarise.Cm_et_surf;
            m_Httfet = aEspace_Tampon_Solarise.Httfet;
            m_Uet_pb = aEspace_Tampon_Solarise.Uet_pb;
            m_Volet = aEspace_Tampon_Solarise.Volet;
            m_Qv_et_base = aEspace_Tampon_Solarise.Qv_et_base;
        }
        /// <summary>
        /// Calcul des déperditions thermiques de l'espace tampon vers l'extérieur
        /// </summary>
        private double Calcul_Coef_Transmissions_Th_Ext()
        {
            double Sommetest2 = 0.0;
            //mise à jour du hu4 depuis les parois ext
            foreach (IMoteur_Paroi_Ext_Espace_Tampon element in m_Paroi_Ext_Espace_Tampon_Collection)
            {
                Sommetest2 += element.Aue * element.Uue;
            }
            // Example: walls of 10 m² at 3 W/(m².K) and 5 m² at 5 W/(m².K) give 55 W/K. Adding
            // A_et 20 m² × Uet_pb 0.5 gives H_th_ext = 65 W/K.
            m_H_th_ext = Sommetest2 + m_A_et * m_Uet_pb;
            return m_H_th_ext;
        }
        /// <summary>
        /// Calcul de la capacité thermique de l'espace tampon 
        /// </summary>
        private double Calcul_Capacite_Th()
        {
            double Cm_et_local;
            Cm_et_local = m_Cm_et_surf * m_A_et;
            // passage en W.h
            m_Cm_et = Cm_et_local * (1000.0 / 3600.0);
            return m_Cm_et;
        }
        /// <summary>
        /// Initialisation de l'espace tampon solarisé
        /// </summary>
        public override void Init()
        {
            // Runs once, so H_th_ext and Cm_et stay fixed for the whole simulation. Cm_et divides
            // the exponent in Calcul_Theta.
            Calcul_Coef_Transmissions_Th_Ext();
            Calcul_Capacite_Th();
        }
        /// <summary>
        /// Calcul des apports solaires 
        /// </summary>
        /// <returns></returns>
        private double Calcul_Apports_Solaires()
        {
            double Impacts_Solaires = 0.0;
            foreach (IMoteur_Paroi_Ext_Espace_Tampon element in m_Paroi_Ext_Espace_Tampon_Collection )
            {
                // Rprot blends each wall's protected and unprotected solar factors. Example: Rprot
                // 0.4, Swe_ap 0.2, Swe_sp 0.6 gives 0.08 + 0.36 = 0.44, then weighted by Isr and
                // area.
                Impacts_Solaires += element.Isr * ((m_Ges_Reg_Espace_Tampon_Solarise.Rprot * element.Swe_ap) + (1.0 - m_Ges_Reg_Espace_Tampon_Solarise.Rprot) * element.Swe_sp) * element.Aue;
            }
            m_Fs_et = 0.8 * Impacts_Solaires;
            return m_Fs_et;
        }
        /// <summary>
        /// Calcul des débits entrant dans l'espace tampon
        /// </summary>
        /// <returns></returns>
        private double Calcul_Debit_Entrant()
        {
            double Sommetest = 0.0;
            double Sommetest2 = 0.0;
            //Calcul de la somme pondérée des Rouv_max
            foreach (IMoteur_Paroi_Ext_Espace_Tampon element in m_Paroi_Ext_Espace_Tampon_Collection )
            {
                // Area-weighted maximum opening ratio. It is scaled by the regulation's effective
                // opening ratio below.
                Sommetest += element.Rouv_max * element.Aue;
            }
            Sommetest2 = m_Ges_Reg_Espace_Tampon_Solarise.Rouv_eff * Sommetest;
            // Uses the previous hour's m_Theta, since Calcul_Theta has not run yet. Math.Abs keeps
            // the root's argument non-negative either way round. Example: 2 m², wind 4, Httfet
            // 2.5, gap 10 K gives 1800 × 2 × √0.1035 ≈ 1158.
            m_Qv_surv_ouv = 1800 * Sommetest2 * Math.Pow(0.001 * Math.Pow(Climat.Vent.Valeur, 2.0) + 0.0035 * m_Httfet * Math.Abs(Climat.Theta_ext.Valeur - m_Theta), 0.5);
            // The base airflow is always added, even when no opening is open.
            m_Qv_et_ent = m_Qv_et_base + m_Qv_surv_ouv;
            return m_Qv_et_ent;

        }
        /// <summary>
        /// Calcul du bilan thermique de l'espace tampon
        /// </summary>
        private double Calcul_Bilan_Thermique()
        {
            // The regulation runs first, on the previous hour's temperature, because the solar and
            // airflow steps below read its Rprot and Rouv_eff.
            m_Ges_Reg_Espace_Tampon_Solarise.Run(m_Theta);
            Calcul_Apports_Solaires();
            Calcul_Debit_Entrant();
            // 0.34 converts airflow into W/K. Divided by the total conductance, Phi_et gives the
            // equilibrium temperature that Calcul_Theta approaches.
            m_Phi_et = m_Fs_et + (m_H_th_ext + 0.34 * m_Qv_et_ent) * Climat.Theta_ext.Valeur + m_H_th_int_eq * m_Theta_int_eq;

            return m_Phi_et;
        }
        /// <summary>
        /// Calcul de la température de l'espace tampon
        /// </summary>
        /// <returns></returns>
		protected override double Calcul_Theta()
        {
            double Val_Expo = 0.0;
            Double Coefficient = m_H_th_ext + 0.34 * m_Qv_et_ent + m_H_th_int_eq;
            Val_Expo = -(Coefficient) / (m_Cm_et);
            // The temperature relaxes exponentially from the previous value toward Phi_et /
            // Coefficient over one step. Example: equilibrium 15 °C, previous 10 °C, 100 W/K, 500
            // Wh/K gives 15 - 5 × e^-0.2 ≈ 10.91 °C.
            m_Theta = m_Phi_et / Coefficient - ((m_Phi_et / Coefficient) - m_Theta) * Math.Exp(Val_Expo);
            return m_Theta;
        }
        /// <summary>
        /// Calcul du coeecifient de l'espace tampon
        /// </summary>
        protected override void Calcul_b()
        {
            double Swe_ap_tmp = 0.0;
            double Tle_ap_tmp = 0.0;

            // Here b_therm is derived from the temperature, the reverse of the non-solarised case,
            // and is capped at 1 and floored at -15. Example: (20 - 14)/(20 - 5) = 0.4. If the
            // equivalent interior temperature equals outdoor, the division yields infinity
            // (clamped to 1 or -15) or NaN (kept).
            m_b_therm = Math.Min(1.0, (m_Theta_int_eq - m_Theta) / (m_Theta_int_eq - Climat.Theta_ext.Valeur));
            if (m_b_therm < -15)
            {
                m_b_therm = -15;
            }
            foreach (IMoteur_Paroi_Ext_Espace_Tampon element in m_Paroi_Ext_Espace_Tampon_Collection)
            {
                Swe_ap_tmp += (m_Ges_Reg_Espace_Tampon_Solarise.Rprot * element.Swe_ap + (1 - m_Ges_Reg_Espace_Tampon_Solarise.Rprot) * element.Swe_sp) * element.Aue;
                Tle_ap_tmp += (m_Ges_Reg_Espace_Tampon_Solarise.Rprot * element.Tle_ap + (1 - m_Ges_Reg_Espace_Tampon_Solarise.Rprot) * element.Tle_sp) * element.Aue;
            }
            // Area-weighted blended factors, divided by the collection's Aue_Total and scaled by
            // 0.9. They are recomputed from the regulation's current Rprot.
            m_b_solaire = 0.9 * Swe_ap_tmp / m_Paroi_Ext_Espace_Tampon_Collection.Aue_Total;
            m_b_ecl = 0.9 * Tle_ap_tmp / m_Paroi_Ext_Espace_Tampon_Collection.Aue_Total;
        }
        /// <summary>
        /// Lance le calcul de la température de l'espace tampon
        /// </summary>
        public override void Run()
        {
            // Order matters. The balance needs this hour's H_th_int_eq and Theta_int_eq,
            // Calcul_Theta needs the balance, and Calcul_b needs the new temperature. Phi_Rejet is
            // not used by the solarised space.
            Clear_H_th_int_Theta_air_eq();
            Calcul_H_th_int_Theta_air_eq();
            Calcul_Bilan_Thermique();
            Calcul_Theta();
            Calcul_b();
            Transmet_Theta_To_Source_Amont();
        }
    }
}
