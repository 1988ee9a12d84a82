using System;

namespace RE2020.Core
{
    /// <summary>
    /// Ref P_T7_GARTERIX
    /// Extension
    /// </summary>
    internal class Gestion_Appoint_Nuit : Moteur_Object_Base, IMoteur_Gestion_Regulation_Thermostat_Ballon_Extension
    {
        /// <summary>
        /// Decides hour by hour whether a tank zone gets heat in the night off-peak window. The
        /// flags and sums persist from hour to hour and are reset only at 6.
        /// </summary>
        private Gestion_Appoint_Nuit_Data _Data;

        public double Q_requis; //Chaleur requise par le ballon
        public double P_PAC; // Puissance disponible proposée par la PAC
        public double Q_disponible; // Chaleur disponible
        public int Nh_restant;
        public Boolean b_Active_App; //True = usage auquel la PAC fournit appoint chauffage ou "force" l'ECS dans le ballon
        public Boolean b_Tcons_atteinte; //True = Tcons est atteinte sur le ballon

        #region Setter/Getter        
        public NORBEMEX_Data_Gestion_Regulation_Thermostat_Ballon Data
        {
            get
            {
                return _Data;
            }
            set
            {
                _Data = (Gestion_Appoint_Nuit_Data)value;
            }
        }

        [RT_SortieCalendrier(RT_Types_SortiesCalendrier.Heure_Legal)]
        public ISortieMoteur<int> Heure_Legale { get; set; }
        #endregion

        #region méthodes
        /// <summary>
        /// méthode Initialise
        /// </summary>
        public void Initialise()
        {

        }


        /// <summary>
        ///  méthode Init_OnNewHour
        ///  
        /// /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        public void Init_OnNewHour(object sender, EventArgs e)
        {
            // This is the only reset. Once b_Active_App or b_Tcons_atteinte is set, it holds for
            // the rest of the night.
            if (Heure_Legale.Valeur == 6) // a 6h du matin tout est reinitialisé
            {
                P_PAC = 0;
                Q_requis = 0;
                Q_disponible = 0;
                b_Active_App = false;
                b_Tcons_atteinte = false;
            }
        }


        /// <summary>
        /// méthode Termine
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        public void Termine(Object sender, EventArgs e)
        {

        }

        /// <summary>
        ///  Affecte la valeur de f_p (fonctionnement de la PAC)
        /// </summary>
        public int Calcul_de_f_p()
        {
            // Type_1_PAC_HPHC always runs. Every other type runs only for legal hours 0 to 4.
            if (_Data.Type_gestion_base == RT_Gestion_Thermostat_Ballon.Chauffage_Permanent ||
                Heure_Legale.Valeur < 5) //==> 0h à 5h sont les heures creuses HPHC + les heures jours pour les ECS
            {
                return 1;
            }
            return 0;
        }

        public bool Zone_Recoit_Chaleur(int zone, bool IsBase, double theta_c, double Rho_Cp_Eau, double vp_tot,
            int z_reg, double delta_theta,
            double[] theta_z_prec,
            double[] theta_z_prec_h_2,
            double[] v_z,
            double[] p_e_z)
        {

            if (IsBase) //base par définition
            {
                bool Zone_to_be_Heated = false;

                //Cas spécifique du choix ChauffageOnly = 2 pour la zone du ballon concernée
                // On vérifie si la zone de stockage du ballon est partiellement chauffée
                if (theta_z_prec[zone] < theta_c + (p_e_z[zone] / (v_z[zone] * Rho_Cp_Eau)))
                {
                    Zone_to_be_Heated = IsZoneChauffe(vp_tot, theta_z_prec, z_reg, theta_c, delta_theta, theta_z_prec_h_2);
                }

                //Heure creuse Indep only: à 1h du matin, heure_legale==0, heure_apres_minuit non définie)
                //Attention transition de décision à 1h du matin
                //Zone à chauffer sur toute la nuit pour la gestion de base uniquement
                if (Heure_Legale.Valeur == 0)
                {
                    Zone_to_be_Heated = true;
                }
                return Zone_to_be_Heated;
            }  //FIN Prioritaire = 0  -> Zone baseGestion_Appoint_Nuit

            //cas des zones haute des ballons à passer en heures creuses

            return Is_Active_Appoint(zone, theta_c, Rho_Cp_Eau, vp_tot, z_reg, delta_theta, theta_z_prec, theta_z_prec_h_2, v_z, p_e_z);
        }

        private bool IsZoneChauffe(double vp_tot, double[] theta_z_prec, int z_reg, double theta_c, double delta_theta, double[] theta_z_prec_h_2)
        {
            bool Zone_to_be_Heated = false;

            //l'entier de la Temperature est atteint
            if (vp_tot > 0.0
                || theta_z_prec[z_reg] <= theta_c - delta_theta
                || (theta_c - delta_theta <= theta_z_prec[z_reg] && theta_z_prec[z_reg] < theta_c - .001 && theta_z_prec_h_2[z_reg] < theta_z_prec[z_reg])
                )
            {
                Zone_to_be_Heated = true;
            }

            return Zone_to_be_Heated;
        }

        private bool Is_Active_Appoint(int zone, double theta_c, double Rho_Cp_Eau, double vp_tot, int z_reg, double delta_theta,
            double[] theta_z_prec,
            double[] theta_z_prec_h_2,
            double[] v_z,
            double[] p_e_z)
        {
            // Top zones can only be activated from 1 to 4 inclusive.
            if (Heure_Legale.Valeur > 0 && Heure_Legale.Valeur < 5)
            {

                //vérification HC appoint ==> apport de chaleur dans la zone correspondnte
                if (vp_tot > 0.0)
                {
                    return true;
                }

                /// Heure creuse indépendant non prioritaire
                //Cas 2

                //3 -  HC avec fin de HC et pas de demande, on comptabilise le demande 
                //a 5h matin le systeme passe en base HC
                //si (4) il est 4h, le systeme est en appoint HP ou PAC OFF
                // A 5h il enverra de la chaleur si les conditions sont reunies

                Q_requis = Rho_Cp_Eau * ((v_z[0] * (theta_c - theta_z_prec[0])) + (v_z[1] * (theta_c - theta_z_prec[1])) + (v_z[2] * (theta_c - theta_z_prec[2])) + (v_z[3] * (theta_c - theta_z_prec[3])));

                if (Q_requis < 0.01)
                {
                    // Once reached, this stays true until 6, and every later hour returns false.
                    b_Tcons_atteinte = true;
                }

                if (!b_Tcons_atteinte)
                {

                    // At 1 there are 4 hours left, and at 4 there is 1.
                    Nh_restant = 5 - Heure_Legale.Valeur;

                    //Calcul de la chaleur reçue de l'appoint dans les ballons 0 à 14 heures pleines
                    P_PAC = Rho_Cp_Eau * ((v_z[0] * (theta_z_prec[0] - theta_z_prec_h_2[0])) + (v_z[1] * (theta_z_prec[1] - theta_z_prec_h_2[1])) +
                                          (v_z[2] * (theta_z_prec[2] - theta_z_prec_h_2[2])) + (v_z[3] * (theta_z_prec[3] - theta_z_prec_h_2[3])));

                    //Calcul puissance pleine
                    Q_disponible = P_PAC * Nh_restant;

                    // With P_PAC 2000 at hour 2, Q_disponible = 6000. A Q_requis of 10000 then
                    // activates heating. Once active, it stays active. At 4, any positive need
                    // activates it.
                    if (Q_disponible < Q_requis || b_Active_App //a la deuxième heure
                        || ((Heure_Legale.Valeur == 4) && Q_requis > 0.0)) //besoin a 4 h et requis a 4h
                                                                           //le systeme sera activé à 5 h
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

            return false;
        }
        #endregion
    }
}
