/*
 * Models a geocooling distribution loop that serves non-air-conditioned direct-cooling emissions,
 * with an optional intermediate exchanger on the source side. Each hour, Run_OnNewHour decides
 * on/off and pushes a supply temperature to the emissions. Run_Distribution then reads each
 * emission's Qeff and Theta_s_eff to compute the return temperature, line losses, extracted power
 * and pump power. Run_Consommation hands those figures back to the emissions. The exchanger outlet
 * temperature computed in Run_Distribution is kept in a field and only used for the next hour's
 * supply temperature, so the hours are chained through that state.
 */
using RE2020.Entree.Gen;
using RE2020.Extensions;
using RE2020.Moteur.Gen;
using System;
using System.Collections.Generic;
using System.Linq;

namespace RE2020.Moteur.Gen
{
    [System.ComponentModel.Composition.Export(typeof(IMoteur_Distribution_Rafraichissement_Direct_Extension))]
    [System.ComponentModel.Composition.ExportMetadata("DataType", "RE2020.Entree.Gen.Geocooling_NonClimatise_Generation_Data")]
    public class Geocooling_NonClimatise_Generation : IMoteur_Distribution_Rafraichissement_Direct_Extension
    {
        /// <summary>
        /// Température de référence de la ventilation critique [°C]
        /// </summary>
        private const double m_Theta_vc_ref_fr = 26;
        /// <summary>
        /// Masse volumique / 3 600 (soit RhoSur3600) 
        /// </summary>
        private const double m_RhoSur3600 = 0.27944444444444444;

        /// <summary>
        /// Set only by On_Off, which runs only once T_simul exceeds 24; before that it keeps its
        /// default of false, so the loop stays off.
        /// </summary>
        private bool m_Is_On;

        private double m_Ce = 4190;
        
        /// <summary>
        /// Set in On_Off and read by CalculSortiesSourceAmont; it is 0 until On_Off has run at
        /// least once.
        /// </summary>
        private double m_Theta_r_amont;

        [RT_SortieCalendrier(RT_Types_SortiesCalendrier.Toutes_saisons_Chauffage)]
        public ISortieMoteur<int> T_simul { get; set; }

        [RT_SortieClimat(RT_Types_SortiesClimat.Temperature_nv_M)]
        public ISortieMoteur<double> Theta_ext { get; set; }

        public List<IMoteur_Emission_Rafraichissement_Direct> Emissions { get; set; }
        public double Theta_Amont { get; set; }
        public double Waux_Am { get; set; }
        public double Phi_Rejet { get; set; }
        public double Pmax { get; set; }
        public double Taux_Charge { get; set; }

        public Geocooling_NonClimatise_Generation()
        {
            Emissions = new List<IMoteur_Emission_Rafraichissement_Direct>();
            m_IsFirstRun = true;
        }

        ~Geocooling_NonClimatise_Generation()
        {
            Emissions = null;
        }

        private Geocooling_NonClimatise_Generation_Data pData { get { return Data as Geocooling_NonClimatise_Generation_Data; } }

        /// <summary>
        /// Mise à jour des données d'entrée lues dans la base de données....
        /// </summary>
        public NORBEMEX_Data_Distribution_Rafraichissement_Direct Data { get; set; }

        /// <summary>
        /// Index de l'objet (DC_Id)
        /// </summary>
        public int Index
        {
            get
            {
                return Data.Index;
            }
        }

        public void Initialise()
        {
            //
            // Vérification des données d'entrée
            //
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

        public void Init_Variables()
        {
            //
            // Rénitialisation de variables calculées par le générateur et lues par les émissions...
            //
            Taux_Charge = 0;
            m_W_circ = 0;
            Waux_Am = 0;
            m_Phi_Pertes_dist_d = 0;
            m_Phi_Pertes_dist_r = 0;
        }

        public void Run_OnNewHour()
        {
            // Ambient temperature around the pipes, blending the outdoor temperature with the 26
            // °C reference by b_dist; e.g. b_dist 0.4 and 30 °C outdoors give 0.4*30+0.6*26 = 27.6
            // °C.
            m_Theta_amb_fr = pData.b_dist * Theta_ext.Valeur + (1 - pData.b_dist) * m_Theta_vc_ref_fr;

            //
            // Vérification au premier passage...
            //
            if (m_IsFirstRun) 
            {
                // Throws only when no emission at all has the expected type; the later casts with
                // "as" rely on the connected emissions being of that type.
                if (!Emissions.Exists(n => n is Geocooling_NonClimatise_Emission))
                {
                    throw new Exception("T5_BRINETIX_Geocooling_NonClimatise: la distribution de rafraichissement direct ne peut être raccordée qu'à des objets de type T5_BRINETIX_Geocooling_NonClimatise_Emission");
                }
                //
                // Calcul du débit nominal de la distribution...
                //
                m_Q_dist_nom = Emissions.Sum(n => (n.Data as Geocooling_NonClimatise_Emission_Data).qv_nom_em);
                m_IsFirstRun = false;
            }

            Init_Variables();

            // Before hour 25 the previous on/off state is kept, and every emission is then given
            // the same state.
            if (T_simul.Valeur > 24) m_Is_On = On_Off();
            foreach (var em in Emissions)
            {
                em.Is_On = m_Is_On;
            }

            if (m_Is_On)
            {
                // Supply temperature is the previous hour's exchanger outlet, but never below the
                // nominal setpoint plus half the hysteresis; e.g. setpoint 18 and hysteresis 2
                // give at least 19 °C.
                m_Theta_d_aval = Math.Max(m_Theta_d_aval_pc, pData.Theta_d_geo_nom + pData.Delta_Theta_hyst_geo / 2);
                // Half the total length is passed, so the supply leg is treated as half the loop;
                // the nominal flow is used because effective flows are not known yet.
                m_Theta_d_dist = CalculeTheta_l(0.5 * pData.Lvc_tot, pData.Uvc_moy, m_Theta_d_aval, m_Q_dist_nom);
                // Supply-side loss is the temperature drop along that leg times flow, m_RhoSur3600
                // and m_Ce.
                m_Phi_Pertes_dist_d = m_Q_dist_nom * m_RhoSur3600 * m_Ce * (m_Theta_d_aval - m_Theta_d_dist);

                foreach (var n in Emissions)
                {
                    (n as Geocooling_NonClimatise_Emission).Theta_d_dist = m_Theta_d_dist;
                }
            }
        }

        /// <summary>
        /// Outlet temperature of a pipe leg that exchanges with m_Theta_amb_fr; when U·L or the
        /// flow is not positive, the inlet temperature aTheta is returned unchanged.
        /// </summary>
        private double CalculeTheta_l(double aL, double aU, double aTheta, double aQ_dist)
        {
            double r = aTheta;
            if (aL * aU > 0 && aQ_dist > 0)
            {
                // Averaged balance; e.g. flow 1 (flow·m_RhoSur3600·m_Ce ≈ 1170.9), U·L 100, inlet
                // 20 and ambient 26 give (1120.9·20 + 2600)/1220.9 ≈ 20.49.
                r = ((aQ_dist * m_RhoSur3600 * m_Ce - aU * aL / 2) * aTheta + aU * aL * m_Theta_amb_fr) / (aQ_dist * m_RhoSur3600 * m_Ce + aU * aL / 2);
                // These two clamps keep the result between inlet and ambient, so a very short or
                // low-flow leg cannot overshoot the ambient temperature.
                if (r < Math.Min(m_Theta_amb_fr, aTheta)) r = Math.Min(m_Theta_amb_fr, aTheta);
                if (r > Math.Max(m_Theta_amb_fr, aTheta)) r = Math.Max(m_Theta_amb_fr, aTheta);
            }
            return r;
        }

        private int m_Is_Saison_Ch;

        private bool On_Off()
        {
            // Highest heating authorisation over all emissions; if any one emission is in heating
            // season the loop is off.
            m_Is_Saison_Ch = Emissions.Select(n => n.Aut_ch_eff).ToList().Max();
            m_Theta_r_amont = Theta_Amont - pData.Delta_Theta_amont / 2;
            bool r =
                (m_Is_Saison_Ch == 0)
                && (m_Theta_r_amont < pData.Theta_r_source_lim)
                ;
            return r;
        }


        private double m_Theta_r_dist;
        private double m_Theta_amb_fr;
        private double m_Theta_d_aval;
        private double m_Theta_d_aval_pc;

        private double m_Q_dist_nom;
        private double m_Qeff_dist;
        private double m_Theta_d_dist;
        private double m_Phi_Pertes_dist_d;
        private double m_Phi_Pertes_dist_r;
        private double m_W_circ;

        private bool m_IsFirstRun;

        /// <summary>
        /// Calcule les données bilan au niveau de la distribution afin de les utiliser au niveau des émissions
        /// </summary>
        public void Run_Distribution()
        {
            //
            // Somme des débits...
            //
            m_Qeff_dist = Emissions.Sum(n => (n as Geocooling_NonClimatise_Emission).Qeff);
            //
            // Avant d'appeler les sorties premières... Il faut d'abord calculer les différentes puissances récupérée au niveau des émissions
            //
            if (m_Qeff_dist == 0)
            {
                // No flow: Pmax falls back to the nominal source capacity while extracted power
                // and load are zeroed.
                CalculSortiesSourceAmont_Arret();

                m_W_circ = 0;
                Waux_Am = 0;
                m_Phi_Pertes_dist_d = 0;
                m_Phi_Pertes_dist_r = 0;
            }
            else
            {
                m_Theta_r_dist = 0;
                foreach (var n in Emissions)
                {
                    Geocooling_NonClimatise_Emission em = n as Geocooling_NonClimatise_Emission;
                    m_Theta_r_dist += em.Qeff * em.Theta_s_eff;
                }
                // Flow-weighted mean of the emissions' outlet temperatures; e.g. flows 1 and 3 at
                // 20 and 24 °C give (20+72)/4 = 23 °C. The division is reached only when the total
                // flow is non-zero.
                m_Theta_r_dist /= m_Qeff_dist;

                // Return leg uses the effective flow and the other half of the loop length.
                double theta_l = CalculeTheta_l(0.5 * pData.Lvc_tot, pData.Uvc_moy, m_Theta_r_dist, m_Qeff_dist);
                // The return temperature at the exchanger is never taken below 12 °C.
                if (theta_l < 12) theta_l = 12;
                // Return-side loss is the drop from the mean emission outlet to the floored
                // exchanger inlet.
                m_Phi_Pertes_dist_r = m_Qeff_dist * m_RhoSur3600 * m_Ce * (m_Theta_r_dist - theta_l);
                // Power rejected to the source, from the exchanger inlet down to this hour's
                // supply temperature.
                double phi_geo = m_Qeff_dist * m_RhoSur3600 * m_Ce * (theta_l - m_Theta_d_aval);

                m_W_circ = 0;
                switch (pData.id_circ)
                {
                    case E_Mode_Regul.Vitesse_constante:
                        m_W_circ = pData.Pcirc_nom;
                        break;
                    case E_Mode_Regul.Vitesse_variable_Pression_constante:
                        // Pump power scales with the flow ratio to the 2/3 power; a ratio of 0.5
                        // gives about 0.63·Pcirc_nom.
                        m_W_circ = Math.Pow((m_Qeff_dist / m_Q_dist_nom), (2.0 / 3)) * pData.Pcirc_nom;
                        break;
                    case E_Mode_Regul.Vitesse_variable_Pression_variable:
                        // With a ratio of 0.5 the base is 0.25+0.125 = 0.375, giving about
                        // 0.52·Pcirc_nom.
                        m_W_circ = Math.Pow((0.5 * (m_Qeff_dist / m_Q_dist_nom) + 0.5 * Math.Pow(m_Qeff_dist / m_Q_dist_nom, 2)), (2.0 / 3)) * pData.Pcirc_nom;
                        break;
                    case E_Mode_Regul.Sans_objet:
                    default:
                        // Sans_objet and any unlisted mode abort the run.
                        throw new Exception("id_circ non reconnu");
                }

                CalculSortiesSourceAmont(phi_geo, theta_l, m_Theta_d_aval,m_Qeff_dist);
            }
        }        

        public void Run_Consommation()
        {
            foreach (var n in Emissions)
            {
                Geocooling_NonClimatise_Emission em = n as Geocooling_NonClimatise_Emission;
                // Each emission receives the same loop totals.
                em.Run_Consommation_Et_Pertes(m_Qeff_dist, m_Q_dist_nom, m_W_circ, Waux_Am, m_Phi_Pertes_dist_d, m_Phi_Pertes_dist_r);
            }
        }

        /// <summary>
        /// Sets Phi_Rejet, the source-side outlet temperature kept for next hour, Pmax and
        /// Taux_Charge.
        /// </summary>
        private void CalculSortiesSourceAmont(double aQ_geo_eff,double aTheta_r_aval,double aTheta_d_aval, double aqv_dist_eff)
        {
            //
            // Puissance de Geocooling NonClimatise
            //
            Phi_Rejet = aQ_geo_eff;
            //
            // Calcul de la puissance maximale prélevable au niveau du débit de distribution et du niveau de température de source...
            //
            if (pData.Is_Echangeur_Intermediaire == E_Presence_Echangeur_Intermediaire.Oui)
            {
                // Number of transfer units, based on the smaller of the loop flow and the nominal
                // source flow.
                double NUTqref = pData.UA_geo_nom / (m_RhoSur3600 * m_Ce * Math.Min(aqv_dist_eff, pData.qv_nom_geo));
                double cqref = Math.Min(pData.qv_nom_geo, aqv_dist_eff) / Math.Max(pData.qv_nom_geo, aqv_dist_eff);
                double e;
                // Equal flows would make the general formula 0/0, so the limit NUT/(NUT+1) is
                // used; NUT 2 gives e = 2/3.
                if (cqref == 1)
                {
                    e = NUTqref / (NUTqref + 1);
                }
                else
                {
                    e = (1 - Math.Exp(-1 * NUTqref * (1 - cqref))) / (1 - cqref * Math.Exp(-1 * NUTqref * (1 - cqref)));
                }
                // Outlet moves from the loop return temperature toward the upstream source
                // temperature by the effectiveness, weighted by the smaller flow over the loop
                // flow.
                m_Theta_d_aval_pc = aTheta_r_aval + e * Math.Min(pData.qv_nom_geo, aqv_dist_eff) * (m_Theta_r_amont - aTheta_r_aval) / aqv_dist_eff;
            }
            else
            {
                // Without an exchanger, the loop is fed at the upstream return temperature.
                m_Theta_d_aval_pc = m_Theta_r_amont;
            }

            // Never negative: zero when the loop return is not warmer than the fed temperature.
            Pmax = Math.Max(0, aqv_dist_eff * m_RhoSur3600 * m_Ce * (aTheta_r_aval - m_Theta_d_aval_pc));

            // Guards the division that produces the load ratio, which is capped at 1.
            if (Pmax == 0)
            {
                Taux_Charge = 0;
            }
            else
            {
                Taux_Charge = Math.Min(1, Math.Abs(Phi_Rejet / Pmax));
            }

        }

        private void CalculSortiesSourceAmont_Arret()
        {
            //
            // Puissance de Geocooling NonClimatise
            //
            Pmax = pData.qv_nom_geo * m_RhoSur3600 * m_Ce * (pData.Delta_Theta_amont);
            Phi_Rejet = 0;
            Taux_Charge = 0;
        }

        public IMoteur_Source_Amont Source_Amont { get; set; }
    }
}
