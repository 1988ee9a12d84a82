/*
 * Simulates, hour by hour, a geocooling loop in which an exchanger against an upstream water
 * source cools the water sent to the attached emitters. Run_OnNewHour decides whether the loop
 * runs and sets the supply temperature each emitter receives. Run_Distribution then reads the
 * emitters' effective flows and outlet temperatures and works out return losses, circulator power,
 * and the exchanger's reachable supply temperature and load. Run_Consommation passes those figures
 * back to each emitter. The exchanger result kept in m_Theta_d_aval_pc is only read in the next
 * hour's Run_OnNewHour, so the calls must keep this order.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using RT2012.Extensions;
using System.ComponentModel.Composition;

namespace T5_BRINETIX_Geocooling_NonClimatise
{
    [Export(typeof(IMoteur_Distribution_Rafraichissement_Direct_Extension))]
    [ExportMetadata("DataType", "T5_BRINETIX_Geocooling_NonClimatise.T5_BRINETIX_Geocooling_NonClimatise_Generation_Data")]
    public class T5_BRINETIX_Geocooling_NonClimatise_Generation : IMoteur_Distribution_Rafraichissement_Direct_Extension
    {

        #region propriétés

        /// <summary>
        /// Typed view of Data; every parameter read in this class goes through it.
        /// </summary>
        private T5_BRINETIX_Geocooling_NonClimatise_Generation_Data pData
        {
            get
            {
                return Data as T5_BRINETIX_Geocooling_NonClimatise_Generation_Data;
            }
        }

        public NORBEMEX_Data_Distribution_Rafraichissement_Direct Data { get; set; }

        public int Index
        {
            get
            {
                return Data.Index;
            }
        }

        public T5_BRINETIX_Geocooling_NonClimatise_Generation()
        {
            Emissions = new List<IMoteur_Emission_Rafraichissement_Direct>();
            m_IsFirstRun = true;

        }


        ~T5_BRINETIX_Geocooling_NonClimatise_Generation()
        {
            Emissions = null;
            
        }
        #endregion

        #region Fonctions


        public void Initialise()
        {
            // Rejects a source limit above the supply set point. On_Off needs the upstream return
            // temperature to be below that limit, so such a limit would let the loop run with
            // source water warmer than its target.
            if (pData.Theta_r_source_lim > pData.Theta_d_geo_nom)
            {
                throw new Exception("La température de source limite doit nécessairement être inférieure à la température départ de consigne du geocooling ");
            }
        }

        public void Init_OnNewHour(object sender, EventArgs e)
        {

        }

        public void Termine(object sender, EventArgs e)
        {
        }

        #endregion

        #region membres de IMoteur_Distribution_Extension

        [RT_SortieCalendrier(RT2012.Extensions.RT_Types_SortiesCalendrier.T_Simul)]
        public ISortieMoteur<int> T_simul { get; set; }

        [RT_SortieClimat(RT2012.Extensions.RT_Types_SortiesClimat.Theta_ext)]
        public ISortieMoteur<double> Theta_ext { get; set; }

        public List<IMoteur_Emission_Rafraichissement_Direct> Emissions { get; set; }

        public double Theta_Amont { get; set; }

        public double Waux_Am { get; set; }

        public double Phi_Rejet { get; set; }

        public double Pmax { get; set; }

        public double Taux_Charge { get; set; }
        
        #endregion

        #region Membres de IMoteur_Distribution_Extension
        /// <summary>
        /// Multiplying a flow in m^3/h by m_RhoSur3600 and m_Ce gives a capacity rate in W/K, used
        /// throughout the heat balances below.
        /// </summary>
        private double m_Ce = 4190; //chaleur spécifique de l'eau (J/(kg.C)
        /// <summary>
        /// Reference temperature of the cooled volume, blended with the outdoor temperature to give
        /// the ambient that the pipes lose heat to.
        /// </summary>
        private const double m_Theta_vc_ref_fr = 26;
        private const double m_RhoSur3600 = 0.27944444444444444; // rho/3600 => passage de m3/h en kg/s et passage de h en s

        /// <summary>
        /// Stays false until hour 25, because On_Off is only called after the first 24 simulation
        /// hours.
        /// </summary>
        private bool m_Is_On;
        private double m_Theta_r_amont;
        private Int32 m_Is_Saison_Ch;
        private double m_Theta_d_dist;
        private double m_Theta_r_dist;
        private double m_Theta_amb_fr;
        /// <summary>
        /// Starts at 0, so on the first active hour the set point term in Run_OnNewHour wins
        /// whenever it is positive.
        /// </summary>
        private double m_Theta_d_aval;
        private double m_Theta_d_aval_pc;
        private double m_Q_dist_nom;
        private double m_Qeff_dist;
        private double m_Phi_Pertes_dist_d;
        private double m_Phi_Pertes_dist_r;
        private double m_W_circ;
        private bool m_IsFirstRun;

        /// <summary>
        /// Clears the per-hour outputs before the on/off decision, so an hour with the loop off
        /// reports zero circulator power and zero losses.
        /// </summary>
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
            // b_dist weights the outdoor temperature against 26 °C: with b_dist = 1 the pipes see
            // outdoors, with 0 they see the cooled volume.
            m_Theta_amb_fr = pData.b_dist * Theta_ext.Valeur + (1 - pData.b_dist) * m_Theta_vc_ref_fr;

            if (m_IsFirstRun == true)
            {
                // Checks only that at least one emitter is of the geocooling type before the flow
                // sum below casts every emitter's data to that type.
                if (!Emissions.Exists(n => n is T5_BRINETIX_Geocooling_NonClimatise_Emission))
                {
                    throw new Exception("T5_BRINETIX_Geocooling_NonClimatise: la distribution de rafraichissement direct ne peut être raccordée qu'à des objets de type T5_BRINETIX_Geocooling_NonClimatise_Emission");
                }
                // Worked once, on the first hour, and kept for the whole run as the nominal
                // distribution flow.
                m_Q_dist_nom = Emissions.Sum(n => ((T5_BRINETIX_Geocooling_NonClimatise_Emission_Data)n.Data).qv_nom_em);
                m_IsFirstRun = false;
            }


            Init_Variables();


            if (T_simul.Valeur > 24) // la distribution fonctionne pour les heures de simulation supérieures à 24
            {
                m_Is_On = On_Off();
            }
            foreach (IMoteur_Emission_Rafraichissement_Direct e in Emissions)
            {
                e.Is_On = m_Is_On;
            }

            if (m_Is_On == true)
            {
                // Supply after the exchanger is the higher of last hour's reachable temperature
                // and set point plus half the hysteresis; with a set point of 15 °C and hysteresis
                // 1 °C the floor is 15.5 °C.
                m_Theta_d_aval = Math.Max(m_Theta_d_aval_pc, pData.Theta_d_geo_nom +(pData.Delta_Theta_hyst_geo/2));
                // Only half of Lvc_tot is used here; the return leg in Run_Distribution takes the
                // other half.
                m_Theta_d_dist = CalculeTheta_l(0.5 * pData.Lvc_tot, pData.Uvc_moy, m_Theta_d_aval, m_Q_dist_nom);
                // Negative when the supply water warms on its way through the network, which is
                // the usual case for a cooling loop.
                m_Phi_Pertes_dist_d = m_Q_dist_nom * m_RhoSur3600 * m_Ce * (m_Theta_d_aval - m_Theta_d_dist);
                foreach (T5_BRINETIX_Geocooling_NonClimatise_Emission m in Emissions)
                {
                    m.Theta_d_dist = m_Theta_d_dist;
                }
            }

        }

        /// <summary>
        /// Outlet temperature of a pipe run whose loss uses the mean of inlet and outlet against
        /// the ambient, solved for the outlet. Example: 1 m^3/h gives about 1170.9 W/K; with U·L =
        /// 10, inlet 16 °C and ambient 26 °C, the outlet is about 16.09 °C. With zero length, U or
        /// flow, the inlet is returned unchanged.
        /// </summary>
        private double CalculeTheta_l(double aL, double aU, double aTheta, double aQ_dist)
        {
            double lTheta_l = aTheta;
            if (aL * aU > 0 && aQ_dist > 0)
            {
                lTheta_l = ((aQ_dist * m_RhoSur3600 * m_Ce - aU * aL / 2) * aTheta + aU * aL * m_Theta_amb_fr) / (aQ_dist * m_RhoSur3600 * m_Ce + aU * aL / 2);
                // Clamped between the ambient and the inlet, so U·L/2 above the capacity rate cannot overshoot.
                if (lTheta_l < Math.Min(m_Theta_amb_fr, aTheta))
                {
                    lTheta_l = Math.Min(m_Theta_amb_fr, aTheta);
                }
                if (lTheta_l > Math.Max(m_Theta_amb_fr, aTheta))
                {
                    lTheta_l = Math.Max(m_Theta_amb_fr, aTheta);
                }
            }
            return lTheta_l;
        }

        private bool On_Off()
        {
            // Max throws on an empty list, but the first-run check in Run_OnNewHour has already
            // required at least one emitter.
            m_Is_Saison_Ch = Emissions.Select(n => n.Aut_ch_eff).ToList().Max();
            // Upstream return is taken as the source temperature minus half the nominal exchanger
            // temperature drop.
            m_Theta_r_amont = Theta_Amont - pData.Delta_Theta_amont / 2;
            bool lOn_Off = (m_Is_Saison_Ch == 0 && m_Theta_r_amont < pData.Theta_r_source_lim); // Si Emissions.Select(n => n.Aut_ch_eff).Max() = 1 alors un terminal au moins réalise du chauffage et la fonction geo est désactivée. 
            return lOn_Off;
        }

        public void Run_Distribution()
        {
            // Depends on each emitter's Qeff and Theta_s_eff already holding this hour's values.
            m_Qeff_dist = Emissions.Sum(n => ((T5_BRINETIX_Geocooling_NonClimatise_Emission)n).Qeff);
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
                m_Theta_r_dist = 0;
                foreach (T5_BRINETIX_Geocooling_NonClimatise_Emission m in Emissions)
                {
                    // Flow-weighted mean of the emitter outlet temperatures: 2 m^3/h at 20 °C and
                    // 1 m^3/h at 23 °C give 21 °C.
                    m_Theta_r_dist += m.Qeff * m.Theta_s_eff;
                }
                m_Theta_r_dist = m_Theta_r_dist / m_Qeff_dist;
                double lTheta_r_aval = CalculeTheta_l(0.5 * pData.Lvc_tot, pData.Uvc_moy, m_Theta_r_dist, m_Qeff_dist);
                // The return temperature reaching the exchanger is held at no less than 12 °C.
                if (lTheta_r_aval < 12)
                {
                    lTheta_r_aval = 12;
                }
                m_Phi_Pertes_dist_r = m_Qeff_dist * m_RhoSur3600 * m_Ce * (m_Theta_r_dist - lTheta_r_aval);
                // Heat the exchanger has to take out of the loop, bringing the return back down to
                // the supply temperature; it becomes Phi_Rejet.
                double lPhi_Pertes_em = m_Qeff_dist * m_RhoSur3600 * m_Ce * (lTheta_r_aval - m_Theta_d_aval);
                m_W_circ = 0;


                switch (pData.id_circ)
                {
                    case E_Mode_Regul.Vitesse_constante:
                        m_W_circ = pData.Pcirc_nom;
                        break;

                    case E_Mode_Regul.Vitesse_variable_Pression_constante:
                        // Flow ratio raised to 2/3: at half flow this gives about 0.63 of
                        // Pcirc_nom, against about 0.52 for the variable-pressure mode below.
                        m_W_circ = Math.Pow(m_Qeff_dist / m_Q_dist_nom, 2.0 / 3) * pData.Pcirc_nom;
                        break;

                    case E_Mode_Regul.Vitesse_variable_Pression_variable:
                        m_W_circ = Math.Pow(0.5 * (m_Qeff_dist / m_Q_dist_nom) + 0.5 * Math.Pow(m_Qeff_dist / m_Q_dist_nom, 2), 2.0 / 3) * pData.Pcirc_nom;
                        break;
                    case E_Mode_Regul.Sans_objet:
                    default:
                        // Sans_objet and any unknown mode stop the simulation instead of giving
                        // zero pump power.
                        throw new Exception("id_circ non reconnu");

                }
                CalculSortiesSourceAmont(lPhi_Pertes_em, lTheta_r_aval, m_Theta_d_aval, m_Qeff_dist);
            }
        }

        public void Run_Consommation()
        {

                // Every emitter receives the same distribution totals; how it shares them out is
                // left to the emitter.
                foreach ( T5_BRINETIX_Geocooling_NonClimatise_Emission m in Emissions)
                {
                    m.Run_Consommation_Et_Pertes(m_Qeff_dist, m_Q_dist_nom, m_W_circ, Waux_Am, m_Phi_Pertes_dist_d, m_Phi_Pertes_dist_r);
                }
        }

        /// <summary>
        /// Counterflow effectiveness-NTU model of the exchanger. Both sides carry water, so the
        /// capacity ratio reduces to the flow ratio. Example: UA 2000 W/K with 1 m^3/h on both
        /// sides gives an NTU of about 1.71 and, since the ratio is 1, an effectiveness of about
        /// 0.63.
        /// </summary>
        private void CalculSortiesSourceAmont(double aQ_geo_eff, double aTheta_r_aval, double aTheta_d_aval, double aqv_dist_eff)
        {
            Phi_Rejet = aQ_geo_eff;
            double lNUT = pData.UA_geo_nom / (m_RhoSur3600 * m_Ce * (Math.Min(aqv_dist_eff, pData.qv_nom_geo)));
            double lRr = Math.Min(pData.qv_nom_geo, aqv_dist_eff) / Math.Max(pData.qv_nom_geo, aqv_dist_eff);
            double leps_geo;
            if (lRr == 1)
            {
                leps_geo = lNUT / (lNUT + 1);
            }
            else
            {
                leps_geo = (1 - Math.Exp(-1 * lNUT * (1 - lRr))) / (1 - lRr * Math.Exp(-1 * lNUT * (1 - lRr)));
            }
            // Reachable supply temperature after the exchanger, stored for the next hour's
            // Run_OnNewHour rather than used now.
            m_Theta_d_aval_pc = aTheta_r_aval + leps_geo * Math.Min(pData.qv_nom_geo, aqv_dist_eff) * (m_Theta_r_amont - aTheta_r_aval) / aqv_dist_eff;
            Pmax = Math.Max(0, aqv_dist_eff * m_RhoSur3600 * m_Ce * (aTheta_r_aval - m_Theta_d_aval_pc));
            if (Pmax == 0)
            {
                Taux_Charge = 0;
            }
            else
            {
                // Load ratio capped at 1: rejecting 3000 W with a Pmax of 6000 W gives 0.5.
                Taux_Charge = Math.Min(1, Math.Abs(Phi_Rejet / Pmax));
            }

        }

        private void CalculSortiesSourceAmont_Arret()
        {
            // With no demand, Pmax is the capacity at nominal source flow across the full nominal
            // upstream temperature drop.
            Pmax = pData.qv_nom_geo * m_RhoSur3600 * m_Ce * pData.Delta_Theta_amont;
            Phi_Rejet = 0;
            Taux_Charge = 0;
        }

        #endregion

        #region Membres de IMoteur_Distribution_Rafraichissement_Direct_Extension


        public IMoteur_Source_Amont Source_Amont { get; set; }

        #endregion
    }
}
