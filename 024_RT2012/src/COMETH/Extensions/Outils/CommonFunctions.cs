/*
 * Provides two independent static helpers that share no state and need no call order. DeltaWadiab
 * scales the humidity by 1000 and searches in steps of 0.1 for where a fixed logarithmic residual
 * changes sign. It then interpolates that crossing and scales it back by 0.001. GetScenario maps a
 * usage value to one of the XML strings exposed by Resources and parses that string into an
 * element for the caller.
 */
using System;
using System.Linq;
using System.Xml.Linq;
using COMETH.Extensions.Properties;

namespace COMETH.Extensions.Outils
{
    public class CommonFunctions
    {
        /// <summary>
        /// Returns 0 when the residual is not positive even at a zero increment; otherwise the
        /// result lies inside the last 0.1 step of the upward search and is never negative.
        /// </summary>
        public static double DeltaWadiab(double T, double w)
        {
            double res = 0;

            // From here w and wsc share this scaled unit, so each 0.1 step equals 0.0001 of the
            // input unit.
            w = w * 1000;
            double a, b, c;
            double Tc, wsc;
            a = 18.8161;
            b = 4110.34;
            c = 235;
            // The starting guess is clamped at 0, so the search never starts from a negative
            // increment.
            wsc = Math.Max(0, (0.2545 * T - (0.3636 * w)));
            // Tc stores the residual of the previous upward step; the rising loop always runs at
            // least once after the zero check, so Tc is set before the interpolation uses it.
            Tc = 0;
            // A guess at or past the zero is first stepped down; air at or above saturation gives 0.
            res = (T + c - 2.5 * wsc) * (a - (Math.Log(w + wsc))) - b;
            // The clamp makes the last downward step land exactly on 0 even when wsc is not a
            // multiple of 0.1.
            while (res <= 0 && wsc > 0)
            {
                wsc = Math.Max(0, wsc - 0.1);
                res = (T + c - 2.5 * wsc) * (a - (Math.Log(w + wsc))) - b;
            }
            // A residual that is still not positive at wsc 0 means there is no crossing above
            // zero, so 0 is returned.
            if (res <= 0)
                return 0;
            // The loop stops on the first residual at or below 0, so the root lies between wsc -
            // 0.1 (residual Tc > 0) and wsc (residual res <= 0).
            while (res > 0)
            {
                // Example: T = 20 and w = 0.007 give w = 7, a start wsc of about 2.5448 and a
                // residual of about 7.1. The next steps give about 0.40 at 2.6448 and -6.29 at
                // 2.7448, so the result is 0.001 × (2.7448 − 0.1 × 6.29 / 6.69) ≈ 0.00265.
                wsc = wsc + 0.1;
                Tc = res;
                res = (T + c - 2.5 * wsc) * (a - (Math.Log(w + wsc))) - b;
            }
            // Linear interpolation between the last two residuals, converted back to kg/kg.
            return (0.001 * (wsc - 0.1 * res / (res - Tc)));
        }

        /// <summary>
        /// Get the default scenario for an Energy Consumption by use
        /// </summary>
        public static XElement GetScenario(RT2012.Extensions.RT_Usage aUsage)
        {
            string myScenario = "";
            // Each case reads its string through ResourceManager.GetString with Resources.Culture,
            // so the text comes from the resource set for that culture.
            switch (aUsage)
            {
                case RT2012.Extensions.RT_Usage.Residentiel_collectif:
                    myScenario = Resources.scenario_logements_collectifs;
                    break;
                case RT2012.Extensions.RT_Usage.Maison_individuelle:
                    myScenario = Resources.scenario_maison_individuelle;
                    break;
                case RT2012.Extensions.RT_Usage.Aerogare:
                    myScenario = Resources.scenario_Transport_Aerogare;
                    break;
                case RT2012.Extensions.RT_Usage.Centre_commercial_Magasin_ZI:
                    myScenario = Resources.scenario_Centre_commercial_Magasin_ZI;
                    break;
                case RT2012.Extensions.RT_Usage.Creche_garderie_pouponniere:
                    myScenario = Resources.scenario_Creche_Garderie;
                    break;
                case RT2012.Extensions.RT_Usage.Occupation_Continue:
                    myScenario = Resources.scenario_Hebergement_occupation_continue__Foyer_JT_;
                    break;
                case RT2012.Extensions.RT_Usage.Gymnase_Sportif_Scolaire:
                    myScenario = Resources.scenario_Etablissement_sportif;
                    break;
                case RT2012.Extensions.RT_Usage.Gymnase_Municipal_Privee:
                    myScenario = Resources.scenario_Etablissement_sportif_municipal;
                    break;
                case RT2012.Extensions.RT_Usage.Hopital_partie_nuit:
                    myScenario = Resources.scenario_Hopital_partie_nuit;
                    break;
                case RT2012.Extensions.RT_Usage.Hopital_partie_jour:
                    myScenario = Resources.scenario_Hopital_partie_jour;
                    break;
                case RT2012.Extensions.RT_Usage.Hotel_1_etoile_partie_nuit:
                    myScenario = Resources.scenario_Hotel_1et_partie_nuit;
                    break;
                case RT2012.Extensions.RT_Usage.Hotel_2_etoile_partie_nuit:
                    myScenario = Resources.scenario_Hotel_2et_partie_nuit;
                    break;
                case RT2012.Extensions.RT_Usage.Hotel_3_etoile_partie_nuit:
                    myScenario = Resources.scenario_Hotel_3et_partie_nuit;
                    break;
                case RT2012.Extensions.RT_Usage.Hotel_4_etoile_partie_nuit:
                    myScenario = Resources.scenario_Hotel_4et_partie_nuit;
                    break;
                case RT2012.Extensions.RT_Usage.Hotel_1_2_etoile_partie_jour:
                    myScenario = Resources.scenario_Hotel_1et_2et_partie_jour;
                    break;
                case RT2012.Extensions.RT_Usage.Hotel_3_4_etoile_partie_jour:
                    myScenario = Resources.scenario_Hotel_3et_4et_partie_jour;
                    break;
                case RT2012.Extensions.RT_Usage.Bureaux:
                    myScenario = Resources.scenario_Immeuble_de_bureaux;
                    break;
                case RT2012.Extensions.RT_Usage.Ecole_Primaire:
                    myScenario = Resources.scenario_Enseignement_Primaire;
                    break;
                case RT2012.Extensions.RT_Usage.Restauration_continue:
                    myScenario = Resources.scenario_Restauration_en_continue__18h_par_j_7j_sur_7_;
                    break;
                case RT2012.Extensions.RT_Usage.Restauration_1_Repas_Jour_5_7:
                    myScenario = Resources.scenario_Restaurant_1repas_par_jour_5j_sur_7;
                    break;
                case RT2012.Extensions.RT_Usage.Restauration_Scolaire_1_Repas_Jour_5_7:
                    myScenario = Resources.scenario_Restaurant_scolaire_1repas_par_jour_5j7;
                    break;
                case RT2012.Extensions.RT_Usage.Restauration_2_repas_Jour_7_7:
                    myScenario = Resources.scenario_Restaurant_2repas_par_jour_7j_sur_7;
                    break;
                case RT2012.Extensions.RT_Usage.Restauration_2_Repas_Jour_6_7:
                    myScenario = Resources.scenario_Restaurant_2repas_par_jour_6j_sur_7;
                    break;
                case RT2012.Extensions.RT_Usage.Restauration_Scolaire_3_Repas_Jour_5_7:
                    myScenario = Resources.scenario_Restaurant_scolaire_3_repas_par_jour_5j_sur_7;
                    break;
                case RT2012.Extensions.RT_Usage.Residence_medicalisee:
                    myScenario = Resources.scenario_Etablissement_sanitaire_avec_hebergement;
                    break;
                case RT2012.Extensions.RT_Usage.Secondaire_partie_jour:
                    myScenario = Resources.scenario_Enseignement_Secondaire_partie_jour;
                    break;
                case RT2012.Extensions.RT_Usage.Secondaire_partie_nuit:
                    myScenario = Resources.scenario_Enseignement_Secondaire_partie_nuit;
                    break;
                case RT2012.Extensions.RT_Usage.Universite:
                    myScenario = Resources.scenario_Enseignement_Universite;
                    break;
                case RT2012.Extensions.RT_Usage.Residence_Etudiante:
                    myScenario = Resources.scenario_Hebergement_residence_etudiante__Cite_U_;
                    break;
                case RT2012.Extensions.RT_Usage.Industrie_3_87j_7j:
                    myScenario = Resources.scenario_Industrie_3_8h_7j_7;
                    break;
                case RT2012.Extensions.RT_Usage.Industrie_8_18:
                    myScenario = Resources.scenario_Industrie;
                    break;
                case RT2012.Extensions.RT_Usage.Tribunal:
                    myScenario = Resources.scenario_Tribunal;
                    
                    break;
                // Unlisted usages keep the empty string, and XElement.Parse then throws an
                // XmlException instead of returning null.
                default:
                    break;
            }
            // Returns the root <scenario> element; Prepro_Scenario_RT.From_Xml reads its nom,
            // occupation, consigne, ecs and local_collection children.
            XElement myScenarioXML = XElement.Parse(myScenario);

            // The string is parsed again on every call, so each caller gets its own element tree,
            // and changes to it do not reach later calls.
            return myScenarioXML;
        }

    }
}
