using System;
using System.Xml.Serialization;
using RT2012.Extensions;

namespace WELVILIN
{
    /// <summary>
    /// Classe des systèmes de production individuelles avec stockage d'un système ECS individuel.
    /// </summary>
    public class production_stockage
    {
        /// <summary>
        /// Gestion de la régulation en mode base et appoint.
        /// </summary>
        [XmlIgnore]
        public gestion_regulation_base_ballon gestion_base { get; set; }
        [XmlIgnore]
        public gestion_regulation_appoint_ballon gestion_appoint { get; set; }

        /// <summary>
        /// Ballon de stockage de l'eau chaude sanitaire.
        /// </summary>
        [XmlIgnore]
        public ballon_stockage ballon_sto { get; set; }

        /// <summary>
        /// Générateur
        /// </summary>
        [XmlIgnore]
        public generateur_PAC gen_pac { get; set; }
        [XmlIgnore]
        public generateur_EJ gen_EJ { get; set; }
        [XmlIgnore]
        public Int32 Pos_Gen { get; set; }

        /// <summary>
        /// Constructeur de l'objet.
        /// </summary>
        public production_stockage()
        {
            gestion_base = new gestion_regulation_base_ballon();
            gestion_appoint = new gestion_regulation_appoint_ballon();
            ballon_sto = new ballon_stockage();
            gen_pac = new generateur_PAC();
            gen_EJ = new generateur_EJ();
        }

        /// <summary>
        /// Système -> Run besoins suivant le flag YTau
        /// </summary>
        /// <param name="Qw_sto_unit"></param>
        /// <param name="aTheta_aval"></param>
        /// <param name="theta_cw"></param>
        /// <param name="Theta_ext"></param>
        /// <param name="Theta_Max"></param>
        internal double Run(double Qw_sto_unit, double aTheta_aval, double theta_cw, double Theta_ext, double Theta_Max, Int32 h_leg, double B2nd, double theta_amb)
        {
            // Order matters: base regulation sets V_p and Qreq_sto_base, the heat pump then
            // answers that request and the tank is updated, and only afterwards does the back-up
            // see the resulting tank state.
            gestion_base.Run(ballon_sto, Qw_sto_unit, aTheta_aval, Theta_Max);
            gen_pac.Run_PAC_airexterieur_ambiant(gestion_base.Qreq_sto_base, ballon_sto.calcul_temp_moyenne_echangeur(0), Theta_ext, B2nd, theta_amb);
            // Index 0 applies the heat pump's delivered power and index 1 applies the back-up
            // energy; the second update builds on the first.
            ballon_sto.iteration_finale(0, gen_pac.Pfou);
            gestion_appoint.Run(ballon_sto, Qw_sto_unit, gestion_base.V_p, h_leg);
            gen_EJ.Run(gestion_appoint.Qreq_sto_ap);
            ballon_sto.iteration_finale(1, gen_EJ.Qfou);

            // Only electricity is returned; the heat pump auxiliaries are added by the caller.
            return gen_pac.Q_Cef_Ecs[RT_Types_Energies.Electricite] + gen_EJ.Q_Cef_Ecs[RT_Types_Energies.Electricite];
        }

        /// <summary>
        /// Méthode appelée à chaque nouvelle heure
        /// </summary>
        internal void Initonnewhour(double Due, double Theta_ext, double b)
        {
            if (Pos_Gen == 0)
            {   // Auxiliaires a l'exterieur 
                // Pos_Gen 0 means the auxiliaries are outdoors, and a fixed 20 °C is used.
                ballon_sto.theta_ambiant = 20;
            }
            else
            {   // Auxiliaires interieurs
                // 19 °C must be set before the call, since the buffer-space ratio reads
                // theta_ambiant.
                ballon_sto.theta_ambiant = 19.0;
                double b_Temperature_Espace_Tampon = Calcul_temperature_espace_tampon(Due, Theta_ext, b);
                // Weighted blend: a weight of 0 keeps 19 °C and a weight of 1 gives the outdoor
                // temperature.
                ballon_sto.theta_ambiant = b_Temperature_Espace_Tampon * Theta_ext + (1.0 - b_Temperature_Espace_Tampon) * ballon_sto.theta_ambiant;
            }
            ballon_sto.Init_OnNewHour();
        }

        /// <summary>
        /// Temperature de l'espace tampon interieur
        /// </summary>
        /// <param name="Due">Dues_j [W/K]</param>
        /// <param name="Theta_ext">T_ext_j [°C]</param>
        /// <param name="b">B2nd_j [-] Facteur ressenti 2nd</param>
        /// <returns>b_Temperature_Espace_Tampon_j [°C]</returns>
        internal double Calcul_temperature_espace_tampon(double Due, double Theta_ext, double b)
        {
            double delta_Espace_Tampon;
            // With no heat rejection the ratio is 0, so the ambient stays at 19 °C. Otherwise Due
            // = 0, b = 0 or theta_ambiant equal to Theta_ext would divide by zero.
            if (gen_pac.PHI_rejet != 0)
                delta_Espace_Tampon = 1.0 / b * ((Due * (ballon_sto.theta_ambiant - Theta_ext) - gen_pac.PHI_rejet) / (Due / b * (ballon_sto.theta_ambiant - Theta_ext))); // [-] Ratio de température
            else
                delta_Espace_Tampon = 0;

            // The b factor multiplies the ratio back in, giving the weight used for the ambient
            // blend.
            return b * delta_Espace_Tampon;
        }

        /// <summary>
        /// Initialisation
        /// </summary>
        internal void Initialize()
        {
            gestion_base.Initialize();
            gestion_appoint.Initialize();
            ballon_sto.Initialize();
            gen_pac.Initialize();
        }
    }
}
