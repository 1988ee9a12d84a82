// Brought from 046_RE2020 (Core/Engine/COMETH_Bilan_Hydrique.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using System;
using COMETH.Moteur.Emi.Emetteur;
using RT2012.Extensions.Ventilateur_Local;

namespace COMETH
{
    /// <summary>
    /// Hourly moisture balance of one zone group. Each call to Bilan_hydrique integrates specific
    /// humidity over a 3600 s step, starting from the previous value. It accounts for hygroscopic
    /// storage, internal moisture gains, cold emitters with or without local fans, and
    /// condensation, and then writes the result to the group.
    /// </summary>
    public class COMETH_Bilan_Hydrique : COMETH_Objet
    {
        private delegate double D_Gestion_Calcul();
        /// <summary>
        /// Chosen once in the constructor from the calculation mode and the group's cold emitters;
        /// it returns the end-of-step specific humidity.
        /// </summary>
        D_Gestion_Calcul Calcul_Humidites;

        public delegate void Broadcast_Wi(COMETH_Groupe aSender);
        /// <summary>
        /// Raised with the owning group after Wi_fin has been written, so subscribers read the new
        /// humidity.
        /// </summary>
        internal event Broadcast_Wi Broadcast_Wi_Event;

        public void Call_Broadcast_Wi_Event()
        {
            if (Broadcast_Wi_Event != null)
                Broadcast_Wi_Event(m_Groupe);
        }

        #region Variables
        //Variables
        protected double m_Q_maj;
        protected double m_W_maj;
        protected double m_A_wint;
        protected double m_A;
        protected double m_B;
        protected double m_C;
        protected double m_W_ini;
        protected double m_W_prev;
        protected double m_V;
        protected double m_Rho_Int;
        protected double m_T;
        double m_Q_sys_lat;
        double m_HR;
        protected double m_HR_h_1;
        protected double m_m_H2O;
        protected double m_m_H2O_h_1;
        protected double m_Delta_m_H2O;
        protected double m_m_liq;
        protected double m_W_i_fin;

        public double Q_sys_lat
        {
            get { return m_Q_sys_lat; }
            set { m_Q_sys_lat = value; }
        }
        public double HR
        {
            get { return m_HR; }
        }
        public double m_H2O
        {
            get { return m_m_H2O; }
        }
        #endregion

        #region Références

        protected COMETH_Groupe m_Groupe;
        COMETH_Rc m_RC;
        COMETH_Emetteur_Froid_Collection m_Emetteur_Froid_Sans_Ventilateur_Collection;
        COMETH_Ventilateur_Local_Collection m_Ventilateur_local_Collection;

        #endregion

        #region Constructeur

        public COMETH_Bilan_Hydrique(COMETH_Groupe aGroupe)
        {
            Copy(aGroupe);
            if (Climat.Mode.Valeur == E_Mode_de_calcul.CalculC ||
                Climat.Mode.Valeur == E_Mode_de_calcul.CalculE_Hiver ||
                Climat.Mode.Valeur == E_Mode_de_calcul.CalculD_CE1)
            {
                // This collection is built only in the CalculC, CalculE_Hiver and CalculD_CE1 modes and stays null
                // in every other mode.
                m_Emetteur_Froid_Sans_Ventilateur_Collection = new COMETH_Emetteur_Froid_Collection();
                foreach (COMETH_Emetteur_Froid lEF in m_Groupe.Emetteur_froid_Collection)
                {
                    if (lEF.Is_Fan_Connected == false)
                        m_Emetteur_Froid_Sans_Ventilateur_Collection.Add(lEF);
                }
            }
            m_Ventilateur_local_Collection = new COMETH_Ventilateur_Local_Collection();
            // Only local fans tied to a cold emitter are kept, because only they take part in the
            // recirculation branch of the emitter path.
            foreach (IMoteur_Ventilateur_Local lVL in m_Groupe.Ventilateur_local_Collection)
            {
                if (lVL.Emetteur_Froid != null)
                    m_Ventilateur_local_Collection.Add(lVL);
            }
            // In these modes the simple path is forced; in the other modes the emitter path is
            // used only when the group has at least one cold emitter.
            if (Climat.Mode.Valeur == E_Mode_de_calcul.CalculB ||
                Climat.Mode.Valeur == E_Mode_de_calcul.CalculE_CE1 ||
                Climat.Mode.Valeur == E_Mode_de_calcul.CalculE_Ete ||
                Climat.Mode.Valeur == E_Mode_de_calcul.CalculD)
            {
                Calcul_Humidites = Calcul_Humidite_Sans_Emetteurs_Froid;
            }
            else if (aGroupe.Emetteur_froid_Collection.Count == 0)
                Calcul_Humidites = Calcul_Humidite_Sans_Emetteurs_Froid;

            else
                Calcul_Humidites = Calcul_Humidites_Emetteurs_Froid;
            // Seeds the previous-step stored water mass from the group's S_H2O_eq, so the first
            // call to Calcul_Inertie_Hygroscopique has a previous value to start from.
            m_m_H2O_h_1 = 0.972 * m_Groupe.S_H2O_eq;
        }

        private void Copy(COMETH_Groupe aGroupe)
        {
            m_Groupe = aGroupe;
            m_RC = aGroupe.Croisement_Emetteur_Rc.Rc;
        }
        #endregion

        #region Services
        public virtual void Bilan_hydrique()
        {
            // Group inputs are copied at the start of every step because the helper formulas read
            // these fields, not the group.
            m_Q_maj = m_Groupe.Meq;
            m_W_maj = m_Groupe.Weq;
            m_V = m_Groupe.V;
            m_Rho_Int = m_Groupe.Rho_Int;
            m_W_prev = m_Groupe.Wi_prev;
            m_W_i_fin = m_Groupe.Wi_fin;

            // Must run before the delegate: it fills m_A_wint, which Calcul_A reads as the
            // internal moisture gain.
            Calcul_Humidite_Apports_Internes();
            m_Groupe.Wi_fin = Calcul_Humidites();
            if (Broadcast_Wi_Event != null)
                Broadcast_Wi_Event(m_Groupe);

            // The shift happens only after the step is computed, because
            // Calcul_Inertie_Hygroscopique reads these previous-step values; shifting earlier
            // would make the storage term use the current step.
            m_HR_h_1 = m_HR;
            m_m_H2O_h_1 = m_m_H2O;
        }

        private double Calcul_Humidite_Apports_Internes()
        {
            m_A_wint = 0;
            foreach (I_COMETH_Apport_Interne lApport in m_Groupe.Apport_Interne_Collection)
                m_A_wint += lApport.Omega_Int_Occ + lApport.Omega_Int_Proc;
            return m_A_wint;
        }

        private void Calcul_Inertie_Hygroscopique()
        {
            // Storage change since the previous step: uptake grows with the last relative
            // humidity, release with the last stored mass. Both inputs change only at the end of
            // Bilan_hydrique, so repeated calls within a step give the same result.
            m_Delta_m_H2O = 0.035 * m_Groupe.S_H2O_eq * m_HR_h_1 - 0.018 * m_m_H2O_h_1;
            m_m_H2O = m_Delta_m_H2O + m_m_H2O_h_1;
        }

        private double Calcul_A(double aRat_em_eff, double aQm_recirc, double aW_sat)
        {
            double w_gmax = 0;
            double w_en = 0;

            // Model W(t) = W_ini + A(1 - e^(-B t)) + storage term. A is the gap between the start
            // value and the flow-weighted equilibrium of supply air, internal gains and
            // recirculated saturated air. When the flow denominator is zero, A = -W_ini.
            if (aRat_em_eff * (m_Q_maj + w_gmax) + aQm_recirc != 0)
                m_A = ((aRat_em_eff * (m_Q_maj * m_W_maj + m_A_wint + w_en) + aQm_recirc * aW_sat) / (aRat_em_eff * (m_Q_maj + w_gmax) + aQm_recirc)) - m_W_ini - m_Delta_m_H2O / (m_Groupe.V * m_Rho_Int);
            else
                m_A = -m_W_ini;
            return m_A;
        }

        private double Calcul_B(double aRat_em_eff, double aQm_recirc)
        {
            double w_gmax = 0;
            // B is the inverse time constant in 1/s: the total flow divided by the zone air mass
            // V·Rho_Int, scaled by the emitter ratio.
            m_B = (aRat_em_eff * (m_Q_maj + w_gmax) + aQm_recirc) / (aRat_em_eff * m_V * m_Rho_Int);
            return m_B;
        }

        private double Calcul_C(double aW_fin)
        {
            // C is the fraction of A still left to cover when humidity reaches aW_fin;
            // Calcul_Temps needs C > 0 so that its logarithm is finite.
            m_C = 1 - (aW_fin - m_W_ini - m_Delta_m_H2O / (m_Groupe.V * m_Rho_Int)) / m_A;
            return m_C;
        }

        private double Calcul_Humidite_Spe_Fin()
        {
            return m_W_ini + m_A * (1 - Math.Exp(-m_B * m_T)) + m_Delta_m_H2O / (m_Groupe.V * m_Rho_Int);
        }

        private double Calcul_Humidite_Spe_Fin(double aRat_em_eff, double aQm_recirc, double aW_sat, double aT, double aW_ini)
        {
            m_T = aT;
            m_W_ini = aW_ini;
            Calcul_Inertie_Hygroscopique();
            Calcul_A(aRat_em_eff, aQm_recirc, aW_sat);
            Calcul_B(aRat_em_eff, aQm_recirc);
            return Calcul_Humidite_Spe_Fin();
        }

        private double Calcul_Humidite_Spe_Moy()
        {
            // Time average of W(t) over [0, m_T]; it divides by m_B·m_T, so it needs a nonzero
            // duration and rate.
            return m_W_ini + m_A * (1 - (1 - Math.Exp(-m_B * m_T)) / (m_B * m_T)) + m_Delta_m_H2O / (m_Groupe.V * m_Rho_Int);
        }

        private double Calcul_Humidite_Spe_Moy(double aRat_em_eff, double aQm_recirc, double aW_sat, double aT, double aW_ini)
        {
            m_T = aT;
            m_W_ini = aW_ini;
            Calcul_Inertie_Hygroscopique();
            Calcul_A(aRat_em_eff, aQm_recirc, aW_sat);
            Calcul_B(aRat_em_eff, aQm_recirc);
            return Calcul_Humidite_Spe_Moy();
        }

        private double Calcul_Temps()
        {
            // Inverts W(t) to get the time needed to reach the target. Example: C = 0.5 and B =
            // 0.0005 1/s give T = ln 2 / 0.0005 ≈ 1386 s.
            m_T = -Math.Log(m_C) / m_B;
            return m_T;
        }

        /// <summary>
        /// Unlike the Spe_Fin and Spe_Moy overloads, this one does not recompute the storage term;
        /// it reuses the m_Delta_m_H2O left by the last of those calls in the step.
        /// </summary>
        private double Calcul_Temps(double aRat_em_eff, double aQm_recirc, double aW_sat, double aW_ini, double aW_fin)
        {
            m_W_ini = aW_ini;
            Calcul_A(aRat_em_eff, aQm_recirc, aW_sat);
            Calcul_B(aRat_em_eff, aQm_recirc);
            Calcul_C(aW_fin);
            return Calcul_Temps();
        }

        private double Calcul_Humidite_Sans_Emetteurs_Froid()
        {
            // No-emitter path: full weight 1, no recirculation, one 3600 s step from the previous
            // end humidity.
            m_W_i_fin = Calcul_Humidite_Spe_Fin(1, 0, 0, 3600.0, m_W_prev);
            Calcul_Humidite_Relative();
            return m_W_i_fin;
        }

        private double Calcul_Humidites_Emetteurs_Froid()
        {
            double lRat_em_ef = 0, lQ_m_recirc = 0, lW_sat = 0;
            double lT = 0, lW_s_ef_moy = 0, lW_s_ef_fin = 0, lW_sat_ef_mix = 0;
            double lPsys = 0;
            bool Is_En_Besoin_Froid = m_Groupe.Croisement_Emetteur_Rc.Is_En_Besoin_Froid;

            // Both accumulators start at zero because the result is a sum of end humidities, each
            // weighted by its emitter's Rat_eff.
            m_Q_sys_lat = 0;
            m_W_i_fin = 0;

            //Les émetteurs sans ventilateurs
            foreach (COMETH_Emetteur_Froid lEF in m_Emetteur_Froid_Sans_Ventilateur_Collection)
                m_W_i_fin += lEF.Rat_eff * Calcul_Humidite_Spe_Fin(lEF.Rat_eff, 0, 0, 3600.0, m_W_prev);

            //Les ventilateurs
            foreach (IMoteur_Ventilateur_Local lVL in m_Ventilateur_local_Collection)
            {
                lQ_m_recirc = lVL.Q_m_recirc_Eff;
                lRat_em_ef = lVL.Emetteur_Froid.Rat_eff;
                lW_sat = lVL.W_sat;

                // Fan off, either because no cooling is needed or because its recirculation flow
                // is zero: a plain step without recirculation and no latent power, since lT = 0.
                if (Is_En_Besoin_Froid == false || lQ_m_recirc == 0) //condition lie au pilotage
                {
                    lT = 0;
                    lW_s_ef_fin = Calcul_Humidite_Spe_Fin(lRat_em_ef, 0, 0, 3600.0, m_W_prev);
                    lW_s_ef_moy = 0;
                }
                else if (m_W_prev >= lW_sat) // W_prev > W_sat
                {
                    // The zone starts at or above W_sat, so the fan recirculates from the start of
                    // the step.
                    double lw_s_ef_fin_recirc = Calcul_Humidite_Spe_Fin(lRat_em_ef, lQ_m_recirc, lW_sat, 3600.0, m_W_prev);

                    if (lw_s_ef_fin_recirc >= lW_sat)
                    {
                        lT = 3600.0;
                        lW_s_ef_fin = lw_s_ef_fin_recirc;
                        lW_s_ef_moy = Calcul_Humidite_Spe_Moy();
                    }
                    else // W_prev > W_sat et W_sat_ef_fin < W_sat
                    {
                        // Humidity drops below W_sat during the step. The fan runs for lT seconds
                        // until W_sat is reached, and the rest of the hour is computed without
                        // recirculation, starting from W_sat.
                        lT = Calcul_Temps(lRat_em_ef, lQ_m_recirc, lW_sat, m_W_prev, lW_sat);
                        double lT2 = 3600.0 - lT;

                        lW_s_ef_moy = Calcul_Humidite_Spe_Moy(lRat_em_ef, lQ_m_recirc, lW_sat, lT, m_W_prev);
                        lW_s_ef_fin = Calcul_Humidite_Spe_Fin(lRat_em_ef, 0, lW_sat, lT2, lW_sat);
                    }
                }
                else //W_prev< W_sat et on travaille avec le Wint
                {
                    // The zone starts below W_sat, so first try the whole hour with the fan off.
                    double lW_s_ef_fin_sri = Calcul_Humidite_Spe_Fin(lRat_em_ef, 0, lW_sat, 3600.0, m_W_prev);
                    if (lW_s_ef_fin_sri <= lW_sat)// W_prev < W_sat et W_sat_ef_fin < W_sat = la ventilo est stoppEE
                    {
                        lT = 0;
                        lW_s_ef_fin = lW_s_ef_fin_sri;
                        lW_s_ef_moy = 0;
                    }
                    else // W_prev < W_sat et W_sat_ef_fin > W_sat = la ventilo doit demarrer ; on commence  W = W_sat
                    {
                        // Humidity would rise past W_sat. lT2 is the time to reach it with the fan
                        // off; the fan then runs for the remaining lT seconds, starting from
                        // W_sat.
                        double lT2 = Calcul_Temps(lRat_em_ef, 0, lW_sat, m_W_prev, lW_sat);
                        lT = 3600.0 - lT2;
                        lW_s_ef_fin = Calcul_Humidite_Spe_Fin(lRat_em_ef, lQ_m_recirc, lW_sat, lT, lW_sat);
                        lW_s_ef_moy = Calcul_Humidite_Spe_Moy(lRat_em_ef, lQ_m_recirc, lW_sat, lT, lW_sat);
                    }
                }
                // Only mean humidity above W_sat counts. Example: lT = 3600, flow 0.1 and excess
                // 0.001 give Psys = -(1000000/1440)·3600·0.1·0.001 = -250. The value is added both
                // to the emitter and to Q_sys_lat.
                lW_sat_ef_mix = Math.Max(0, lW_s_ef_moy - lW_sat);
                lPsys = -(1000000.0 / 1440.0) * lT * lQ_m_recirc * lW_sat_ef_mix;
                lVL.Emetteur_Froid.Psys += lPsys;
                m_Q_sys_lat += lPsys;
                m_W_i_fin += lRat_em_ef * lW_s_ef_fin;
            }

            Calcul_Humidite_Relative();
            return m_W_i_fin;
        }

        private void Calcul_Humidite_Relative()
        {
            // Liquid water condensed on the previous call is returned to the air before the new
            // relative humidity is computed, and is then cleared.
            m_W_i_fin += m_m_liq / (m_Groupe.Rho_Int * m_Groupe.V);
            m_m_liq = 0;
            double w_p_sat_eau = Math.Exp(-13.7 + (5120.0 / (m_Groupe.Temp_air + 273.15)));
            m_HR = (w_p_sat_eau * m_W_i_fin) / (m_W_i_fin + 0.622);
            // Supersaturation: a liquid mass is set aside for the next call, HR is clamped to 1,
            // and W is set to 0.622/(p - 1), the value that makes the formula above give exactly
            // 1.
            if (m_HR > 1)
            {
                m_m_liq = m_Groupe.V * m_Groupe.Rho_Int * 0.622 / (-1.0 + Math.Exp(-13.7 + (5120.0 / (m_Groupe.Temp_air + 273.15))) / (m_HR - 1));
                m_HR = 1;
                m_W_i_fin = 0.622 / (Math.Exp(-13.7 + (5120.0 / (m_Groupe.Temp_air + 273.15))) - 1);
            }
        }
        #endregion
    }
}
