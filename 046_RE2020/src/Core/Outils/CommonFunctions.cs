/*
 * Offers two independent static helpers that share no state. DeltaWadiab finds the zero of a
 * psychrometric expression in the humidity increment added to w, by stepping a guess in 0.1
 * increments and then interpolating linearly. GetScenario maps an RT_Usage value to an embedded
 * resource string and parses it as XML.
 */
using System;
using System.Xml.Linq;

namespace RE2020.Core.Outils
{
    class CommonFunctions
    {
        /// <summary>
        /// deltaWadiab
        /// fonction permettant le calcul du développement adiabatique de l'air à TBD et wBD
        /// ATTENTION ! : w est en g.kg-1
        /// </summary>
        /// <param name="T">Température sèche de l'air (en °C)</param>
        /// <param name="w">Humidité absolue d'air en (kg.kg-1)</param>
        /// <returns>écart de températures sèches (en °C)</returns>
        public static double DeltaWadiab(double T, double w)
        {
            // w en g.kg-1
            w *= 1000;
            // Wadiab holds the residual of the expression for the current guess WadiabP, not the
            // answer; WadiabM keeps the residual of the previous step for the final interpolation.
            double Wadiab = 0.0;

            // The residual is (T + c − 2.5·x)·(a − ln(w + x)) − b, with x and w in g/kg; the
            // answer is the x where it crosses zero.
            const double a = 18.8161;
            const double b = 4110.34;
            const double c = 235.0;

            // Starting guess, clamped at 0 so the search never goes below w; it is first stepped
            // down if already at or past the zero, then the loop moves it upward.
            double WadiabP = Math.Max(0, 0.2545 * T - 0.3636 * w);
            double WadiabM = 0.0;

            Wadiab = (T + c - 2.5 * WadiabP) * (a - Math.Log(w + WadiabP)) - b;
            // Steps the guess down by 0.1, never below 0, until the residual turns positive; this
            // handles a starting guess that is already past the crossing.
            while (Wadiab <= 0 && WadiabP > 0)
            {
                WadiabP = Math.Max(0, WadiabP - 0.1);
                Wadiab = (T + c - 2.5 * WadiabP) * (a - Math.Log(w + WadiabP)) - b;
            }
            // A residual still non-positive at x = 0 means no positive increment exists, so the
            // function returns 0.
            if (Wadiab <= 0)
                return 0.0;
            // Climbs in 0.1 steps until the residual becomes non-positive, leaving WadiabP just
            // past the crossing and WadiabM positive one step before.
            while (Wadiab > 0)
            {
                WadiabP += 0.1;
                WadiabM = Wadiab;
                Wadiab = (T + c - 2.5 * WadiabP) * (a - Math.Log(w + WadiabP)) - b;
            }

            // Interpolates linearly between the last two guesses, then multiplies by 0.001 to go
            // from g/kg back to kg/kg. Example: previous residual 2 and current −1 at x = 3.0 give
            // 3.0 − 0.1·(−1)/(−1 − 2) ≈ 2.967, returned as about 0.002967. A NaN residual skips
            // both loops, and the result is NaN.
            return 0.001 * (WadiabP - 0.1 * Wadiab / (Wadiab - WadiabM));
        }


        /// <summary>
        /// Each listed usage selects one resource string; XElement.Parse then throws if that string
        /// is not well-formed XML.
        /// </summary>
        public static XElement GetScenario(RT_Usage aUsage)
        {
            string Scenario = "";


            switch (aUsage)
            {
                case RT_Usage.Residentiel_collectif:
                    Scenario = RE2020.Resources.scenario_logements_collectifs;
                    break;
                case RT_Usage.Maison_individuelle:
                    Scenario = RE2020.Resources.scenario_maison_individuelle;
                    break;
                case RT_Usage.Aerogare:
                    Scenario = RE2020.Resources.scenario_Transport_Aerogare;
                    break;
                case RT_Usage.Centre_commercial_Magasin_ZI:
                    Scenario = RE2020.Resources.scenario_Centre_commercial_Magasin_ZI;
                    break;
                case RT_Usage.Creche_garderie_pouponniere:
                    Scenario = RE2020.Resources.scenario_Creche_Garderie;
                    break;
                case RT_Usage.Gymnase_municipal_scolaire:
                    Scenario = RE2020.Resources.scenario_Gymnase_municipal_scolaire;
                    break;
                case RT_Usage.Gymnase_salle_de_sport_prive:
                    Scenario = RE2020.Resources.scenario_Gymnase_salle_de_sport_prive;
                    break;
                case RT_Usage.Hopital_partie_nuit:
                    Scenario = RE2020.Resources.scenario_Hopital_partie_nuit;
                    break;
                case RT_Usage.Hopital_partie_jour:
                    Scenario = RE2020.Resources.scenario_Hopital_partie_jour;
                    break;
                case RT_Usage.Hotel_0_1_2_etoile_partie_nuit:
                    Scenario = RE2020.Resources.scenario_Hotel_0et_1et_2et_nuit;
                    break;
                case RT_Usage.Hotel_3_4_5_etoile_partie_nuit:
                    Scenario = RE2020.Resources.scenario_Hotel_3et_4et_5et_nuit;
                    break;
                case RT_Usage.Hotel_0_1_2_etoile_partie_jour:
                    Scenario = RE2020.Resources.scenario_Hotel_0et_1et_2et_jour;
                    break;
                case RT_Usage.Hotel_3_4_5_etoile_partie_jour:
                    Scenario = RE2020.Resources.scenario_Hotel_3et_4et_5et_jour;
                    break;
                case RT_Usage.Bureaux:
                    Scenario = RE2020.Resources.scenario_Immeuble_de_bureaux;
                    break;
                case RT_Usage.Ecole_Primaire:
                    Scenario = RE2020.Resources.scenario_Enseignement_Primaire;
                    break;
                case RT_Usage.Restauration_continue:
                    Scenario = RE2020.Resources.scenario_Restauration_en_continue__18h_par_j_7j_sur_7_;
                    break;
                case RT_Usage.Restauration_1_Repas_Jour_5_7:
                    Scenario = RE2020.Resources.scenario_Restaurant_1repas_par_jour_5j_sur_7;
                    break;
                case RT_Usage.Restauration_Scolaire_1_Repas_Jour_5_7:
                    Scenario = RE2020.Resources.scenario_Restaurant_scolaire_1repas_par_jour_5j7;
                    break;
                case RT_Usage.Restauration_2_repas_Jour_7_7:
                    Scenario = RE2020.Resources.scenario_Restaurant_2repas_par_jour_7j_sur_7;
                    break;
                case RT_Usage.Restauration_2_Repas_Jour_6_7:
                    Scenario = RE2020.Resources.scenario_Restaurant_2repas_par_jour_6j_sur_7;
                    break;
                case RT_Usage.Restauration_Scolaire_3_Repas_Jour_5_7:
                    Scenario = RE2020.Resources.scenario_Restaurant_scolaire_3_repas_par_jour_5j_sur_7;
                    break;

                case RT_Usage.Secondaire_partie_jour:
                    Scenario = RE2020.Resources.scenario_Enseignement_Secondaire_partie_jour;
                    break;
                case RT_Usage.Universite:
                    Scenario = RE2020.Resources.scenario_Universite_Atypique;
                    break;
                case RT_Usage.Mediatheque:
                    Scenario = RE2020.Resources.scenario_Mediatheque;
                    break;
                case RT_Usage.Residence_Medicalisee:
                    Scenario = RE2020.Resources.scenario_EHPAD;
                    break;
                case RT_Usage.Vestiaires:
                    Scenario = RE2020.Resources.scenario_Vestiaires;
                    break;
                case RT_Usage.Industrie_3_87j_7j:
                    Scenario = RE2020.Resources.scenario_Industrie_3_8h_7j_7;
                    break;
                case RT_Usage.Industrie_8_18:
                    Scenario = RE2020.Resources.scenario_Industrie;
                    break;


                // Any usage not listed falls through here and reaches Parse with Scenario
                // unchanged from its initialization.
                default: break;

            }

            return XElement.Parse(Scenario);
        }
    }
}
