/*
 * Drives a geocooling distribution loop serving Geocooling_NonClimatise_Emission emitters.
 * Run_OnNewHour checks the emitters once, sums their nominal flows, and decides whether geocooling
 * runs; it then pushes Is_On and the pipe-cooled supply temperature to each emitter.
 * Run_Distribution mixes the emitters' Qeff and outlet temperatures into a return temperature,
 * then derives return losses, extracted heat Phi_Rejet and circulator power, and updates the
 * exchanger results. Run_Consommation hands the loop totals back to each emitter. The supply
 * temperature found by CalculSortiesSourceAmont is kept in m_Theta_d_aval_pc and only read at the
 * next Run_OnNewHour, so each hour uses the previous hour's exchanger result.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using static System.Math;

namespace RE2020.Core
{
    /// <summary>
    /// Objet de génération de raffraichissement générique
    /// Il gère l'actionnement de la pompe en fonction de la demandé utilisateur.
    /// </summary>
    internal class Geocooling_NonClimatise_Generation : IMoteur_Distribution_Rafraichissement_Direct_Extension
    {

        // Constantes
        const double m_Theta_vc_ref_fr = 26;
        const double m_RhoSur3600 = 0.27944444444444444;
        double m_Ce = 4190;
        #region Variables
        bool m_Is_On;
        double m_Theta_r_amont;
        int m_Is_Saison_Ch;
        double m_Theta_d_dist;
        double m_Theta_r_dist;
        double m_Theta_amb_fr;
        double m_Theta_d_aval;
        double m_Theta_d_aval_pc;
        double m_Q_dist_nom;
        double m_Qeff_dist;
        double m_Phi_Pertes_dist_d;
        double m_Phi_Pertes_dist_r;
        double m_W_circ;
        /// <summary>
        /// Set in the constructor; the one-time emitter check and the nominal flow sum in
        /// Run_OnNewHour happen only while it is true.
        /// </summary>
        bool m_IsFirstRun;
        #endregion
        private Geocooling_NonClimatise_Generation_Data pData => Data as Geocooling_NonClimatise_Generation_Data;
        #region IMoteur_Distribution_Rafraichissement_Direct
        public NORBEMEX_Data_Distribution_Rafraichissement_Direct Data { get; set; }
        #endregion

        #region Constructeurs
        public Geocooling_NonClimatise_Generation()
        {
            this.Emissions = new List<IMoteur_Emission_Rafraichissement_Direct>();
            m_IsFirstRun = true;
        }
        ~Geocooling_NonClimatise_Generation()
        {
            this.Emissions = null;
        }
        #endregion
        public int Index => Data.Index;
        #region Méthodes
        public void Initialise()
        {
            // Rejects a source limit above the nominal geocooling supply temperature.
            if (pData.Theta_r_source_lim > pData.Theta_d_geo_nom)
                throw new Exception("La température de source limite doit nécessairement être inférieure à la température départ de consigne du geocooling ");
        }
        public void Init_OnNewHour(object sender, EventArgs e)
        {
        }
        public void Termine(object sender, EventArgs e)
        {

        }
        [RT_SortieCalendrier(RT_Types_SortiesCalendrier.T_Simul)]
        public ISortieMoteur<int> T_simul { get; set; }
        [RT_SortieClimat(RT_Types_SortiesClimat.Theta_ext)]
        public ISortieMoteur<double> Theta_ext { get; set; }
        #endregion
        #region IMoteur_Distribution_Rafraichissement_Direct
        public List<IMoteur_Emission_Rafraichissement_Direct> Emissions { get; set; }
        public double Theta_Amont { get; set; }
        public double Waux_Am { get; set; }
        public double Phi_Rejet { get; set; }
        public double Pmax { get; set; }
        public double Taux_Charge { get; set; }
        public void Init_Variables()
        {
            Taux_Charge = 0;
            m_W_circ = 0;
            Waux_Am = 0;
            m_Phi_Pertes_dist_d = 0;
            m_Phi_Pertes_dist_r = 0;
        }

        public void Run_OnNewHour()
        {
            // The ambient temperature around the pipes is a blend of outdoor air and the fixed 26
            // reference, weighted by b_dist. Example: b_dist 0.5 and Theta_ext 30 give 28.
            m_Theta_amb_fr = pData.b_dist * Theta_ext.Valeur + (1 - pData.b_dist) * m_Theta_vc_ref_fr;

            if (m_IsFirstRun)
            {
                // Exists throws only when no emitter has the required type. A true result also
                // guarantees a non-empty list, which On_Off relies on for Max.
                if (!Emissions.Exists(n => n is Geocooling_NonClimatise_Emission))
                    throw new Exception("T5_BRINETIX_Geocooling_NonClimatise: la distribution de rafraichissement direct ne peut être raccordée qu'à des objets de type T5_BRINETIX_Geocooling_NonClimatise_Emission");
                m_Q_dist_nom = Emissions.Sum(n => (n.Data as Geocooling_NonClimatise_Emission_Data).qv_nom_em);
                m_IsFirstRun = false;
            }
            Init_Variables();
            // For the first 24 simulated hours On_Off is not called and m_Is_On stays at its
            // default false.
            if (T_simul.Valeur > 24)
            {
                m_Is_On = On_Off();
            }
            foreach (IMoteur_Emission_Rafraichissement_Direct i in Emissions)
            {
                i.Is_On = m_Is_On;
            }
            if (m_Is_On)
            {
                // The supply temperature is never below setpoint plus half the hysteresis.
                // m_Theta_d_aval_pc starts at 0, so the setpoint governs until an exchanger result
                // exists.
                m_Theta_d_aval = Max(m_Theta_d_aval_pc, pData.Theta_d_geo_nom + pData.Delta_Theta_hyst_geo / 2);
                // Supply losses are computed over half of the total length at the full nominal
                // flow.
                m_Theta_d_dist = CalculeTheta_l(0.5 * pData.Lvc_tot, pData.Uvc_moy, m_Theta_d_aval, m_Q_dist_nom);
                m_Phi_Pertes_dist_d = m_Q_dist_nom * m_RhoSur3600 * m_Ce * (m_Theta_d_aval - m_Theta_d_dist);
                foreach (Geocooling_NonClimatise_Emission i in Emissions)
                {
                    i.Theta_d_dist = m_Theta_d_dist;
                }
            }
        }

        /// <summary>
        /// Exit temperature of a pipe length from a linear loss balance, clamped between the inlet
        /// and ambient temperatures. It returns the inlet unchanged when there is no loss or no
        /// flow. Example: capacity 1000, U×L 200, inlet 15 and ambient 25 give (900×15 +
        /// 200×25)/1100 ≈ 16.8.
        /// </summary>
        double CalculeTheta_l(double aL, double aU, double aTheta, double aQ_dist)
        {
            double lTheta_l = aTheta;
            if (aL * aU > 0 && aQ_dist > 0)
            {
                // Calcul de la température en sortie de la distribution
                lTheta_l = ((aQ_dist * m_RhoSur3600 * m_Ce - aU * aL / 2) * aTheta + aU * aL * m_Theta_amb_fr) / (aQ_dist * m_RhoSur3600 * m_Ce + aU * aL / 2);
                // Si la température est inférieure à la température air ambiant ou la température départ géocooling on prend de min des deux températures pour ne pas chauffer
                if (lTheta_l < Min(m_Theta_amb_fr, aTheta))
                {
                    lTheta_l = Min(m_Theta_amb_fr, aTheta);
                }
                if (lTheta_l > Max(m_Theta_amb_fr, aTheta))
                {
                    lTheta_l = Max(m_Theta_amb_fr, aTheta);
                }
            }
            return lTheta_l;
        }


        


        bool On_Off()
        {
            // The highest Aut_ch_eff over all emitters is taken, so a non-zero value on any single
            // emitter keeps geocooling off.
            m_Is_Saison_Ch = Emissions.Select(n => n.Aut_ch_eff).ToList().Max();
            m_Theta_r_amont = Theta_Amont - pData.Delta_Theta_amont / 2;

            if (m_Is_Saison_Ch == 0 && m_Theta_r_amont < pData.Theta_r_source_lim)
                return true;
            else
                return false;
        }
        /// <summary>
        /// Run propre à chaque objet de type Geocooling_NonClimatise_Generation
        /// </summary>
        public void Run_Distribution()
        {
            // Qeff is only non-zero for emitters that cooled during the current hour's emission
            // step.
            m_Qeff_dist = Emissions.Sum(n => (n as Geocooling_NonClimatise_Emission).Qeff);
            if (m_Qeff_dist == 0)
            {
                CalculSortiesSourceAmont_Arret();
                m_W_circ = 0;
                Waux_Am = 0;
                m_Phi_Pertes_dist_d = 0;
                m_Phi_Pertes_dist_r = 0;
            }
            else
            {
                // Flow-weighted mixing of the emitter outlets. Example: 0.2 at 20 and 0.3 at 22
                // give (4 + 6.6)/0.5 = 21.2.
                m_Theta_r_dist = 0;
                foreach (IMoteur_Emission_Rafraichissement_Direct x in Emissions)
                {
                    Geocooling_NonClimatise_Emission lEmission = x as Geocooling_NonClimatise_Emission;
                    m_Theta_r_dist += lEmission.Qeff * lEmission.Theta_s_eff;
                }
                m_Theta_r_dist /= m_Qeff_dist;
                double ldTheta_l_r_dist = CalculeTheta_l(0.5 * pData.Lvc_tot, pData.Uvc_moy, m_Theta_r_dist, m_Qeff_dist);
                // Si la température est inférieure à 12°C on met 12°C pas plus bas    
                if (ldTheta_l_r_dist < 12)
                {
                    ldTheta_l_r_dist = 12;
                }
                // Return losses are measured against the temperature after the 12 floor, so the
                // floor also changes the loss value.
                m_Phi_Pertes_dist_r = m_Qeff_dist * m_RhoSur3600 * m_Ce * (m_Theta_r_dist - ldTheta_l_r_dist);
                // Heat taken from the loop, positive when the return is warmer than the supply.
                double ldPhi_geo_eff = m_Qeff_dist * m_RhoSur3600 * m_Ce * (ldTheta_l_r_dist - m_Theta_d_aval);
                m_W_circ = 0;
                // Circulator power by control mode. At half flow, pressure-constant gives
                // 0.5^(2/3) ≈ 0.63 × Pcirc_nom and pressure-variable gives 0.375^(2/3) ≈ 0.52 ×
                // Pcirc_nom; Sans_objet and unknown values throw.
                switch (pData.id_circ)
                {
                    case E_Mode_Regul.Vitesse_constante:
                        m_W_circ = pData.Pcirc_nom;
                        break;
                    case E_Mode_Regul.Vitesse_variable_Pression_constante:
                        m_W_circ = Pow(m_Qeff_dist / m_Q_dist_nom, 2.0 / 3.0) * pData.Pcirc_nom;
                        break;
                    case E_Mode_Regul.Vitesse_variable_Pression_variable:
                        m_W_circ = Pow(0.5 * (m_Qeff_dist / m_Q_dist_nom) + 0.5 * Pow(m_Qeff_dist / m_Q_dist_nom, 2), 2.0 / 3.0) * pData.Pcirc_nom;
                        break;
                    case E_Mode_Regul.Sans_objet:
                    default:
                        throw new Exception("id_circ non reconnu");
                }
                // Calcul sorties source amont de l'objet générateur :
                CalculSortiesSourceAmont(ldPhi_geo_eff, ldTheta_l_r_dist, m_Theta_d_aval, m_Qeff_dist);
            }
        }
        public void Run_Consommation()
        {
            foreach (Geocooling_NonClimatise_Emission i in Emissions)
            {
                i.Run_Consommation_Et_Pertes(m_Qeff_dist, m_Q_dist_nom, m_W_circ, Waux_Am, m_Phi_Pertes_dist_d, m_Phi_Pertes_dist_r);
            }
        }
        /// <summary>
        /// Calcul Phi_geo_eff, Theta_d_aval_geo et Taux_charge     
        /// </summary>
        void CalculSortiesSourceAmont(double aQ_geo_eff, double aTheta_r_aval, double aTheta_d_aval, double aqv_dist_eff)
        {
            // Phi_Rejet is set before the load ratio below is computed from it.
            Phi_Rejet = aQ_geo_eff;
            // Cas avec un échangeur intermédiaire entre distribution et géocooling
            if (pData.Is_Echangeur_Intermediaire == E_Presence_Echangeur_Intermediaire.Oui)
            {
                // Same counterflow epsilon-NTU relation as the generator exchanger, with the loop
                // flow against qv_nom_geo.
                double ldNTU = pData.UA_geo_nom / (m_RhoSur3600 * m_Ce * Min(aqv_dist_eff, pData.qv_nom_geo));
                double ldCr = Min(pData.qv_nom_geo, aqv_dist_eff) / Max(pData.qv_nom_geo, aqv_dist_eff);
                double ldEpsilon_ech;
                if (ldCr == 1)
                {
                    ldEpsilon_ech = ldNTU / (ldNTU + 1);
                }
                else
                {
                    ldEpsilon_ech = (1 - Exp(-1 * ldNTU * (1 - ldCr))) / (1 - ldCr * Exp(-1 * ldNTU * (1 - ldCr)));
                }
                // Stored for the next Run_OnNewHour, where it acts as the lower bound of the
                // supply temperature.
                m_Theta_d_aval_pc = aTheta_r_aval + ldEpsilon_ech * Min(pData.qv_nom_geo, aqv_dist_eff) * (m_Theta_r_amont - aTheta_r_aval) / aqv_dist_eff;
            }
            //Pas d'échangeur intermédiaire entre distribution et géocooling 
            else
            {
                m_Theta_d_aval_pc = m_Theta_r_amont;
            }

            // Capacity at the current loop flow, clamped at zero.
            Pmax = Max(0, aqv_dist_eff * m_RhoSur3600 * m_Ce * (aTheta_r_aval - m_Theta_d_aval_pc));
            // This guard avoids dividing by a zero capacity when the exchanger supply is not
            // colder than the return.
            if (Pmax == 0)
            {
                Taux_Charge = 0;
            }
            else
            {
                Taux_Charge = Min(1, Abs(Phi_Rejet / Pmax));
            }

        }
        /// <summary>
        /// Without loop flow, the capacity is reported at the nominal source flow and design
        /// temperature difference, with no load.
        /// </summary>
        void CalculSortiesSourceAmont_Arret()
        {
            Pmax = pData.qv_nom_geo * m_RhoSur3600 * m_Ce * pData.Delta_Theta_amont;
            Phi_Rejet = 0;
            Taux_Charge = 0;
        }
        #endregion
        public IMoteur_Source_Amont Source_Amont { get; set; }
    }
}
