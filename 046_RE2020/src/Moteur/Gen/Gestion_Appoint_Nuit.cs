using System;
using System.ComponentModel.Composition;
using RE2020.Extensions;
using RE2020.Extensions.Enums;
using RE2020.Extensions.Production_Stockage;
using RE2020.Extensions.Interfaces_Extension.Production_Stockage.Data.COMETH;
using RE2020.Entree.Gen;

namespace RE2020.Moteur.Gen
{
    /// <summary>
    /// Moteur de gestion du scénario de chauffage
    /// </summary>
    [Export(typeof(IMoteur_Gestion_Regulation_Thermostat_Ballon_Extension))]
    [ExportMetadata("DataType", "RE2020.Entree.Gen.Gestion_Appoint_Nuit_Data")]
    public class Gestion_Appoint_Nuit : Moteur_Object_Base, IMoteur_Gestion_Regulation_Thermostat_Ballon_Extension
    {
        #region Properties
        private RE2020.Entree.Gen.Gestion_Appoint_Nuit_Data _Data;
        /// <summary>
        /// These fields persist from hour to hour and are reset only at 6 in Init_OnNewHour.
        /// </summary>
        public double Q_requis;
        public double P_PAC;
        public double Q_disponible;
        public int Nh_restant;
        public bool b_Active_App;
        public bool b_Tcons_atteinte;
        public NORBEMEX_Data_Gestion_Regulation_Thermostat_Ballon Data { get { return _Data; } set { _Data = (RE2020.Entree.Gen.Gestion_Appoint_Nuit_Data)value; } }
        [RT_SortieCalendrier(RT_Types_SortiesCalendrier.HeureLegale)]
        public ISortieMoteur<int> Heure_Legale { get; set; }
        #endregion

        #region IMoteur_Extension implémentation

        /// <summary>
        /// Initialisation du moteur 
        /// Voir site : https://www.codeproject.com/Articles/28309/C-and-MEF-2-Hello-World
        /// </summary>
        public void Initialise()
        {
        }
        /// <summary>
        /// Initialisation effectué à chaque pas de temps 
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        public void Init_OnNewHour(object sender, EventArgs e)
        {
            // Reset at 6, after the night window of hours 1 to 4, so the latches carry across the
            // night hours and start false the next night.
            if (Heure_Legale.Valeur == 6)
            {
                P_PAC = 0;
                Q_requis = 0;
                Q_disponible = 0;
                b_Active_App = false;
                b_Tcons_atteinte = false;
            }
        }

        /// <summary>
        /// Fin du calcul
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        public void Termine(object sender, EventArgs e) { }
        #endregion

        #region IMoteur_Gestion_Regulation_Thermostat_Ballon_Extension implementation
        /// <summary>
        /// Fraction de puissance de la production ecs allouée à la zone.
        /// Scenario de de chauffage pour une production ECS centralisée pour tout les logements de l'immeuble. 
        /// Les fonctions Zone_Recoit_Chaleur() et Calcul_de_f_p() prennent en compte un fonctionnement tous les jours 
        /// (si Consigne de Tcons vide / absente) / intermittent / appoint la nuit pendant plusieurs jours de suite (Heure_Legale 0 à 4)
        /// </summary>
        /// <returns></returns>      
        public int Calcul_de_f_p()
        {
            // Returns 1 with no thermostat management, or before hour 5 (hours 0 to 4); otherwise
            // 0.
            if (_Data.Type_gestion_base == Extensions.Enums.RT_Gestion_Thermostat_Ballon.Sans || Heure_Legale.Valeur < 5)
                return 1;
            else
                return 0;
        }

        /// <summary>
        /// Fraction de l'énergie chaude de chauffage de la production ECS allouée à une zone. Exemple : 0,25 de Peche12 fournie à chaudiere collective
        /// Scenario de chauffage pour une production ECS centralisée pour tout les logements de l'immeuble. 
        /// Les fonctions Zone_Recoit_Chaleur() et Calcul_de_f_p() prennent en compte un fonctionnement tous les jours 
        /// (si Consigne de Tcons vide / absente) / intermittent / appoint la nuit pendant plusieurs jours de suite (Heure_Legale 0 à 4)
        /// </summary>
        /// <param name="zone">Compteur de boucle des zones desservies par le ballon</param>
        /// <param name="IsBase">True si gestion des températures conventionnelles / False si gestion des consignes Tconsigne</param>
        /// <param name="theta_c">Température de consigne ou conventionnelle de chauffage</param>
        /// <param name="Rho_Cp_Eau">Constante : rho_Eau*Cp_Eau</param>
        /// <param name="vp_tot">Somme des tirages ECS des zones</param>
        /// <param name="z_reg">zone de régulation</param>
        /// <param name="delta_theta">Delta de ralenti de température sous la consigne Tcons de chauffage</param>
        /// <param name="theta_z_prec">Retour à T°z-1 du modèle thermique</param>
        /// <param name="theta_z_prec_h_2">Retour à T°z-2 du modèle thermique</param>
        /// <param name="v_z">Volume ballon également réparti entre les 4 zones</param>
        /// <param name="p_e_z">Pertes thermiques des émetteurs</param>
        /// <returns></returns>
        public bool Zone_Recoit_Chaleur(
            int zone,
            bool IsBase,
            double theta_c,
            double Rho_Cp_Eau,
            double vp_tot,
            int z_reg,
            double delta_theta,
            double[] theta_z_prec,
            double[] theta_z_prec_h_2,
            double[] v_z,
            double[] p_e_z)
        {
            if (IsBase)
            {
                bool ZoneChauffee = false;
                // The threshold is raised by the drop the emitter losses cause in the zone volume.
                // Example: p_e_z 116.3, v_z 0.1 and Rho_Cp_Eau 1163 give theta_c + 1. A v_z of
                // zero makes the threshold infinite.
                if (theta_z_prec[zone] < (theta_c + p_e_z[zone] / (v_z[zone] * Rho_Cp_Eau)))
                    ZoneChauffee = IsZoneChauffe(vp_tot, theta_z_prec, z_reg, theta_c, delta_theta, theta_z_prec_h_2);

                // Possibilité de préchauffage si LEGheure=0
                if (Heure_Legale.Valeur == 0)
                    ZoneChauffee = true;

                return ZoneChauffee;
            }
            else
            {
                // GTR_Appoint fonctionnement chaudiere appoint à Heure_Legale est comprises entre 0 et 4
                // GTR_Intermittent fonctionnement chaudiere appoint à Heure_Legale est comprises entre 6 et 23
                return Is_Active_Appoint(
                   zone,
                   theta_c,
                   Rho_Cp_Eau,
                   vp_tot,
                   z_reg,
                   delta_theta,
                   theta_z_prec,
                   theta_z_prec_h_2,
                   v_z,
                   p_e_z);
            }
        }

        private bool IsZoneChauffe(
        double vp_tot,
        double[] theta_z_prec,
        int z_reg,
        double theta_c,
        double delta_theta,
        double[] theta_z_prec_h_2)
        {
            bool ZoneChauffe = false;
            // Heats while water is drawn, at or below the reduced setpoint, or inside the band up
            // to 0.001 under the setpoint while the temperature is still rising, so heating that
            // has started continues until the setpoint.
            if (vp_tot > 0 ||
                theta_z_prec[z_reg] <= theta_c - delta_theta ||
                (theta_c - delta_theta <= theta_z_prec[z_reg] &&
                    theta_z_prec[z_reg] < theta_c - 0.001 &&
                    theta_z_prec_h_2[z_reg] < theta_z_prec[z_reg]))
            {
                ZoneChauffe = true;
            }
            return ZoneChauffe;
        }

        private bool Is_Active_Appoint(
              int zone,
              double theta_c,
              double Rho_Cp_Eau,
              double vp_tot,
              int z_reg,
              double delta_theta,
              double[] theta_z_prec,
              double[] theta_z_prec_h_2,
              double[] v_z,
              double[] p_e_z)
        {
            // Only hours 1 to 4 can return true; hour 0 and hours from 5 on always return false.
            if (Heure_Legale.Valeur > 0 && Heure_Legale.Valeur < 5)
            {
                if (vp_tot > 0)
                    return true;
                else
                {
                    //  Calcul des conditions actuelles Qreq et Pdis
                    Q_requis = Rho_Cp_Eau * (v_z[0] * (theta_c - theta_z_prec[0]) + v_z[1] * (theta_c - theta_z_prec[1]) + v_z[2] * (theta_c - theta_z_prec[2]) + v_z[3] * (theta_c - theta_z_prec[3]));
                    // Once the need drops below 0.01, the latch holds the backup off until the
                    // reset at 6.
                    if (Q_requis < 0.01)
                    {
                        b_Tcons_atteinte = true;
                    }
                    if (!b_Tcons_atteinte)
                    {
                        // Calcul du temps restant de la plage horaire d'appoint
                        Nh_restant = 5 - Heure_Legale.Valeur;
                        // Calcul de la puissance nécessaire à chauffer
                        P_PAC = Rho_Cp_Eau * (v_z[0] * (theta_z_prec[0] - theta_z_prec_h_2[0]) + v_z[1] * (theta_z_prec[1] - theta_z_prec_h_2[1]) + v_z[2] * (theta_z_prec[2] - theta_z_prec_h_2[2]) + v_z[3] * (theta_z_prec[3] - theta_z_prec_h_2[3]));
                        // Calcul de la puissance disponible
                        Q_disponible = P_PAC * Nh_restant;
                        // Activation de l'appoint

                        if ((Q_disponible < Q_requis || b_Active_App) || (Heure_Legale.Valeur == 4 && Q_requis > 0))
                        {
                            b_Active_App = true;
                            return b_Active_App;
                        }
                        else
                        {
                            b_Active_App = false;
                            return b_Active_App;
                        }
                    }
                    else
                    {
                        b_Active_App = false;
                        return b_Active_App;
                    }
                }
            }
            else
            {
                return false; // Il s'agit soit d'une exécution Befiec soit un fonctionnement intermittent qui n'est pas concerné par cette fonction
            }
        }

        #endregion

    }
}
