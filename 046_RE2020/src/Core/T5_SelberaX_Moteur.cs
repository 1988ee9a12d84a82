using static RE2020.T5_SelberaX_Data;
using System;
using System.Linq;

using RE2020.Core.Engine;
using static System.Net.Mime.MediaTypeNames;

namespace RE2020.Core
{
    class T5_SelberaX_Moteur : COMETH_Objet, IMoteur_Service_Chauffage, IMoteur_Service_ECS, IMoteur_Generateur_Extension, IMoteur_Generateur, IMoteur_Extension
    {
        #region Constantes

        //Ref fiche : Le volume de contrôle de référence est 1 kg d'eau chaude ou froide d'un réseau de chauffage ou d'eau chaude sanitaire
        public const double Rho_w = 1;                                  // Masse volumique de l'eau du stockage (1000 kg/m3), converti en tonne/m3 pour que W soit en kWh.
        /// <summary>
        /// With volumes in kg this gives Wh, matching the Wh amounts passed to Run_Ecs and Run_Ch.
        /// </summary>
        public const double C_w = 1.163;                                // Capacité thermique massique de l'eau kWh/tonne/K


        /// <summary>
        /// Also the starting temperature of every zone.
        /// </summary>
        private const double Tcons_sto = 60;                            // Température de consigne du stockage pour l'ECS sanitaire (°C).
        private const double DeltaT_ech = 3;                            // (transfert eau avec pertes de l'ECS)

        #endregion
        #region Variables Ballon de stockage

        private double[] Vp_eq_i;                                       //Volume de pompage équivalent dans le pas horaire de calcul (pour l'ECS)
        private double Vp_eq;                                           //Volume de pompage équivalent par heure (pour l'ECS)
        private double[] Qw_sto_unit_i;
        private double[] Qw_sto_unit_report_i;
        private int i;
        private double Nb_iter;


        private double[] Tz_h_moins_1;
        private double[] Vz;
        private double Vz_min;
        private double UA_utile;
        private double[] Uz;
        private double[] Pez;

        private double Qsto_fou_ecs;              //Chaleur puisée au volume stocké pour l'ECS sanitaire
        private double Qsto_dispo_ch;             //Chaleur stockée disponible pour le chauffage
        private double Qsto_fou_ch;               // Chaleur puisée au volume stocké pour le chauffage
        private double Qrest_ch;                              // Réponse du stockage aux besoins de chauffage
        private double Pech_dispo_ecs;                        // Puissance d'échange des registres de puisage de l'ECS sanitaire restant dans le pas horaire

        private double[,] Tz_i;
        private double Qw_sto_unit_report;

        private double[] Tz;
        private double Pe;
        #endregion
        #region Variables Recuperateur

        private double Qreq_sto_recup;
        #endregion
        public T5_SelberaX_Data _Data;
        private void Initialise_Ballon_Stockage()
        {
            // Index 0 is left unused so that zones stay numbered 1 to 4. All per-zone arrays
            // follow this rule.
            Vz = new double[5];

            for (i = 1; i < 5; i++)
            {
                Vz[i] = _Data.Vtot / 4.0;
            }
            Vz_min = Math.Min(Vz[1], Vz[4]);
            Vz_min = Math.Min(Vz_min, Vz[2]);
            Vz_min = Math.Min(Vz_min, Vz[3]);

            // With four equal zones this is always 4, the number of zone-sized draws that would
            // empty the tank.
            Nb_iter = Math.Floor(_Data.Vtot / Vz_min);

            Tz = new double[5];
            Tz_h_moins_1 = new double[5];
            for (int c = 1; c < 5; c++)
            {
                Tz[c] = Tcons_sto;
            }
            for (int m = 1; m < 5; m++)
            {
                Tz_h_moins_1[m] = Tz[m];
            }


            Uz = new double[5];

            // Debut calcul spécifique pour le statut UAj, UAc ou par défaut
            switch (_Data.Statut_UA)
            {
                case E_Statut_UA.Justifiee:
                    // A justified UA is increased by 10 %. A certified UA is used as given.
                    UA_utile = _Data.UA * 1.1;
                    break;
                case T5_SelberaX_Data.E_Statut_UA.Certifiee:
                    UA_utile = _Data.UA;
                    break;
                case T5_SelberaX_Data.E_Statut_UA.Par_defaut:
                    // Example: Vtot = 200 gives 0.175 × 200^0.55 ≈ 3.23.
                    UA_utile = 0.175 * Math.Pow(_Data.Vtot, 0.55);
                    break;
                default:
                    throw new Exception(String.Format("Statut_UA non valide dans {0}. Voulu : 0 (Justifiée) ou 1 (Certifiée) ou 2 (Par défaut) .", _Data.Name));
            }


            for (int q = 1; q < 5; q++)
            {
                // Losses are split in proportion to zone volume, so the Uz always sum to UA_utile.
                Uz[q] = UA_utile * Vz[q] / _Data.Vtot;
            }

            // Fin calcul spécifique pour le statut UAj, UAc ou par défaut

            Pez = new double[5];
            Pe = 0;

            for (int k = 1; k < 5; k++)
            {
                Pez[k] = Uz[k] * (Tz[k] - Theta_amb);
                Pe += Pez[k];
            }
        }
        private void Init_OnNewHour_Ballon_Stockage()
        {
            for (int k = 1; k < 5; k++)
            {
                Tz_h_moins_1[k] = Tz[k];
            }
        }
        private void Calcul_fourniture_ECS(double Qreq_ecs, double ipTheta_aval)
        {
            // Sized for the step index i, which every stage of the hour advances. With four equal
            // zones Nb_iter = 4, the ECS loop stops at i ≤ 5, and the recovery step and both
            // heating steps reach i = 8, within the 15 columns of Tz_i.
            Qw_sto_unit_i = new double[(int)Nb_iter + 3];               // consommation d'ECS sanitaire correspondant aux iterations i
            // rend les matrices de dimention Nb_iter + 3 (Matlab->C#. Matlab matrices bases sur 1. C# matrices bases sur 0)
            // Math.floor((Vtot/Vz_min)) + 3
            Qw_sto_unit_report_i = new double[(int)Nb_iter + 3];        // puisée pour l'ECS sanitaire restante à la fin d'une itération et reportée sur l'iteration suivante
            Vp_eq_i = new double[(int)Nb_iter + 3];                     //Volume de pompage équivalent à chaque sous tranche horaire


            Tz_i = new double[5, (3 * (int)Nb_iter) + 3];
            // Scaled by 1000 to match Qreq_ecs. Demand above this exchange capacity is never drawn
            // in the hour.
            Pech_dispo_ecs = _Data.Pech_ecs * 1000;
            Qw_sto_unit_i[1] = Math.Min(Qreq_ecs, Pech_dispo_ecs);

            Vp_eq = 0;



            for (int k = 1; k < 5; k++)
            {
                // Every hour restarts column 0 from the previous hour's end temperatures. Only
                // this column carries state, because the arrays are rebuilt on each call.
                Tz_i[k, 0] = Tz_h_moins_1[k];
            }

            i = 0;
            do
            {
                i++;


                // When zone 4 is not warmer than the inlet plus DeltaT_ech, nothing is drawn and
                // the whole demand carries over. The loop then runs to Nb_iter + 1 without
                // changing the zones.
                if (Tz_i[4, i - 1] >= ipTheta_aval + DeltaT_ech)
                {
                    // Each sub-step pumps at most one zone volume and cools it from Tz4 to the
                    // inlet temperature. Example: Qw = 1000, Tz4 = 60 and inlet 13 give 1000 /
                    // (1.163 × 47) ≈ 18.3, kept if below Vz_min.
                    Vp_eq_i[i] = Math.Min(Qw_sto_unit_i[i] / (C_w * (Tz_i[4, i - 1] - (ipTheta_aval + DeltaT_ech))), Vz_min);
                    Qw_sto_unit_report_i[i] = Qw_sto_unit_i[i] - C_w * Vp_eq_i[i] * (Tz_i[4, i - 1] - (ipTheta_aval + DeltaT_ech));
                }
                else
                {
                    Vp_eq_i[i] = 0;
                    Qw_sto_unit_report_i[i] = Qw_sto_unit_i[i];
                }

                // Plug flow: fresh inlet water enters zone 1, and each zone j takes Vp from zone
                // j-1 at its previous temperature. Example: Vz1 = 50, Vp = 18.3, 60 °C and 13 °C
                // give (60 × 31.7 + 13 × 18.3) / 50 ≈ 42.8.
                Tz_i[1, i] = (Tz_i[1, i - 1] * (Vz[1] - Vp_eq_i[i]) + (ipTheta_aval + DeltaT_ech) * Vp_eq_i[i]) / (Vz[1]);

                for (int j = 2; j < 5; j++)
                {
                    Tz_i[j, i] = (Tz_i[j, i - 1] * (Vz[j] - Vp_eq_i[i]) + Tz_i[j - 1, i - 1] * Vp_eq_i[i]) / (Vz[j]);
                }

                Vp_eq += Vp_eq_i[i];

                Tz_i = Calcul_melange_zones(Tz_i, Vz);

                Qw_sto_unit_i[i + 1] = Qw_sto_unit_report_i[i];
            } while (i <= Nb_iter && Qw_sto_unit_report_i[i] > 0);

            Tz_i = Calcul_melange_zones(Tz_i, Vz);

            // Both branches give the residual clamped at zero, so the heat delivered never exceeds
            // the capped demand of the first sub-step.
            if (Qw_sto_unit_report_i[i] > 0.1)
            {
                Qw_sto_unit_report = Qw_sto_unit_report_i[i];
            }
            else
            {
                Qw_sto_unit_report = Math.Max(0, Qw_sto_unit_report_i[i]);
            }
            Qsto_fou_ecs = Qw_sto_unit_i[1] - Qw_sto_unit_report;
            Pech_dispo_ecs = Pech_dispo_ecs - Qsto_fou_ecs;
        }

        /// <summary>
        /// Merges any zone warmer than the next one with its neighbours into a single
        /// volume-weighted temperature, restarting from zone 1 after each merge, so the sum of Vz ×
        /// T is kept. Example with equal volumes: zone 1 at 50 and zone 2 at 40 both become 45, and
        /// if 45 is still above zone 3, all three are averaged.
        /// </summary>
        private double[,] Calcul_melange_zones(double[,] Tz_i, double[] Vz)
        {
            int k = 1;
            while (!(Tz_i[k, i] <= Tz_i[k + 1, i]) || !(Tz_i[k + 1, i] <= Tz_i[k + 2, i]) || !(Tz_i[k + 2, i] <= Tz_i[k + 3, i]))
            {
                if (k + 1 <= 4 && Tz_i[k, i] > Tz_i[k + 1, i])
                {
                    if (k + 2 <= 4 && (Vz[k] * Tz_i[k, i] + Vz[k + 1] * Tz_i[k + 1, i]) / (Vz[k] + Vz[k + 1]) > Tz_i[k + 2, i])
                    {
                        if (k + 3 <= 4 && (Vz[k] * Tz_i[k, i] + Vz[k + 1] * Tz_i[k + 1, i] + Vz[k + 2] * Tz_i[k + 2, i]) / (Vz[k] + Vz[k + 1] + Vz[k + 2]) > Tz_i[k + 3, i])
                        {
                            double T = Tz_i[k + 3, i] = (Vz[k] * Tz_i[k, i] + Vz[k + 1] * Tz_i[k + 1, i] + Vz[k + 2] * Tz_i[k + 2, i] + Vz[k + 3] * Tz_i[k + 3, i]) / (Vz[k] + Vz[k + 1] + Vz[k + 2] + Vz[k + 3]);
                            Tz_i[k + 2, i] = T;
                            Tz_i[k + 1, i] = T;
                            Tz_i[k, i] = T;
                            k = 1;
                        }
                        else
                        {
                            double T = Tz_i[k + 2, i] = (Vz[k] * Tz_i[k, i] + Vz[k + 1] * Tz_i[k + 1, i] + Vz[k + 2] * Tz_i[k + 2, i]) / (Vz[k] + Vz[k + 1] + Vz[k + 2]);
                            Tz_i[k + 1, i] = T;
                            Tz_i[k, i] = T;
                            k = 1;
                        }
                    }
                    else
                    {
                        double T = Tz_i[k + 1, i] = (Vz[k] * Tz_i[k, i] + Vz[k + 1] * Tz_i[k + 1, i]) / (Vz[k] + Vz[k + 1]);
                        Tz_i[k, i] = T;
                        k = 1;
                    }
                }
                else
                {
                    k = k + 1;
                }
            }
            return Tz_i;
        }

        private void Calcul_pertes_stockage()
        {
            // At the first step Pe keeps the value from initialisation, which is computed with all
            // zones at Tcons_sto.
            if (T_Simul.Valeur != 0)
            {
                Pe = 0;
                for (int w = 1; w < 5; w++)
                {
                    Pez[w] = Uz[w] * (Tz_h_moins_1[w] - Theta_amb);
                    Pe += Pez[w];
                }
            }
        }
        private void Calcul_puissance_requise_Recuperateur_ECS()
        {
            // Heat is requested only when zone 1, where recovery heat enters, has fallen below the
            // setpoint by more than its own hourly loss.
            if (Tz_i[1, i] < Tcons_sto - Pez[1] / (C_w * Vz[1]))
            {
                double Tz_moyen = 0;
                for (int m = 1; m < 5; m++)
                {
                    Tz_moyen = Tz_moyen + Vz[m] * Tz_i[m, i] / _Data.Vtot;
                }

                // Calcul de la consigne de l'appoint en fonction des températures des zones
                Qreq_sto_recup = Math.Max(C_w * _Data.Vtot * (Tcons_sto - Tz_moyen) + Pe, 0);
            }
            else
            {
                Qreq_sto_recup = 0;
            }
        }

        private void Calcul_temperatures_apres_apports_Recuperateur_et_pertes_ECS()
        {
            i = i + 1;

            // Recovery heat goes to zone 1 only, while every zone loses its Pez for the hour.
            Tz_i[1, i] = Tz_i[1, i - 1] + (Qfou_sto_recup - Pez[1]) / (C_w * Vz[1]);

            Tz_i[2, i] = Tz_i[2, i - 1] - Pez[2] / (C_w * Vz[2]);
            Tz_i[3, i] = Tz_i[3, i - 1] - Pez[3] / (C_w * Vz[3]);
            Tz_i[4, i] = Tz_i[4, i - 1] - Pez[4] / (C_w * Vz[4]);

            Tz_i = Calcul_melange_zones(Tz_i, Vz);
        }
        private void Calcul_fourniture_chauffage(double ipQreq_ch, double Tch_max_gen)
        {
            Qsto_dispo_ch = 0;
            Qsto_fou_ch = 0;


            double Tz_moyen = 0;

            // All four zones enter this sum, each weighted by its share of Vtot.
            for (int n = 1; n < 5; n++)
            {
                Tz_moyen = Tz_moyen + Vz[n] * Tz_i[n, i] / _Data.Vtot;
            }

            // Only heat above Tch_max_gen counts as available, so the result is zero when the mean
            // does not exceed it.
            Qsto_dispo_ch = Math.Max(C_w * _Data.Vtot * (Tz_moyen - Tch_max_gen), 0);


            Qsto_fou_ch = Math.Min(ipQreq_ch, Qsto_dispo_ch);

            i = i + 1;

            // Heating draws from zone 4 only. Example: 1163 taken from a 50-volume zone lowers it
            // by 1163 / (1.163 × 50) = 20 K.
            Tz_i[4, i] = Tz_i[4, i - 1] - Qsto_fou_ch / (C_w * Vz[4]);

            for (int b = 1; b < 4; b++)
            {
                Tz_i[b, i] = Tz_i[b, i - 1];
            }

            Tz_i = Calcul_melange_zones(Tz_i, Vz);


            Qrest_ch = ipQreq_ch - Qsto_fou_ch;
        }

        private void Calcul_puissance_requise_Recuperateur_Ch()
        {
            // Unlike the ECS case, there is no loss term here, because losses were applied in the
            // ECS step of the same hour.
            if (Tz_i[1, i] < Tcons_sto)
            {
                double Tz_moyen = 0;
                for (int m = 1; m < 5; m++)
                {
                    Tz_moyen = Tz_moyen + Vz[m] * Tz_i[m, i] / _Data.Vtot;
                }

                // Calcul de la consigne de l'appoint en fonction des températures des zones
            Qreq_sto_recup = Math.Max(C_w * _Data.Vtot * (Tcons_sto - Tz_moyen), 0);
            }
            else
            {
                Qreq_sto_recup = 0;
            }
        }
        private void Calcul_temperatures_apres_apports_Recuperateur_Ch()
        {
            i = i + 1;

            Tz_i[1, i] = Tz_i[1, i - 1] + (Qfou_sto_recup) / (C_w * Vz[1]);

            Tz_i[2, i] = Tz_i[2, i - 1];
            Tz_i[3, i] = Tz_i[3, i - 1];
            Tz_i[4, i] = Tz_i[4, i - 1];

            Tz_i = Calcul_melange_zones(Tz_i, Vz);

            for ( int a = 1; a < 5; a++ ) 
                Tz[a] = Tz_i[a, i];

        }

        public E_Id_Saisonnier_ECS Id_Saisonnier_ECS { get; set; } = E_Id_Saisonnier_ECS.Annuel;

        public T5_SelberaX_Moteur()
        {
            Q_Cef_Ecs = new RT_Consommations_Energies();
            Q_Cef_Ch = new RT_Consommations_Energies();

            T_Simul = Cadenceur.T_Simul;
            IMOIS = Cadenceur.IMOIS;
            Heure_Legal = Cadenceur.Heure_Legal;
            Jsem = Cadenceur.Jsem;

        }

        ~T5_SelberaX_Moteur()
        {
            Q_Cef_Ecs = null;
            Q_Cef_Ch = null;
        }

        #region sorties calendrier et climat necessaires au runner
        [RT_SortieCalendrier(RT_Types_SortiesCalendrier.Heure_Legal)]
        public ISortieMoteur<int> Heure_Legal { get; set; }


        [RT_SortieCalendrier(RT_Types_SortiesCalendrier.IMOIS)]
        internal ISortieMoteur<RT_Mois> IMOIS { get; set; }

        [RT_SortieCalendrier(RT_Types_SortiesCalendrier.Jsem)]
        internal ISortieMoteur<RT_Jour> Jsem { get; set; }

        // je ne peux pas passer en référence, ça gènerait les autres moteurs
        [RT_SortieCalendrier(RT_Types_SortiesCalendrier.Jour_Mois)]
        public ISortieMoteur<int> Jmois { get; set; }

        [RT_SortieCalendrier(RT_Types_SortiesCalendrier.T_Simul)]
        public ISortieMoteur<int> T_Simul { get; set; }

        [RT_SortieClimat(RT_Types_SortiesClimat.Theta_ext)]
        public ISortieMoteur<double> Theta_ext { get; set; }

        [RT_SortieClimat(RT_Types_SortiesClimat.Teau)]
        public ISortieMoteur<double> Teau { get; set; }
        #endregion
        public NORBEMEX_Data_Generateur Data { get { return _Data; } set { _Data = (T5_SelberaX_Data)value; } }

        public int IdEcs_Seul { get; set; }
        public E_Id_En_Gen Id_En_Gen { get; internal set; }
        public RT_Types_Fonctionnements_Generateur Id_Fou_Gen => _Data.Id_Fou_Gen;

        public double Phi_vc { get; internal set; }
        public double Pmax { get; internal set; }
        public double Pn_Gen_Ch { get; set; }
        public double Pn_Gen_Ecs { get; set; }
        public double Qprelec { get; internal set; }
        public double Qrest { get; internal set; }
        public RT_Consommations_Energies Q_Cef_Ch { get; set; }
        public RT_Consommations_Energies Q_Cef_Ecs { get; set; }
        public double Q_cons { get; internal set; }

        public double Q_fou { get; set; }
        public double R_fonctecs { get; internal set; }
        public double Taux_Charge { get; internal set; }
        public double Theta_amb { get; set; }

        public double Waux_Pro { get; internal set; }
        int IMoteur_Generateur.Id_Parent_Production_Stockage { get; set; }

        public int IdGnr_ecs_saisonnier { get; set; }
        /// <summary>
        /// Initialisation des classes
        /// </summary>
        public void Initialise()
        {
            // Pech_ecs caps the ECS draw and divides the pump energy, so zero or negative values
            // are rejected.
            if (_Data.Pech_ecs <= 0d)
            {
                throw new Exception(string.Format("La valeur du paramètre Pech_ecs dans {0} doit être positive non nulle.", _Data.Name));
            }

            Id_En_Gen = E_Id_En_Gen.Electricite;

            Initialise_Ballon_Stockage();
            Initialise_Recuperateur();
        }

        /// <summary>
        /// Gestionnaire de l'evenement On_New_Hour
        /// </summary>
        public void Init_OnNewHour(object sender, EventArgs e)
        {
            Init_OnNewHour_Ballon_Stockage();
            Init_OnNewHour_Recuperateur();
        }

        /// <summary>
        /// Calcul heure par heure de la production d'eau chaude sanitaire
        /// </summary>
        /// <param name="aQreq"> chaleur prise par l'ECS au stockage sur l'heure en Wh </param>
        /// <param name="aTheta_aval">Température du réseau aval de l'ECF</param>
        /// <param name="aRat_puiDispo">Rapport de la puissance appelée sur la puissance disponible pour l'installation de production d'ECS</param>
        /// <returns>Qsto_fou_ecs, chaleur délivrée par le stockage sur le pas de temps en Wh</returns>
        public double Run_Ecs(double aQreq, double aTheta_aval, double aRat_puiDispo)
        {
            Calcul_fourniture_ECS(aQreq, aTheta_aval);
            Calcul_pertes_stockage();
            Calcul_puissance_requise_Recuperateur_ECS();
            Calcul_puissance_fournie_ballon_Recuperateur_ECS(aTheta_aval);
            Calcul_temperatures_apres_apports_Recuperateur_et_pertes_ECS();

            Q_fou = Qsto_fou_ecs;

            // Pump energy scales with the fraction of the hour at full exchange capacity. Example:
            // Pcircu_ecs = 50, Q_fou = 1000 and Pech_ecs = 2 give 50 × 1000 / 2000 = 25.
            Waux_Pro = _Data.Pcircu_ecs * Q_fou / (_Data.Pech_ecs * 1000);
            Q_cons = 0;
            Q_Cef_Ecs[Id_En_Gen] = Waux_Pro;

            Phi_vc = Pe;
            // Otherwise Tz is written at the end of Run_Ch, once the heating step of the hour is
            // done.
            if (IdEcs_Seul == 1 || _Data.Fonct_Systeme == T5_SelberaX_Data.E_Fonct_Systeme.ECS)
            {
                for (int a1 = 1; a1 < 5; a1++)
                    Tz[a1] = Tz_i[a1, i];
            }

            // Ratio of recovery heat to the condenser power available this hour. Mod_fr_m is
            // indexed by month number, with index 0 unused, and the hourly tables by Heure_Legal
            // from 0 to 23.
            Taux_Charge = Qfou_sto_recup / (1000 * (Mod_fr_m[(int)IMOIS.Valeur] * (Mod_fr_pos_h[Heure_Legal.Valeur] * _Data.Pcond_fr_pos + Mod_fr_neg_h[Heure_Legal.Valeur] * _Data.Pcond_fr_neg)));
            Rpuis_dispo = 1 - Taux_Charge;
            Qprelec = 0;
            R_fonctecs = 0;
            Qrest = 0;
            return Q_fou;
        }

        /// <summary>
        /// Calcul heure par heure de la production de chauffage
        /// </summary>
        /// <param name="aQreq"> chaleur prise par le chauffage au stockage sur l'heure en Wh </param>
        /// <param name="aTheta_aval">Température du chauffage en sortie</param>
        /// <param name="aRat_puiDispo">Rapport de la puissance appelée sur la puissance disponible pour l'installation de production du chauffage</param>
        /// <returns>Qsto_fou_ch, chaleur délivrée par le stockage sur le pas de temps en Wh</returns>
        public double Run_Ch(double aQreq, double aTheta_aval, double aRat_puiDispo)
        {
            Calcul_fourniture_chauffage(aQreq, aTheta_aval);

            Calcul_puissance_requise_Recuperateur_Ch();

            Calcul_puissance_fournie_ballon_Recuperateur_Ch();
            Calcul_temperatures_apres_apports_Recuperateur_Ch();

            Q_fou = Qsto_fou_ch;
            Waux_Pro = 0;
            Q_cons = 0;
            Q_Cef_Ch[Id_En_Gen] = 0;
            Qrest = Qrest_ch;
            Taux_Charge = Qfou_sto_recup / (1000 * (Mod_fr_m[(int)IMOIS.Valeur] * (Mod_fr_pos_h[Heure_Legal.Valeur] * _Data.Pcond_fr_pos + Mod_fr_neg_h[Heure_Legal.Valeur] * _Data.Pcond_fr_neg)));
            Qprelec = 0;
            return Q_fou;
        }

        /// <summary>
        /// Calcul de fin de simulation
        /// </summary>
        public void Termine(object sender, EventArgs e)
        {
        }
        #region Variables Recuperateur
        public double[] Mod_fr_pos_h { get; private set; }
        public double[] Mod_fr_neg_h { get; private set; }
        public double[] Mod_fr_m { get; private set; }
        private double Rpuis_dispo;
        private double Pcond_dispo;
        private double Qfou_sto_recup;
        #endregion
        private void Initialise_Recuperateur()
        {
            Mod_fr_pos_h = new double[] { 0.2, 0.2, 0.2, 0.2, 0.2, 0.4, 0.4, 0.7, 0.8, 1, 1, 1, 1, 1, 1, 0.9, 0.8, 0.7, 0.6, 0.5, 0.4, 0.2, 0.2, 0.2 };
            Mod_fr_neg_h = new double[] { 0.5, 0.5, 0.5, 0.5, 0.5, 0.6, 0.6, 0.7, 0.8, 0.8, 0.9, 1, 1, 1, 1, 1, 1, 0.9, 0.9, 0.8, 0.7, 0.6, 0.5, 0.5 };
            Mod_fr_m = new double[] { 0, 0.7, 0.7, 0.7, 0.8, 0.9, 1, 1, 1, 0.9, 0.8, 0.7, 0.7 };
        }

        private void Init_OnNewHour_Recuperateur()
        {
            Pcond_dispo = 0;
        }
        private void Calcul_puissance_fournie_ballon_Recuperateur_ECS(double ipTheta_aval)
        {
            // Example: coefficients of 1 for the month and both hourly tables, with Pcond_fr_pos =
            // 2 and Pcond_fr_neg = 1, give 1000 × (2 + 1) = 3000.
            Pcond_dispo = 1000 * (Mod_fr_m[(int)IMOIS.Valeur] * (Mod_fr_pos_h[Heure_Legal.Valeur] * _Data.Pcond_fr_pos + Mod_fr_neg_h[Heure_Legal.Valeur] * _Data.Pcond_fr_neg));
            Qfou_sto_recup = Math.Min(Qreq_sto_recup, Pcond_dispo);
            Pcond_dispo = Pcond_dispo - Qfou_sto_recup;
        }

        private void Calcul_puissance_fournie_ballon_Recuperateur_Ch()
        {
            // Pcond_dispo is reset to 0 every hour and set only in the ECS step. Heating gets just
            // what the ECS step did not use.
            Qfou_sto_recup = Math.Min(Qreq_sto_recup, Pcond_dispo);
            Pcond_dispo = Pcond_dispo - Qfou_sto_recup;
        }
    }
}
