using System;
using RT2012.Extensions;
using System.Xml.Serialization;
using static System.Math;

namespace T5_BralaVio_TorviTia
{
    /// <summary>
    /// Data class : seules les variables sortie sont ajoutées en XmlIgnore dans le front
    /// </summary>
    public class Boucle_solaire
    {
        public double W_aux_boucle_solaire { get; private set; }
        public double W_aux_boucle_solaire1 { get; private set; }
        public double phi_vc_BS { get; private set; }
        public double phi_vc_BS1 { get; private set; }

        public double deb_sol { get; private set; }
        public double T_e { get; private set; }
        public int marche_sol { get; private set; }
        public int marche_sol_hmoins1 { get; private set; }
        public double T_d { get; private set; }
        public double T_b { get; private set; }
        public double T_b_hmoins1 { get; private set; }
        public double T_b_hmoins2 { get; private set; }
        public double teta_m_i { get; private set; }
        public double teta_m_i2 { get; private set; }
        public double UA_hx { get; private set; }
        public double Qsol_int { get; private set; }
        public double teta_m_i1 { get; private set; }
        public double UA_hx1 { get; private set; }
        public double Qsol_int1 { get; private set; }
        public double T1_i_Nbiter_bis { get; private set; }
        public int Charge_solaire { get; private set; }

        public double deb_ECS_nom { get; private set; }
        public double Pp_ECS_nom { get; private set; }

        public double deb_sol_direct_nom { get; private set; }
        public double Pp_sol_direct_nom { get; private set; }
        public double Pp_ECS_sol_direct_nom { get; private set; }

        public double T_sortie_HX_PAC { get; private set; }
        public double P_recupere_boucle { get; private set; }
        public double Q_er { get; private set; }

        public double P_max_pivot { get; set; }

        [XmlIgnore]
        public double Alpha { get; set; }                                // Azimut des panneaux solaires
        [XmlIgnore]
        public double Beta { get; set; }                                // Inclinaison des panneaux solaires
        [XmlIgnore]
        public double P_c { get; set; }                                 // Puissance calorifique des panneaux solaires
        [XmlIgnore]
        public double S_capteur { get; set; }                           // Surface des panneaux solaires
        [XmlIgnore]
        public double n_0 { get; set; }                                 // Rendement optique des panneaux solaire
        [XmlIgnore]
        public double bu { get; set; }                                  // Coefficient de dépendance au vent du rendement optique des panneaux solaires
        [XmlIgnore]
        public double b1 { get; set; }                                  // Coefficient de pertes thermiques des panneaux solaires
        [XmlIgnore]
        public double b2 { get; set; }                                  // Coefficient de dépendance au vent des pertes thermiques des panneaux solaires
        [XmlIgnore]
        public double Ue { get; set; }                                  // Coefficient de pertes à travers le mur extérieur
        [XmlIgnore]
        public double Ui { get; set; }                                  // Coefficient de pertes à travers le mur intérieur
        [XmlIgnore]
        public double deb_sol_nom { get; set; }
        [XmlIgnore]
        public double Pp_solaire_nom { get; set; }
        [XmlIgnore]
        public double hauteur_soleil { get; set; }                     // Hauteur du soleil
        [XmlIgnore]
        public double azimut_soleil { get; set; }                      // Azimut du soleil
        [XmlIgnore]
        public double Text { get; set; }                               // Température extérieure
        [XmlIgnore]
        public double Te_ciel { get; set; }                            // Température du ciel
        [XmlIgnore]
        public double vitesse_vent { get; set; }                       // vitesse du vent
        [XmlIgnore]
        public RT_Mois NumMois { get; set; }                        // nombre du mois de l'année
        [XmlIgnore]
        public int NumJour { get; set; }                                // Numero du jour de l'ANNEE
        [XmlIgnore]
        public int Pastemps { get; set; }                               // Valeur du pas de calcul

        /// <summary>
        /// These constants are private and fixed, so every instance uses the same water properties
        /// and a 19 °C ambient around the loop piping.
        /// </summary>
        private const double rhow = 1;
        private const double cw = 1.163;
        private const double Tamb_sol = 19;
        /// <summary>
        /// This must run before the first time step. It seeds the loop temperatures at 20 °C and
        /// picks the nominal domestic-hot-water flow and pump power from P_max_pivot.
        /// </summary>
        public void Initialise()
        {
            this.T_d = 20;
            this.T_b = 20;
            this.T_b_hmoins1 = 20;
            this.T_b_hmoins2 = 20;
            this.T_e = 20;

            // Below 10 the smaller pair (4500, 75) applies; exactly 10 and above selects the
            // larger pair (8000, 130).
            if (P_max_pivot < 10.0)
            {
                deb_ECS_nom = 4500;
                Pp_ECS_nom = 75;
            }
            else
            {
                deb_ECS_nom = 8000;
                Pp_ECS_nom = 130;
            }
        }


        /// <summary>
        /// Steady-state collector loop for one time step. on_off scales the nominal flow, so 0
        /// gives zero flow and the equations then depend only on losses and sky exchange.
        /// </summary>
        public void Calcul_boucle_solaire2(double Isr_star, double T_out_HX, int on_off)
        {
            // Despite its name, this holds the incidence angle in radians (the Acos result),
            // capped at PI/2, not a cosine.
            double cos_theta_s = Min(PI / 2, Acos(Cos(hauteur_soleil * PI / 180) * Sin(Beta * PI / 180) * Cos((azimut_soleil * PI / 180 - Alpha * PI / 180)) + Sin(hauteur_soleil * PI / 180) * Cos(Beta * PI / 180)));//theta_s dans le BP : angle d'incidence de l'irradiation solaire incidente sur la surface normale des CS
            // Incidence-angle modifier clamped to [0, 1]. At 60° incidence, 1/cos = 2, so ki = 1 -
            // 0.05 = 0.95. Near PI/2 the secant grows without bound and ki falls to 0.
            double ki = Max(Min(1 - 0.05 * ((1 / Cos(cos_theta_s)) - 1), 1), 0);//meme ki que dans le BP. Permet de prendre en compte la réflection de l'angle d'incidence premiere fois qu'elle est expliquee dans le Livret ECV : 2007 > 2011
            
            double Cf = 5.5;
            double m, dsol;
            double G_ecs, GAMA_ecs, THETA_ecs;
            double G_ecs_moins1, GAMA_ecs_moins1, THETA_ecs_moins1;

            double fp = 1.05;  // facteur de pertes de charge

            m = T_out_HX;
            G_ecs = 0.5;
            dsol = on_off * deb_sol_nom;

            // With dsol = 0 this ratio is exactly -1, and the flow terms drop out of both
            // denominators.
            GAMA_ecs = (-Ue / 2 - Ui / 2 + 2 * dsol * fp) / (Ue / 2 + Ui / 2 + 2 * dsol * fp);
            THETA_ecs = 2 * (G_ecs * Pp_solaire_nom + Ue / 2 * Text + Ui / 2 * Tamb_sol) / (Ue / 2 + Ui / 2 + 2 * dsol * fp);
            // Loop temperature after the supply pipe, taken from the heat pump exchanger outlet
            // passed in as T_out_HX.
            G_ecs_moins1 = m * GAMA_ecs + THETA_ecs;//Tsortie_BS
            
            // The sky exchange is scaled by the cosine of the tilt and floored at 0, so a
            // collector tilted at 90° or more gets no sky term.
            Q_er = Cf * (Te_ciel - Text) * Max(Cos(Beta * PI / 180), 0);//Pertes convectives du rayonnement de grande longueur d'onde du capteur vers l'environnement
            // Collector outlet from an energy balance: sky loss, optical gain reduced by wind and
            // ki, thermal loss to Text, and the flow-carried inlet temperature.
            THETA_ecs_moins1 = (S_capteur * Q_er + S_capteur * n_0 * (1 - bu * vitesse_vent) * Isr_star * ki + (b1 + b2 * vitesse_vent) * S_capteur * Text + (dsol * fp - (b1 + b2 * vitesse_vent) * S_capteur / 2) * G_ecs_moins1) / ((b1 + b2 * vitesse_vent) * S_capteur / 2 + dsol * fp);
            GAMA_ecs_moins1 = THETA_ecs_moins1 * GAMA_ecs + THETA_ecs;
            teta_m_i = GAMA_ecs_moins1;
            this.W_aux_boucle_solaire = on_off * this.Pp_solaire_nom;
            // Heat released into the interior is floored at zero, so a loop colder than 19 °C
            // never draws heat from the room.
            this.phi_vc_BS = Max(Ui * (teta_m_i - Tamb_sol), 0);
        }

        /// <summary>
        /// Energy taken from the loop by the heat pump is the supplied heat minus the electrical
        /// share. Example: P_fournie 10 and COP 4 give 10 × 0.75 = 7.5. COP must be non-zero.
        /// </summary>
        public void Calcul_T_sortie_HX_PAC(double P_fournie, double COP, double Tamont)
        {
            double fp = 1.05;  // facteur de pertes de charge
            P_recupere_boucle = P_fournie * (1 - 1 / COP);
            // Temperature drop across the exchanger is recovered power divided by the loop flow
            // (with its 1.05 factor). A zero deb_sol_nom makes this divide by zero.
            T_sortie_HX_PAC = Tamont - P_fournie * (1 - 1 / COP) / (deb_sol_nom * fp);
            // The outlet is never allowed below -12 °C, whatever the heat drawn.
            T_sortie_HX_PAC = Max(-12, T_sortie_HX_PAC);
        }
    }
}
