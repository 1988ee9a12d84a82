using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using System.Xml;

using RE2020.Extensions;
using COMETH.Moteur;
using COMETH;
using COMETH.ConsoleActions;
using RE2020.Extensions.Boucle_Solaire;
using RE2020.Extensions.PlugOut;
using RE2020.Extensions.Jalvavik;
using RE2020.Entree;
using RE2020.Systeme;

using Xml = System.Xml.Linq;
using RE2020.Consommation.ECS;
using System.Linq.Expressions;
using System.ComponentModel.Composition;
using RE2020.Extensions.Production_Stockage;

namespace RE2020.Moteur.Gen
{
    [System.ComponentModel.Composition.Export(typeof(RE2020.Extensions.IMoteur_Generateur_Extension))]
    [System.ComponentModel.Composition.ExportMetadata("DataType", "RE2020.Entree.Gen.Jalvaviksystem_SS_Data_ECS")]
    public class Jalvaviksystem_SS_Moteur_ECS : COMETH_Objet, IMoteur_Boucle_Solaire, IMoteur_Generateur, IMoteur_Generateur_Extension, IMoteur_Extension, IMoteur_Service_ECS, IMoteur_Jalvavik
    {
        #region
        /// <summary>
        /// Used only by Calcul_puissance_fournie_PAC_ECS. An emitter type not listed throws
        /// KeyNotFoundException. The tank methods use a fixed divisor of 26 instead.
        /// </summary>
        private Dictionary<E_Type_Emetteur, Double> _listeCorrespondanceTypoEmetteurDfou0 = new Dictionary<E_Type_Emetteur, Double>
        {
            {E_Type_Emetteur.Chauffage_central,  32},
            {E_Type_Emetteur.Plancher_Chauffant,  19},
            {E_Type_Emetteur.Plafond_Chauffant, 6},
            {E_Type_Emetteur.Mur_Chauffant, 2}
        };
        #endregion

        #region
        public RE2020.Entree.Gen.Jalvaviksystem_SS_Data_ECS _Data;
        #endregion


        // Pour stockage ECS
        #region
        // Constantes pour le stockage d'ECS :
        public const double Rho_w = 1;         // Masse volumique de l'eau (en kg/L)
        public const double C_w = 1.163;    // Chaleur massique de l'eau (en Wh/(kg.K))

        private const double Tcons_ball = 55;      // Température de consigne ECS dans les ballons de stockage (en °C)
        private const double DeltaT_hyst = 5;      // Hystérésis pour la marche/arrêt de la PAC (en °C)
        private const double f_aux = 0.33;

        // Initialisation des variables

        private double[] Vp_i;                   // Volume puisé (en L)
        private double Vp;                       // Volume puisé cumulé (en L)

        private double[] Qw_sto_unit_i;             // demande de puisage (en Wh)
        private double[] Qw_sto_unit_report_i;      // energie avec report de consigne (en Wh)
        private int Nbh_report;                     // nombre de heure de report
        private double Qw_sto_unit_report_h_moins_1;// energie ECS par unite  non prélevé à h-1 en Wh

        private int i = 0;                          // Boucle permettant d'atteindre Tcons avant le puisage
        private double Nb_iter;                     // Indice de boucle évoluant entre 1 et du volume total de stockage divisé par le volume le plus petit des ballons de stockage

        private double[] Tz_strat_h_moins_1;     // Temperature de la basse zone stratifiée 2 (en °C)
        private double[] Tz_strat_h_moins_2;     // Temperature de la basse zone stratifiée 2 (en °C)
        private double[] Tz_stock_h_moins_1;     // Temperature de la basse zone stockage 2 (en °C)
        private double[] Tz_stock_h_moins_2;     // Temperature de la basse zone stockage 2 (en °C)
        private double[] Vz_strat;              // Volume de la zone stratifiée (en L)
        private double[] Vz_stock;              // Volume de la zone stockage (en L)
        private double Vz_min;                  // Volume minimal de la zone stratifiée

        private double UA_stock_utile;          // Coefficient de déperdition thermique du ballon de stockage (en W/K)
        private double[] Uz_stock;              // Coefficient de déperdition thermique de la zone de stockage (en W/K)
        private double UA_strat_utile;          // Coefficient de déperdition thermique du ballon stratifié (en W/K)
        private double[] Uz_strat;              // Coefficient de déperdition thermique de la zone stratifiée (en W/K)

        private double[] Pez_stock;        // Puissance de pertes par la zone stockage h (en W)
        private double[] Pez_stock_h_moins_1;   // Puissance de pertes par la zone stockage h-1 (en W)
        private double[] Pez_strat;             // Puissance de pertes par la zone stratifiée h (en W)
        private double[] Pez_strat_h_moins_1;   // Puissance de pertes par la zone stratifiée h-1 (en W)

        private double[,] Tz_strat_i;            // Température de la zone stratifiée (en °C)
        private double[,] Tz_stock_i;            // Température de la zone stockage (en °C)

        private double Qw_sto_unit_report;      // Demande totale de report (en Wh)
        private double[] Tz_strat;              // Température de la zone stratifiée (en °C)
        private double[] Tz_stock;              // Température de la zone stockage (en °C)
        private double Pe_stock;            // Puissance de pertes par la zone stockage (en W)
        private double Pe_strat;             // Puissance de pertes par la zone stratifiée (en W)
        private double Qreq_strat_PAC;            // Puissance échangée par la PAC pour le ballon stratifié (en W)
        private double Qreq_stock_PAC;         // Puissance échangée par la PAC pour le ballon de service (en W)
        private double Qreq_strat_app;         // Puissance échangée par l'appoint pour le ballon stratifié (en W)
        #endregion


        // Pour la boucle solaire
        #region
        // Constantes pour la boucle solaire :
        public const double Rho_wg = 1.039;  // Masse volumique du fluide boucle capteur (en kg/L)
        public const double C_wg = 1.038;    // Chaleur massique du fluide boucle capteur (en Wh/kg.K)

        private const double hre = 5.5; // Coefficient d'échange radiatif pour le capteur solaire vers le fluide (en W/m²)

        // Initialisation des variables
        private double Tentree_capteur;      // Température entrée du capteur (en °C)
        private double Tsortie_capteur;      // Température sortie du capteur (en °C)
        private double Dv_boucle_sol;        // Débit volumique dans la bouche solaire (en L/min)
        private double Qer_star;             // Réémission thermique des panneaux (en W/m²)
        private double Tsortie_boucle_sol;   // Température sortie boucle solaire (en °C)
        #endregion

        // Pour la PAC
        #region
        // Constantes pour la PAC :
        public const double COP_util_max = 3.4; //valeur de perf utile maximale du tableau de performance
        public const double Theta_min_am = -10;  // Borne inférieure température d'air extérieur de fonctionnement (en °C)
        public const double Theta_max_am = 75;  // Borne supérieure température d'air extérieur de fonctionnement (en °C)

        // Initialisation des variables
        private double Tcharge_PAC; // Taux de charge de la PAC (en -)
        private double COP_pc;             // COP de la PAC à charge partielle (en -)
        private double Pabs_pc;            // Puissance absorbée par la PAC à charge partielle (en W)
        private double Paux;            // Puissance absorbée par la PAC : minimale au démarrage (en W)
        private double Qreq_act;            // Puissance requise en entrée de la PAC ramenée à un appareil (en W)

        private double Tsortie_PAC_h_moins_1;// Température de sortie de la boucle capteur h-1 (en °C)
        private double Tsortie_PAC;          // Température de sortie de la boucle capteur h (en °C)
        private double Tcharge_PAC_h_moins_1;// Taux de charge de la PAC h-1 (en -)

        private double Qcons_PAC_strat;    // Consommation de la PAC par le poste ECS stratifié (en Wh)
        private double Qfou_PAC_strat;     // Puissance fournie brute au ballon tamponné ramenée à un appareil par la PAC (en W)
        private double Tcharge_PAC_strat;  // Taux de charge de la boucle capteur pour alimenter le ballon tamponné (en W)
        private double Phi_sout_PAC_strat; // Puissance soutirée à la boucle sol par la PAC (en W)
        private double Waux_pro_PAC_strat;// Auxiliaires de l'ECS associé à la PAC pour le ballon tamponné (en Wh)
        private double Qcons_PAC_stock;    // Consommation de la PAC par le poste ECS stockage (en Wh)
        private double Qcons_PAC;    // Consommation de la PAC par le poste ECS stockage (en Wh)
        private double Qfou_PAC;     // Puissance fournie brute par la PAC (en W)
        private double Qfou_PAC_stock;  // Puissance fournie brute au ballon de service ramenée à un appareil par la PAC (en W)
        private double Tcharge_PAC_stock;  // Taux de charge de la PAC pour alimenter le ballon tamponné (en W)
        private double Phi_sout_PAC_stock; // Puissance soutirée à la boucle sol par la PAC (en W)
        private double Phi_sout_PAC;    // Puissance soutirée totale à la boucle sol par la PAC (en W)
        private double Waux_pro_PAC_stock;// Auxiliaires de l'ECS associé à la PAC pour le ballon de service (en Wh)
        private double Waux_pro_PAC;// Auxiliaires de l'ECS associé à la PAC pour le ballon de service  (en Wh)

        private double Rpuis_dispo;      // Puissance disponible sur la zone stockage après puisage en strat selon le taux de charge de la PAC (en %)
        #endregion

        #region
        protected int Ind_pivot_lign;
        protected int Ind_pivot_coll;
        protected const double Val_util_max = 4.7;
        protected const double Cnn_COP_am_10_moins5 = 0.7;   // Coeff COP_am_-10_-5
        protected const double Cnn_COP_am_10_0 = 0.8; // Coeff COP_am_-10_0
        protected const double Cnn_COP_am_10_20 = 1.2; // Coeff COP_am_-10_20
        protected const double Cnn_COP_am_10_50 = 1.8; // Coeff COP_am_-10_50
        protected const double Cnn_COP_av_35_25 = 1.1; // Coeff COP_av_35_25
        protected const double Cnn_COP_av_35_45 = 0.8; // Coeff COP_av_35_45
        protected const double Cnn_COP_av_35_55 = 0.6400000000000001; // Coeff COP_av_35_55
        protected const double Cnn_COP_av_35_65 = 0.5120000000000001; // Coeff COP_av_35_65

        protected const double Cnn_Pabs_am_10_moins5 = 0.8;   // Coeff Pabs_am_-10_-5
        protected const double Cnn_Pabs_am_10_0 = 0.9; // Coeff Pabs_am_-10_0
        protected const double Cnn_Pabs_am_10_20 = 1.1; // Coeff Pabs_am_-10_20
        protected const double Cnn_Pabs_am_10_50 = 1.4; // Coeff Pabs_am_-10_50
        protected const double Cnn_Pabs_av_35_25 = 1.09; // Coeff Pabs_av_35_25
        protected const double Cnn_Pabs_av_35_45 = 0.9; // Coeff Pabs_av_35_45
        protected const double Cnn_Pabs_av_35_55 = 0.8235; // Coeff Pabs_av_35_55
        protected const double Cnn_Pabs_av_35_65 = 0.7493850000000001; // Coeff Pabs_av_35_65
        protected double[,] _TableauPabs = null;
        protected double[,] _TableauPerformance = null;
        protected double[,] _TableauCOR = null;
        #endregion

        #region
        private double Tentree_PAC;          // Température d'entrée de la boucle capteur h (en °C)

        public Jalvaviksystem_SS_Moteur_ECS()
        {
            drapeau_Q_cef_ECS = 0;
            Q_Cef_Ecs = new RT_Consommations_Energies();

            T_Simul = Cadenceur.T_Simul.Valeur;
            ISortieMoteur<RT_Mois> MOIS = Cadenceur.IMOIS;
            ISortieMoteur<int> Heure = Cadenceur.Heure_Legal;
        }

        ~Jalvaviksystem_SS_Moteur_ECS()
        {
            Q_Cef_Ecs = null;
        }
        #endregion

        #region Initialisations
        #region Stockage
        private void Initialise_Ballons_Stockage()
        {
            Vz_strat = new double[5];
            Vz_stock = new double[5];
            // Zones 1 and 2 hold 67% of the stratified volume and zones 3 and 4 hold 33%, so the
            // four add up to Vtot_strat. Index 0 is unused in all zone arrays.
            Vz_strat[1] = 0.6699999999999999 * _Data.Vtot_strat / 2;
            Vz_strat[2] = Vz_strat[1];
            Vz_strat[3] = 0.33 * _Data.Vtot_strat / 2;
            Vz_strat[4] = Vz_strat[3];
            for (int j = 1; j < 5; j++)
            {
                Vz_stock[j] = _Data.Vtot_stock / 4;
            }

            Vz_min = Math.Min(Vz_strat[1], Vz_strat[4]);
            Vz_min = Math.Min(Vz_min, Vz_stock[1]);
            // Example: 300 L strat and 200 L stock give Vz_min = 49.5 L and Nb_iter = floor(500 /
            // 49.5) = 10. The number of draw-off steps, and so the drawn volume, stays close to
            // the total stored volume.
            Nb_iter = Math.Floor((_Data.Vtot_strat + _Data.Vtot_stock) / Vz_min);

            // Initialiser zones à 55 °C
            Tz_strat = new double[5];
            Tz_stock = new double[5];
            Tz_strat_h_moins_1 = new double[5];
            Tz_strat_h_moins_2 = new double[5];
            Tz_stock_h_moins_1 = new double[5];
            Tz_stock_h_moins_2 = new double[5];
            for (int i = 1; i < 5; i++)
            {
                Tz_strat[i] = Tcons_ball;
                Tz_strat_h_moins_1[i] = Tcons_ball;
                Tz_strat_h_moins_2[i] = Tcons_ball;
                Tz_stock[i] = Tcons_ball;
                Tz_stock_h_moins_1[i] = Tcons_ball;
                Tz_stock_h_moins_2[i] = Tcons_ball;
            }

            Uz_stock = new double[5];
            Uz_strat = new double[5];
            //test pour statut UA
            switch (_Data.Statut_UA_stock)
            {
                case E_Statut_UA_stock.Justifiee:
                    // A justified UA is increased by 10%, and a certified one is used as given.
                    UA_stock_utile = _Data.UA_stock * 1.100;
                    break;
                case E_Statut_UA_stock.Certifiee:
                    UA_stock_utile = _Data.UA_stock;
                    break;
                default: throw new Exception(string.Format("Statut_UA_stock non valide dans {0}. Voulu : 0 (Justifiée) ou 1 (Certifiée).", _Data.Name));
            }
            for (int j = 1; j < 5; j++)
            {
                // Losses are shared between zones in proportion to volume. Example: 2 W/K over
                // four equal zones gives 0.5 W/K each.
                Uz_stock[j] = UA_stock_utile * Vz_stock[j] / _Data.Vtot_stock;
            }
            switch (_Data.Statut_UA_strat)
            {
                case E_Statut_UA_strat.Justifiee:
                    UA_strat_utile = _Data.UA_strat * 1.100;
                    break;
                case E_Statut_UA_strat.Certifiee:
                    UA_strat_utile = _Data.UA_strat;
                    break;
                default: throw new Exception(string.Format("Statut_UA_strat non valide dans {0}. Voulu : 0 (Justifiée) ou 1 (Certifiée).", _Data.Name));
            }
            for (int j = 1; j < 5; j++)
            {
                Uz_strat[j] = UA_strat_utile * Vz_strat[j] / _Data.Vtot_strat;
            }
            Pez_strat = new double[5];
            Pez_strat_h_moins_1 = new double[5];

            Pez_stock = new double[5];
            Pez_stock_h_moins_1 = new double[5];

            Pe_strat = 0;
            Pe_stock = 0;
            for (int j = 1; j < 5; j++)
            {
                // The first-hour losses are taken at 50 °C, and Calcul_pertes_stockage keeps them
                // while T_Simul is 0.
                Pez_strat[j] = Uz_strat[j] * (50 - Theta_amb);
                Pe_strat += Pez_strat[j];
                Pez_strat_h_moins_1[j] = Pez_strat[j];

                Pez_stock[j] = Uz_stock[j] * (50 - Theta_amb);
                Pe_stock += Pez_stock[j];
                Pez_stock_h_moins_1[j] = Pez_stock[j];
            }

            Nbh_report = 0;
        }
        private void Init_OnNewHour_Ballons_Stockage()
        {

            Tz_stock_h_moins_2 = Tz_stock_h_moins_1;
            Tz_stock_h_moins_1 = (double[])Tz_stock.Clone();
            Pez_stock_h_moins_1 = (double[])Pez_stock.Clone();

            Tz_strat_h_moins_2 = Tz_strat_h_moins_1;
            Tz_strat_h_moins_1 = (double[])Tz_strat.Clone();
            Pez_strat_h_moins_1 = (double[])Pez_strat.Clone();

            // Energy not delivered in the previous hour is added to the next draw-off.
            Qw_sto_unit_report_h_moins_1 = Qw_sto_unit_report;//report heure précédente
        }
        /// <summary>
        /// Draws the hour's hot-water demand, plus any energy carried over from the previous hour,
        /// out of the top of the stratified tank in steps. Each step moves at most Vz_min litres
        /// through both tanks as plug flow. Column 0 of Tz_*_i holds the state at the end of the
        /// previous hour. Each later column is the state after one step.
        /// </summary>
        private void Calcul_puisage_ECS(double Qreq_ecs, double Tecs_max_gen)
        {
            // Sized Nb_iter + 3 because the loop can end with i = floor(Nb_iter) + 1, writes
            // Qw_sto_unit_i[i + 1], and Calcul_temperatures_apres_apports_PAC_et_pertes later adds
            // one more column.
            Qw_sto_unit_i = new double[(int)Nb_iter + 3];
            Qw_sto_unit_report_i = new double[(int)Nb_iter + 3];
            Vp_i = new double[(int)Nb_iter + 3];
            Tz_stock_i = new double[5, (int)Nb_iter + 3];
            Tz_strat_i = new double[5, (int)Nb_iter + 3];


            Qw_sto_unit_i[1] = Qreq_ecs + Qw_sto_unit_report_h_moins_1;//demande de puisage issue de l'heure précédente

            Vp = 0;

            for (int j = 1; j < 5; j++)
            {
                Tz_stock_i[j, 0] = Tz_stock_h_moins_1[j];
                Tz_strat_i[j, 0] = Tz_strat_h_moins_1[j];
            }

            // i is a class field shared with Calcul_melange_zones and the later temperature and
            // demand methods. After this method it points at the last draw-off column, and the
            // later steps index from it.
            i = 0;
            do
            {
                i++;
                // Water is drawn only while the top zone is at or above the generator's maximum
                // outlet temperature. Otherwise the whole remaining demand is carried forward.
                if (Tz_strat_i[4, i - 1] >= Tecs_max_gen)
                {
                    // Volume in litres is energy divided by C_w times the temperature rise, taking
                    // Rho_w = 1 kg/L. Example: 2000 Wh with the top at 55 °C and cold water at 10
                    // °C gives 2000 / (1.163 × 45) ≈ 38.2 L. Capping at Vz_min keeps Vz − Vp_i
                    // non-negative for every zone in both tanks.
                    Vp_i[i] = Math.Min(Qw_sto_unit_i[i] / (C_w * (Tz_strat_i[4, i - 1] - Teau.Valeur)), Vz_min);
                    // What one step cannot supply is passed to the next step, and after the last
                    // step it is passed to the next hour.
                    Qw_sto_unit_report_i[i] = Qw_sto_unit_i[i] - C_w * Vp_i[i] * (Tz_strat_i[4, i - 1] - Teau.Valeur);
                }
                else
                {
                    Vp_i[i] = 0;
                    Qw_sto_unit_report_i[i] = Qw_sto_unit_i[i];
                }

                // Calculer zones apres puisage
                Tz_strat_i[1, i] = (Tz_strat_i[1, i - 1] * (Vz_strat[1] - Vp_i[i]) + Tz_stock_i[4, i - 1] * Vp_i[i])
                    / Vz_strat[1];
                // Stock zone 1 takes mains water at Teau. The strat zone 1 line just above takes
                // water from stock zone 4, so the storage tank feeds the bottom of the stratified
                // tank.
                Tz_stock_i[1, i] = (Tz_stock_i[1, i - 1] * (Vz_stock[1] - Vp_i[i]) + Teau.Valeur * Vp_i[i])
                    / Vz_stock[1];

                // Each upper zone takes Vp_i litres from the zone below, using values from the
                // previous column, so the order in which zones are updated within a step does not
                // matter.
                for (int j = 2; j < 5; j++)
                {
                    Tz_strat_i[j, i] = (Tz_strat_i[j, i - 1] * (Vz_strat[j] - Vp_i[i]) + Tz_strat_i[j - 1, i - 1] * Vp_i[i])
                        / Vz_strat[j];
                    Tz_stock_i[j, i] = (Tz_stock_i[j, i - 1] * (Vz_stock[j] - Vp_i[i]) + Tz_stock_i[j - 1, i - 1] * Vp_i[i])
                        / Vz_stock[j];

                }

                Vp = Vp + Vp_i[i];

                // Calcul des melanges de zones (zones remontées et descendues mélangées)
                Tz_strat_i = Calcul_melange_zones(Tz_strat_i, Vz_strat);
                Tz_stock_i = Calcul_melange_zones(Tz_stock_i, Vz_stock);

                // Any unmet energy becomes the demand of the next step.
                Qw_sto_unit_i[i + 1] = Qw_sto_unit_report_i[i];

            } while (i <= Nb_iter & Qw_sto_unit_report_i[i] > 0);
            {
                // Calcul des melanges de zones (zones remontées et descendues mélangées)
                Tz_strat_i = Calcul_melange_zones(Tz_strat_i, Vz_strat);
                Tz_stock_i = Calcul_melange_zones(Tz_stock_i, Vz_stock);
            }

            // Leftovers of 0.1 Wh or less do not count as an hour with unmet demand.
            if (Qw_sto_unit_report_i[i] > 0.1)
            {
                Nbh_report++;
            }

            // Nbh_report is reset only in Initialise_Ballons_Stockage. It therefore counts every
            // hour with unmet demand since initialisation, whether or not those hours are
            // consecutive, and the 25th such hour stops the calculation.
            if (Nbh_report > 24)
            {
                throw new Exception(string.Format("La production ECS {0} ne peut pas fournir l'énergie requise. Vérifiez la saisie générale ainsi que le dimensionnement du système.", _Data.Name));

            }


            // Kept for Init_OnNewHour_Ballons_Stockage, which moves it to
            // Qw_sto_unit_report_h_moins_1 so that it is added to the next hour's demand.
            Qw_sto_unit_report = Qw_sto_unit_report_i[i];
        }
        /// <summary>
        /// Sorts zones 1..4 so that temperature never decreases upward (zone 1 is the bottom, zone
        /// 4 the top from which water is drawn). It works on column i of the array, and i is the
        /// class field, not a parameter, so callers must set i before calling. The array is changed
        /// in place and also returned.
        /// </summary>
        private double[,] Calcul_melange_zones(double[,] Tz_i, double[] Vz)
        {
            int j = 1;

            // The loop stops once the column is ordered. j moves past 4 only when no zone is
            // hotter than the one above it, so the j <= 4 guard ends the scan after a full pass
            // with no inversion.
            while (j <= 4 && !(Tz_i[1, i] <= Tz_i[2, i] && Tz_i[2, i] <= Tz_i[3, i] && Tz_i[3, i] <= Tz_i[4, i]))
            {
                // On ne teste que si j<4 (il y a au moins une zone au dessus de la jème), sinon on sort de la boucle
                if ((j + 1 <= 4) && (Tz_i[j, i] > Tz_i[j + 1, i]))
                {
                    // When zone j is hotter than zone j+1, the two are merged, and the merge grows
                    // upward while the volume-weighted mean is still hotter than the next zone.
                    // Example with volumes 100, 100, 50 at 60, 40, 45 °C: the mean of the first
                    // two is 50, which is above 45, so all three take (6000+4000+2250)/250 = 49
                    // °C.
                    if ((j + 2 <= 4) && (Vz[j] * Tz_i[j, i] + Vz[j + 1] * Tz_i[j + 1, i]) / (Vz[j] + Vz[j + 1]) > Tz_i[j + 2, i])
                    {
                        if ((j + 3 <= 4) && (Vz[j] * Tz_i[j, i] + Vz[j + 1] * Tz_i[j + 1, i] + Vz[j + 2] * Tz_i[j + 2, i]) / (Vz[j] + Vz[j + 1] + Vz[j + 2]) > Tz_i[j + 3, i])
                        {
                            Tz_i[j, i] = Tz_i[j + 1, i] = Tz_i[j + 2, i] = Tz_i[j + 3, i] = (Vz[j] * Tz_i[j, i] + Vz[j + 1] * Tz_i[j + 1, i] + Vz[j + 2] * Tz_i[j + 2, i] + Vz[j + 3] * Tz_i[j + 3, i])
                                / (Vz[j] + Vz[j + 1] + Vz[j + 2] + Vz[j + 3]);
                            // Each merge can create a new inversion lower down, so the scan starts
                            // again from the bottom.
                            j = 1;
                        }
                        else
                        {
                            Tz_i[j, i] = Tz_i[j + 1, i] = Tz_i[j + 2, i] = (Vz[j] * Tz_i[j, i] + Vz[j + 1] * Tz_i[j + 1, i] + Vz[j + 2] * Tz_i[j + 2, i])
                                / (Vz[j] + Vz[j + 1] + Vz[j + 2]);
                            j = 1;
                        }
                    }
                    else
                    {
                        Tz_i[j, i] = Tz_i[j + 1, i] = (Vz[j] * Tz_i[j, i] + Vz[j + 1] * Tz_i[j + 1, i]) / (Vz[j] + Vz[j + 1]);
                        j = 1;
                    }
                }
                else
                {
                    j = j + 1;
                }

            }
            return Tz_i;
        }
        private void Calcul_pertes_stockage()
        {
            if (T_Simul == 0) { }
            else
            {
                Pe_strat = 0;
                Pe_stock = 0;

                for (int j = 1; j < 5; j++)
                {
                    Pez_strat[j] = Uz_strat[j] * (Tz_strat_h_moins_1[j] - Theta_amb);
                    Pe_strat += Pez_strat[j];

                    Pez_stock[j] = Uz_stock[j] * (Tz_stock_h_moins_1[j] - Theta_amb);
                    Pe_stock += Pez_stock[j];
                }
            }
        }
        /// <summary>
        /// Heat-pump demand for the stratified tank, in Wh for the hour. Nothing is asked when zone
        /// 1 at h−1 is already above the setpoint plus the drop its losses would cause.
        /// </summary>
        private void Calcul_puissance_requise_ballon_strat_PAC()
        {
            double Val_sum = 0;

            if (Tz_strat_h_moins_1[1] < Tcons_ball + Pez_strat_h_moins_1[1] / (C_w * Vz_strat[1]))
            {
                // Also needs a draw-off this hour, zone 1 below 50 °C, or zone 1 between 50 and 55
                // °C and warmer than two hours ago. The 50 °C threshold is 5 K below Tcons_ball.
                if ((Vp > 0 || Tz_strat_h_moins_1[1] < 50) || (50 < Tz_strat_h_moins_1[1] && Tz_strat_h_moins_1[1] < Tcons_ball && Tz_strat_h_moins_2[1] < Tz_strat_h_moins_1[1]))
                {
                    for (int j = 1; j < 5; j++)
                    {
                        Val_sum = Val_sum + Vz_strat[j] * Tz_strat_i[j, i] / _Data.Vtot_strat;
                    }

                    // Energy to bring the volume-weighted mean back to Tcons_ball, plus one hour
                    // of losses. Example: 300 L at a mean of 50 °C with 60 W of losses gives 1.163
                    // × 300 × 5 + 60 ≈ 1804 Wh. The floor at 0 covers tanks already above
                    // setpoint.
                    Qreq_strat_PAC = Math.Max(C_w * _Data.Vtot_strat * (Tcons_ball - Val_sum) + Pe_strat,0);
                }
                else
                {
                    Qreq_strat_PAC = 0;
                }
            }
            else
            {
                Qreq_strat_PAC = 0;
            }
        }
        private void Calcul_puissance_requise_ballon_stock_PAC()
        {
            double Val_sum = 0;

            if (Tz_stock_h_moins_1[1] < Tcons_ball + Pez_stock_h_moins_1[1] / (C_w * Vz_stock[1]))
            {
                if ((Vp > 0 || Tz_stock_h_moins_1[1] < 50) || (50 < Tz_stock_h_moins_1[1] && Tz_stock_h_moins_1[1] < Tcons_ball && Tz_stock_h_moins_2[1] < Tz_stock_h_moins_1[1]))
                {
                    for (int j = 1; j < 5; j++)
                    {
                        Val_sum = Val_sum + Vz_stock[j] * Tz_stock_i[j, i] / _Data.Vtot_stock;
                    }

                    Qreq_stock_PAC = Math.Max(C_w * _Data.Vtot_stock * (Tcons_ball - Val_sum) + Pe_stock,0);
                }
                else
                {
                    Qreq_stock_PAC = 0;
                }
            }
            else
            {
                Qreq_stock_PAC = 0;
            }
        }
        private void Calcul_temperatures_apres_apports_PAC_et_pertes()
        {

            // Opens a new column so that the draw-off state in column i − 1 stays available. The
            // backup step reads that column later.
            i = i + 1;

            // The heat pump heats only bottom zone 1. Losses are taken from every zone, using this
            // hour's values in W over one hour.
            Tz_strat_i[1, i] = Tz_strat_i[1, i - 1] + (Qfou_PAC_strat - Pez_strat[1]) / (C_w * Vz_strat[1]);
            Tz_stock_i[1, i] = Tz_stock_i[1, i - 1] + (Qfou_PAC_stock - Pez_stock[1]) / (C_w * Vz_stock[1]);

            for (int j = 2; j < 5; j++)
            {
                Tz_strat_i[j, i] = Tz_strat_i[j, i - 1] - Pez_strat[j] / (C_w * Vz_strat[j]);
                Tz_stock_i[j, i] = Tz_stock_i[j, i - 1] - Pez_stock[j] / (C_w * Vz_stock[j]);
            }

            // Calcul des melanges de zones avec apport
            Tz_strat_i = Calcul_melange_zones(Tz_strat_i, Vz_strat);
            Tz_stock_i = Calcul_melange_zones(Tz_stock_i, Vz_stock);

            // Printemps recupere valeur avant apport appoint et apres pertes ballon.
            for (int j = 1; j < 5; j++)
            {
                // Tz_stock keeps the state after the heat pump. The storage tank has no backup.
                Tz_stock[j] = Tz_stock_i[j, i];
            }
        }

        /// <summary>
        /// Backup demand covers only the top zones 3 and 4. It uses the same tests as the heat pump
        /// applied to zone 3, and no losses are added.
        /// </summary>
        private void Calcul_puissance_requise_ballon_strat_appoint()
        {
            double Val_sum = 0;

            if (Tz_strat_h_moins_1[3] < Tcons_ball + Pez_strat_h_moins_1[3] / (C_w * Vz_strat[3]))
            {
                if (Vp > 0 || Tz_strat_h_moins_1[3] < 50 || 50 < Tz_strat_h_moins_1[3] && Tz_strat_h_moins_1[3] < Tcons_ball && Tz_strat_h_moins_2[3] < Tz_strat_h_moins_1[3])
                {
                    for (int j = 3; j < 5; j++)
                    {
                        Val_sum = Val_sum + Vz_strat[j] * Tz_strat_i[j, i] / (Vz_strat[3] + Vz_strat[4]);
                    }

                    Qreq_strat_app = Math.Max(C_w * (Vz_strat[3] + Vz_strat[4]) * (Tcons_ball - Val_sum),0);
                }
                else
                {
                    Qreq_strat_app = 0;
                }
            }
            else
            {
                Qreq_strat_app = 0;
            }
        }
        private void Calcul_temperatures_apres_apports_appoint()
        {
            // Backup heat enters zone 3 only. The mixing that follows spreads it upward if zone 3
            // becomes hotter than zone 4.
            Tz_strat_i[3, i] = Tz_strat_i[3, i] + Qfou_app_strat / (C_w * Vz_strat[3]);

            // Calcul des melanges de zones avec appoint
            Tz_strat_i = Calcul_melange_zones(Tz_strat_i, Vz_strat);

            // Printemps recupere valeur après appoint ballon
            for (int j = 1; j < 5; j++)
            {
                Tz_strat[j] = Tz_strat_i[j, i];
            }
        }

        #endregion

        #region PAC

        public int Id_Parent_Production_Stockage
        {
            get;
            set;
        }

        public int[] Id_Mas
        {
            get;
            set;
        }

        public int Id_Ori
        {
            get;
            set;
        }

        public double Isr_star
        {
            get;
            set;
        }

        public IMoteur_Masque_Collection Masque_Collection
        {
            get;
            set;
        }
        public double p_p
        {
            get;
            internal set;
        }

        public double p_sol
        {
            get;
            internal set;
        }
        #endregion

        #region boucle

        #region initialisations
        private void Initialise_Boucle_Solaire()
        {
            //Initialisations des variables :fonct
            Dv_boucle_sol = ((_Data.Rdim + 1) * 1000); // en L/min
        }

        private void Init_OnNewHour_Boucle_Solaire()
        {
        }
        #endregion


        #region Methode de calcul 
        [RT_SortieClimat(RT_Types_SortiesClimat.Hauteur_soleil)]
        public ISortieMoteur<double> Hauteur_soleil
        {
            get;
            set;
        }

        [RT_SortieClimat(RT_Types_SortiesClimat.Vitesse_vent)]
        public ISortieMoteur<double> V_vent
        {
            get;
            set;
        }

        [RT_SortieClimat(RT_Types_SortiesClimat.Temperature_ciel)]
        public ISortieMoteur<double> Te_ciel
        {
            get;
            set;
        }

        [RT_SortieClimat(RT_Types_SortiesClimat.Temperature_exterieure_RT2012)]
        public ISortieMoteur<double> Theta_ext
        {
            get;
            set;
        }

        [RT_SortieClimat(RT_Types_SortiesClimat.Theta_eau_froide)]
        public ISortieMoteur<double> Teau
        {
            get;
            set;
        }

        /// <summary>
        /// Returns the solar-loop outlet temperature, which is used as the heat pump's upstream
        /// temperature. The loop inlet is the heat-pump outlet from the previous hour, so
        /// Init_OnNewHour_PAC must run first.
        /// </summary>
        private double Calcul_boucle_solaire()
        {
            // Pipe losses are split evenly between the inlet and outlet legs, with Ue/2 on each
            // side.
            Tentree_capteur = Tsortie_PAC_h_moins_1 - _Data.Ue * (Tsortie_PAC_h_moins_1 - Theta_ext.Valeur) / (2 * Dv_boucle_sol * Rho_wg * C_wg);


             // acos fonction trigo valeur max 1 si 0 en éclairement direct (hauteur du soleil)
            if (Hauteur_soleil.Valeur > 0.01)
            {
                Qer_star = 0;
            }
            else
            {
                // Night-time re-emission to the sky only, scaled by the tilt cosine and clipped at
                // 0 for collectors facing downward.
                Qer_star = hre * (Te_ciel.Valeur - Theta_ext.Valeur) * Math.Max(Math.Cos(_Data.Beta), 0);
            }


            // The collector energy balance is solved for the outlet temperature. Absorbed solar
            // gain on the unmasked area, with Rat_capt_masq in percent, minus a wind-dependent
            // loss is added to the heat carried in by the fluid. The half-inlet terms in the
            // numerator and denominator come from using the mean fluid temperature.
            Tsortie_capteur = (_Data.S_capteur * (1 - (_Data.Rat_capt_masq / 100)) * (Qer_star + Isr_star * _Data.Eta_0 * _Data.K_theta * (1 - _Data.bu * V_vent.Valeur)) + _Data.S_capteur * (_Data.b1 + _Data.b2 * V_vent.Valeur) * (Theta_ext.Valeur - (Tentree_capteur / 2)) +
                Dv_boucle_sol * Rho_wg * C_wg * Tentree_capteur) /
                (Dv_boucle_sol * Rho_wg * C_wg + (_Data.b1 + _Data.b2 * V_vent.Valeur) * _Data.S_capteur / 2);
            Tsortie_boucle_sol = Tsortie_capteur - _Data.Ue * (Tsortie_capteur - Theta_ext.Valeur) / (2 * Dv_boucle_sol * Rho_wg * C_wg);


            return Tsortie_boucle_sol;
        } 
        #endregion

        #endregion

        #region PAC

        public double[] TableauValTempAmont { get; private set; }
        public double[] TableauValTempAval { get; private set; }
        public double[,] TableauPerformance { get; private set; } // Matrice des COP, 5 lignes (Théta_am) et 5 colonnes (Theta_av)
        public double[,] TableauPabs { get; private set; } //Matrice de puissance nominale absorbée pour la PAC à une valeur par ligne (Theta_Amont) et par colonne (Theta_Aval)

        #region Initialisations
        /// <summary>
        /// Order matters: the matrices must be read and checked before the tables are built, and
        /// Paux reads the built Pabs pivot.
        /// </summary>
        private void Initialise_PAC()
        {
            InitialiserMatriceDepuisEntree();
            VerifierEntree();

            TableauValTempAmont = new double[] { -6.5, -1.5, 8.5, 18.5, 48.5 };
            TableauValTempAval = new double[] { 23.5, 32.5, 42.5, 51, 60 };

            // Initialisations des matrices de performance et de puissance absorbée (5 colonnes par 5 lignes)
            TableauPerformance = new double[5, 5];
            TableauPabs = new double[5, 5];

            Construire_Matrices_COP_Pabs();

            // Calcul de Paux
            double Tau_h;
            switch (_Data.Statut_Taux)
            {
                case E_Valeur_Certifie_Justifiee_Defaut.Certifie: Tau_h = _Data.Taux; break;
                case E_Valeur_Certifie_Justifiee_Defaut.Justifie: Tau_h = _Data.Taux * 1.100; break;
                case E_Valeur_Certifie_Justifiee_Defaut.Defaut: Tau_h = 0.02; break;
                default: throw new Exception(string.Format("Statut_Taux non valide dans {0}. Voulu : 0 (Certifie) ou 1 (Justifie) ou 2 (Par défaut).", _Data.Name));
            }
            // Paux is the standby power in W, taken as a share of the pivot Pabs. Example: 2000 W
            // with the default share of 0.02 gives 40 W. A justified share is increased by 10% and
            // a certified one is used as given.
            Paux = TableauPabs[Ind_pivot_lign, Ind_pivot_coll] * Tau_h;
        }

        /// <summary>
        /// At the first hour there is no previous state, so the loop starts at the outdoor
        /// temperature with the heat pump off.
        /// </summary>
        private void Init_OnNewHour_PAC()
        {
            if (Cadenceur.T_Simul.Valeur == 0)
            {
                Tsortie_PAC_h_moins_1 = Theta_ext.Valeur;
                Tcharge_PAC_h_moins_1 = 0;
            }
            else
            {
                // Valeurs de Tsortie_PAC_h_moins_1 et Tcharge_PAC_h_moins_1 
                // récupérées de l'heure précédente
                Tsortie_PAC_h_moins_1 = Tsortie_PAC;
                Tcharge_PAC_h_moins_1 = Tcharge_PAC;
            }
        }


        #endregion

        #region méthodes de calcul (pour que je s'y retrouve)

        /// <summary>
        /// Calcul de la puissance fournie pour le scenario chauffage + ECS combinés
        /// </summary>
        /// <param name="ipQreq"></param>
        /// <param name="ipTheta_aval"></param>
        /// <param name="ipTheta_amont"></param>
        private void Calcul_puissance_fournie_PAC_ECS(double ipQreq, double ipTheta_aval, double ipTheta_amont)
        {
            // On ramene la puissance requise à un appareil
            Qreq_act = ipQreq / _Data.Rdim;

            double Tcharge_p_partielle, Pelec_p_partielle;
            double Qfou_p_partielle;
            if (Qreq_act == 0 || ipTheta_amont < Theta_min_am || ipTheta_amont > Theta_max_am)
            {
                Qfou_p_partielle = 0;
                Tcharge_p_partielle = 0;
                Pelec_p_partielle = Paux;
            }
            else
            {
                // Calcul Performance de l'appareil
                COP_pc = interpolerDepuisMatriceAvalAmont(TableauPerformance, ipTheta_amont, ipTheta_aval);

                // Calcul Puissance absorbée nominal
                Pabs_pc = interpolerDepuisMatriceAvalAmont(TableauPabs, ipTheta_amont, ipTheta_aval);

                double Qfou_p_max = Pabs_pc * COP_pc;

                Qfou_p_partielle = Math.Min(Qreq_act, Qfou_p_max); //Ce min entraine une valeur identique autant en scen chauff qu'en scen ECS 
                Tcharge_p_partielle = Qfou_p_partielle / Qfou_p_max;

                // Calcul de la puissance électrique absorbée à charge partielle :
                // Pabs_call et Pabs
                double Pabs_call = Qfou_p_max * 1;
                double Pabs = Pabs_pc - Paux;
                double Tau_Cop = Qfou_p_max / Pabs;
                double K10 = 1 * Pabs * 1 / (1 * Pabs_pc - 1 * Paux);
                double Cop10_part1 = Tau_Cop * K10;
                double Pelec_decc = Pabs_call / Cop10_part1;

                //="=hypothèse le système fonctionne en continu ce qui représente un surdimensionnement du système pour des puissances très faibles;calcul de la demi-heure (contribution alimentation électrique)"
                double Pelec_PAC_decc = Pelec_decc * (1 - ((1 - Tcharge_p_partielle) / 1));

                // "=hypothèse le système fonctionne en continu ce qui représente un surdimensionnement du système pour des puissances très faibles;calcul de la demi-heure (contribution compressseur ++)");
                double Dfou0 = _listeCorrespondanceTypoEmetteurDfou0[_Data.Typo_Emetteur_Ch];
                double Pelec_PAC_grand = Pelec_decc * (0.5 * Tcharge_p_partielle * (1 - Tcharge_p_partielle)) / Dfou0;

                // "=Calcul de la puissance électrique absorbée par la PAC en régime continu(fonctionnement, masse plus forte et dégivrage hors pétrie en sortie de calcul)"
                Pelec_p_partielle = Pelec_PAC_decc + Pelec_PAC_grand + Paux;
            }
            Qcons_PAC = (_Data.Rdim) * Pelec_p_partielle;
            Qfou_PAC = _Data.Rdim * Qfou_p_partielle;
            Tcharge_PAC = Tcharge_p_partielle;

            Pmax = Qfou_p_partielle;

            // Calcul de la puissance soutirée sur la boucle sol
            Phi_sout_PAC = (_Data.Rdim) * Math.Max(0, Qfou_p_partielle - Pelec_p_partielle);

            // Calcul de la consommation d'auxiliaires (en Wh)
            Waux_pro_PAC = 0;

            // Température de sortie de la boucle sol via la PAC
            Tsortie_PAC = ipTheta_amont - Phi_sout_PAC / (Dv_boucle_sol * Rho_wg * C_wg);
        }

        /// <summary>
        /// Calcul de la puissance fournie pour le ballon tamponné
        /// </summary>
        /// <param name="aQreq"></param>
        /// <param name="aTheta_aval"></param>
        /// <param name="aTheta_amont"></param>
        private void Calcul_puissance_fournie_ballon_strat_PAC(double aQreq, double aTheta_aval, double aTheta_amont)
        {
            // On ramene la puissance requise à un appareil
            Qreq_act = aQreq / _Data.Rdim;

            double Tcharge_p_partielle, Pelec_p_partielle;
            double Qfou_p_partielle;
            // Outside −10…75 °C upstream, or with no demand, the heat pump supplies nothing but
            // still draws Paux. The standby power is counted here once per hour.
            if (Qreq_act == 0 || aTheta_amont < Theta_min_am || aTheta_amont > Theta_max_am)
            {
                Qfou_p_partielle = 0;
                Tcharge_p_partielle = 0;
                Pelec_p_partielle = Paux;
            }
            else
            {
                // Calcul Performance de l'appareil
                COP_pc = interpolerDepuisMatriceAvalAmont(TableauPerformance, aTheta_amont, aTheta_aval);

                // Calcul Puissance absorbée nominal
                Pabs_pc = interpolerDepuisMatriceAvalAmont(TableauPabs, aTheta_amont, aTheta_aval);

                // Qfou_p_max is the full-load output at the current temperatures. Demand above it
                // is clipped, so Tcharge_p_partielle stays in [0, 1].
                double Qfou_p_max = Pabs_pc * COP_pc;

                Qfou_p_partielle = Math.Min(Qreq_act, Qfou_p_max); //Ce min entraine une valeur identique autant en scen chauff qu'en scen ECS 
                Tcharge_p_partielle = Qfou_p_partielle / Qfou_p_max;

                // Calcul de la puissance électrique absorbée à charge partielle :
                // Pabs_call et Pabs
                double Pabs_call = Qfou_p_max * 1;
                // K10 equals 1 whenever Pabs is non-zero, so Pelec_decc reduces to Pabs_pc − Paux.
                double Pabs = Pabs_pc - Paux;
                double Tau_Cop = Qfou_p_max / Pabs;
                double K10 = 1 * Pabs * 1 / (1 * Pabs_pc - 1 * Paux);
                double Cop10_part1 = Tau_Cop * K10;
                double Pelec_decc = Pabs_call / Cop10_part1;

                //="=hypothèse le système fonctionne en continu ce qui représente un surdimensionnement du système pour des puissances très faibles;calcul de la demi-heure (contribution alimentation électrique)"
                double Pelec_PAC_decc = Pelec_decc * (1 - ((1 - Tcharge_p_partielle) / 1));

                // "=hypothèse le système fonctionne en continu ce qui représente un surdimensionnement du système pour des puissances très faibles;calcul de la demi-heure (contribution compressseur ++)");
                double Pelec_PAC_grand = Pelec_decc * (0.5 * Tcharge_p_partielle * (1 - Tcharge_p_partielle)) / 26;

                // The cycling term Tcharge × (1 − Tcharge) / 2 is zero at no load and at full load
                // and is largest at half load. Example: Pelec_decc 1000 W at load 0.5 gives 1000 ×
                // 0.125 / 26 ≈ 4.8 W.
                Pelec_p_partielle = Pelec_PAC_decc + Paux + Pelec_PAC_grand;


            }
            Qcons_PAC_strat = (_Data.Rdim) * Pelec_p_partielle;
            Qfou_PAC_strat = _Data.Rdim * Qfou_p_partielle;

            Tcharge_PAC_strat = Tcharge_p_partielle;
            // Rpuis_dispo is the share of heat-pump capacity left for the storage tank in the same
            // hour. Example: a strat load of 0.7 leaves 0.3.
            Rpuis_dispo = 1 - Tcharge_PAC_strat;

            // Calcul de la puissance soutirée sur la boucle sol
            Phi_sout_PAC_strat = (_Data.Rdim) * Math.Max(0, Qfou_p_partielle - Pelec_p_partielle);

            // Calcul de la consommation d'auxiliaires (en Wh)
            Waux_pro_PAC_strat = Tcharge_p_partielle * _Data.Pcirc_second;

        }

        /// <summary>
        /// Calcul de la puissance fournie pour le ballon de service
        /// </summary>
        /// <param name="aQreq"></param>
        /// <param name="aTheta_aval"></param>
        /// <param name="aTheta_amont"></param>
        private void Calcul_puissance_fournie_ballon_stock_PAC(double aQreq, double aTheta_aval, double aTheta_amont)
        {
            // On ramene la puissance requise à un appareil
            Qreq_act = aQreq / _Data.Rdim;

            double Tcharge_p_partielle, Pelec_p_partielle;
            double Qfou_p_partielle;
            // With no capacity left, the storage call returns zero output and zero power. Paux is
            // not added here because the strat call has already counted it.
            if (Qreq_act == 0 || aTheta_amont < Theta_min_am || aTheta_amont > Theta_max_am || Rpuis_dispo == 0)
            {
                Qfou_p_partielle = 0;
                Tcharge_p_partielle = 0;
                Pelec_p_partielle = 0;
            }
            else
            {
                // Calcul Performance de l'appareil
                COP_pc = interpolerDepuisMatriceAvalAmont(TableauPerformance, aTheta_amont, aTheta_aval);

                // Calcul Puissance absorbée
                Pabs_pc = interpolerDepuisMatriceAvalAmont(TableauPabs, aTheta_amont, aTheta_aval);

                double Qfou_p_max = Pabs_pc * COP_pc;

                // Capacity is capped at what the strat tank left free.
                Qfou_p_partielle = Math.Min(Qreq_act, Rpuis_dispo * Qfou_p_max); //Ce min entraine une valeur identique autant en scen chauff qu'en scen ECS 
                Tcharge_p_partielle = Qfou_p_partielle / Qfou_p_max;

                // Calcul de la puissance électrique absorbée à charge partielle :
                // Pabs_call et Pabs
                double Pabs_call = Qfou_p_max * 1;
                double Pabs = Pabs_pc - Paux;
                double Tau_Cop = Qfou_p_max / Pabs;
                double K10 = 1 * Pabs * 1 / (1 * Pabs_pc - 1 * Paux);
                double Cop10_part1 = Tau_Cop * K10;
                double Pelec_decc = Pabs_call / Cop10_part1;

                //="=hypothèse le système fonctionne en continu ce qui représente un surdimensionnement du système pour des puissances très faibles;calcul de la demi-heure (contribution alimentation électrique)"
                double Pelec_PAC_decc = Pelec_decc * (1 - ((1 - Tcharge_p_partielle) / 1));

                // "=hypothèse le système fonctionne en continu ce qui représente un surdimensionnement du système pour des puissances très faibles;calcul de la demi-heure (contribution compressseur ++)");
                double Pelec_PAC_grand = Pelec_decc * (0.5 * Tcharge_p_partielle * (1 - Tcharge_p_partielle)) / 26;

                // "=Calcul de la puissance électrique absorbée par la PAC en régime continu(fonctionnement, masse plus forte et dégivrage hors pétrie en sortie de calcul)"
                Pelec_p_partielle = Pelec_PAC_decc + Pelec_PAC_grand;
            }
            Qcons_PAC_stock = (_Data.Rdim) * Pelec_p_partielle;
            Qfou_PAC_stock = _Data.Rdim * Qfou_p_partielle;

            // Tcharge_PAC_stock cannot exceed Rpuis_dispo, so the strat and stock loads together
            // never exceed 1. The loop temperature below subtracts both extractions and becomes
            // next hour's collector inlet through Init_OnNewHour_PAC.
            Tcharge_PAC_stock = Tcharge_p_partielle;

            // Calcul de la puissance soutirée sur la boucle sol
            Phi_sout_PAC_stock = (_Data.Rdim) * Math.Max(0, Qfou_p_partielle - Pelec_p_partielle);

            // Calcul de la consommation d'auxiliaires (en Wh)
            Waux_pro_PAC_stock = Tcharge_p_partielle * _Data.Pcirc_second;

            // Température de sortie de la boucle capteur via la PAC
            Tsortie_PAC = aTheta_amont - (Phi_sout_PAC_strat + Phi_sout_PAC_stock) / (Dv_boucle_sol * Rho_wg * C_wg);

        }

        #endregion

        #region Import excel
        /// <summary>
        /// Rows are separated by ';' and columns by single spaces. The column count comes from the
        /// first row. Example: "1 2;3 4" gives a 2×2 matrix. A later row with more entries throws,
        /// and a row with fewer leaves zeros. A null or empty text returns null, which
        /// VerifierEntree rejects.
        /// </summary>
        private T[,] LireMatriceTexte<T>(string ipMatriceTexte)
        {
            T[,] _matrice;
            if (!string.IsNullOrEmpty(ipMatriceTexte))
            {
                var lignesStr = ipMatriceTexte.Split(';');
                var nbrCol = lignesStr[0].Trim().Split(' ').Length;
                _matrice = new T[lignesStr.Length, nbrCol];
                for (int lign = 0; lign < lignesStr.Length; lign++)
                {
                    var colonnesStr = lignesStr[lign].Trim().Split(' ');
                    for (int col = 0; col < colonnesStr.Length; col++)
                    {
                        _matrice[lign, col] = ConvertirChaine<T>(colonnesStr[col]);
                    }
                }
            }
            else _matrice = null;
            return _matrice;
        }
        private T ConvertirChaine<T>(string ipChaine)
        {
            T _resultat;
            if (typeof(T) == typeof(double))
            {
                double _doubleResultat;
                // Tries the current culture first, then swaps the decimal separator both ways.
                // Text that none of these parse becomes 0 without an error.
                if (!Double.TryParse(ipChaine, out _doubleResultat))
                    if (!Double.TryParse(ipChaine.Replace('.', ','), out _doubleResultat))
                        if (!Double.TryParse(ipChaine.Replace(',', '.'), out _doubleResultat))
                            _doubleResultat = 0;
                _resultat = (T)(object)_doubleResultat;
            }
            else if (typeof(T) == typeof(int))
            {
                int _intResultat;
                if (!int.TryParse(ipChaine, out _intResultat))
                    _intResultat = 0;
                _resultat = (T)(object)_intResultat;
            }
            else _resultat = default(T);
            return _resultat;
        }
        #endregion

        #region Construction des matrices de performance et Pabs depuis les entrées
        /// <summary>
        /// Met à 0 les valeurs des lignes et colonnes de la matrice passée en 
        /// paramètre pour que l'entrée soit une configuration triangulaire à pivot 2x2.
        /// Pas d'effet en compilation pour les autres valeurs d'entrée.
        /// </summary>
        /// <param name="iopMatrice"></param>
        private void MettreMatriceAZeroSaufPivot(ref double[,] iopMatrice)
        {
            // Keeps only the pivot cell [Ind_pivot_lign, Ind_pivot_coll], so the table is later
            // built from that single value.
            for (int j = 0; j < iopMatrice.GetLength(0); j++)
            {
                for (int k = 0; k < iopMatrice.GetLength(1); k++)
                {
                    if (j != Ind_pivot_lign || k != Ind_pivot_coll)
                        iopMatrice[j, k] = 0;
                }
            }
        }

        /// <summary>
        /// The pivot indices are fixed here and used by all later matrix steps. In the
        /// measured-value branch, only the pivot cell of each table is set and every other cell
        /// stays 0.
        /// </summary>
        protected void InitialiserMatriceDepuisEntree()
        {
            Ind_pivot_lign = 1;
            Ind_pivot_coll = 2;
            if (_Data.Statut_Donnee == E_Existe_Valeur_Certifiee_Mesuree.valeur_mesuree_reglementaire)
            {
                _TableauPabs = new double[5, 5];
                if (_Data.Val_Pabs <= 0) throw new Exception(string.Format("La valeur Val_Pabs de la matrice des puissances absorbées à pleine charge est nulle dans {0}, la valeur doit être positive non nulle", _Data.Name));
                // Val_Pabs is in kW and is stored in W.
                _TableauPabs[Ind_pivot_lign, Ind_pivot_coll] = _Data.Val_Pabs * 1000;

                _TableauPerformance = new double[5, 5];
                if (_Data.Statut_Val_Pivot == E_Valeur_Declaree_Defaut.Valeur_Declaree)
                {
                    if (_Data.Val_Cop <= 0) throw new Exception(string.Format("La valeur Val_Cop de la matrice des performances (COP) est nulle dans {0}, la valeur doit être positive non nulle", _Data.Name));
                    // The declared COP is reduced by 20% and capped at Val_util_max. Example:
                    // Val_Cop 4 gives 3.2. The default pivot is 4.7 × 0.8 = 3.76.
                    _TableauPerformance[Ind_pivot_lign, Ind_pivot_coll] = Math.Min(_Data.Val_Cop * 0.8, Val_util_max);
                }
                else _TableauPerformance[Ind_pivot_lign, Ind_pivot_coll] = Val_util_max * 0.8;

                _TableauCOR = new double[5, 5];
            }
            else
            {
                // Matrices are read only while still null, so a repeat call keeps those already
                // built.
                if (_TableauPabs == null)
                {
                    _TableauPabs = LireMatriceTexte<double>(_Data.Pabs);
                    if (_Data.Theta_Amont == E_Temperatures_Amont.valeurs_nominales_issues_simulations_regles_TH &&
                        _Data.Theta_Aval == E_Temperatures_Aval.valeurs_nominales_issues_simulations_regles_TH)
                        MettreMatriceAZeroSaufPivot(ref _TableauPabs);
                }
                if (_TableauPerformance == null)
                {
                    _TableauPerformance = LireMatriceTexte<double>(_Data.Performance);
                    if (_Data.Theta_Amont == E_Temperatures_Amont.valeurs_nominales_issues_simulations_regles_TH &&
                        _Data.Theta_Aval == E_Temperatures_Aval.valeurs_nominales_issues_simulations_regles_TH)
                        MettreMatriceAZeroSaufPivot(ref _TableauPerformance);
                }
                if (_TableauCOR == null)
                {
                    _TableauCOR = LireMatriceTexte<double>(_Data.COR);
                    if (_Data.Theta_Amont == E_Temperatures_Amont.valeurs_nominales_issues_simulations_regles_TH &&
                                _Data.Theta_Aval == E_Temperatures_Aval.valeurs_nominales_issues_simulations_regles_TH)
                        MettreMatriceAZeroSaufPivot(ref _TableauCOR);
                }
            }
        }

        protected void VerifierEntree()
        {
            if (_TableauCOR == null || _TableauPerformance == null || _TableauPabs == null)
                throw new Exception(string.Format("Au moins une matrice d'entrée de la PAC dans {0} n'est pas spécifiée", _Data.Name));

            if (_TableauPerformance.GetLength(0) != 5)
                throw new Exception(string.Format("La matrice Performance dans {0} doit comporter 5 lignes.", _Data.Name));
            if (_TableauPerformance.GetLength(1) != 5)
                throw new Exception(string.Format("La matrice Performance dans {0} doit comporter 5 colonnes.", _Data.Name));
            if (_TableauPabs.GetLength(0) != 5)
                throw new Exception(string.Format("La matrice Pabs dans {0} doit comporter 5 lignes.", _Data.Name));
            if (_TableauPabs.GetLength(1) != 5)
                throw new Exception(string.Format("La matrice Pabs dans {0} doit comporter 5 colonnes.", _Data.Name));
            if (_TableauCOR.GetLength(0) != 5)
                throw new Exception(string.Format("La matrice COR dans {0} doit comporter 5 lignes.", _Data.Name));
            if (_TableauCOR.GetLength(1) != 5)
                throw new Exception(string.Format("La matrice COR dans {0} doit comporter 5 colonnes.", _Data.Name));
            // Data computed from a datasheet needs both temperature sets, since they decide which
            // cells may be non-zero.
            if (_Data.Statut_Donnee == E_Existe_Valeur_Certifiee_Mesuree.valeur_calcule_issue_Pfou_datasheet &&
                        (_Data.Theta_Amont == E_Temperatures_Amont.pas_de_valeurs_disponibles_dans_les_DJU ||
                        _Data.Theta_Aval == E_Temperatures_Aval.pas_de_valeurs_disponibles_dans_les_DJU))
                throw new Exception(string.Format("Une des balises Theta_Amont ou Theta_Aval dans {0} n'est pas spécifiée", _Data.Name));
        }

        /// <summary>
        /// Builds the 5×5 COP and Pabs tables used for interpolation. Rows follow
        /// TableauValTempAval (23.5…60 °C) and columns follow TableauValTempAmont (−6.5…48.5 °C).
        /// The pivot cell [1, 2] is aval 32.5 and amont 8.5.
        /// </summary>
        protected void Construire_Matrices_COP_Pabs()
        {
            if (_Data.Statut_Donnee == E_Existe_Valeur_Certifiee_Mesuree.valeur_mesuree_reglementaire)
            {
                // COP : Contrôle en sortie des incréments CA et CB
                double Val_util_0_45 = _TableauPerformance[Ind_pivot_lign, Ind_pivot_coll];
                // Every cell is the pivot scaled by one column factor (0.7, 0.8, 1, 1.2, 1.8) and
                // one row factor (1.1, 1, 0.8, 0.64, 0.512). Example: a pivot of 3.2 gives 3.2 ×
                // 1.8 × 0.64 ≈ 3.69 at aval 51, amont 48.5.
                TableauPerformance = new double[,] {  {Val_util_0_45*Cnn_COP_am_10_moins5*1.1, Val_util_0_45*0.8*1.1, Val_util_0_45*1.1, Val_util_0_45*Cnn_COP_am_10_20*1.1, Val_util_0_45*Cnn_COP_am_10_50*1.1},
                                            {Val_util_0_45*Cnn_COP_am_10_moins5, Val_util_0_45*0.8, Val_util_0_45, Val_util_0_45*Cnn_COP_am_10_20, Val_util_0_45*Cnn_COP_am_10_50},
                                            {Val_util_0_45*Cnn_COP_am_10_moins5*0.8, Val_util_0_45*0.8*0.8, Val_util_0_45*0.8, Val_util_0_45*Cnn_COP_am_10_20*0.8, Val_util_0_45*Cnn_COP_am_10_50*0.8},
                                            {Val_util_0_45*Cnn_COP_am_10_moins5*Cnn_COP_av_35_55, Val_util_0_45*0.8*Cnn_COP_av_35_55, Val_util_0_45*Cnn_COP_av_35_55, Val_util_0_45*Cnn_COP_am_10_20*Cnn_COP_av_35_55, Val_util_0_45*Cnn_COP_am_10_50*Cnn_COP_av_35_55},
                                            {Val_util_0_45*Cnn_COP_am_10_moins5*Cnn_COP_av_35_65, Val_util_0_45*0.8*Cnn_COP_av_35_65, Val_util_0_45*Cnn_COP_av_35_65, Val_util_0_45*Cnn_COP_am_10_20*Cnn_COP_av_35_65, Val_util_0_45*Cnn_COP_am_10_50*Cnn_COP_av_35_65}
                };

                // Pabs : Contrôle en puissance absorbée par le fluide
                double PA_Puis_P0_45 = _TableauPabs[Ind_pivot_lign, Ind_pivot_coll];
                // Column factors are 0.8, 0.9, 1, 1.1, 1.4. Row factors are 1.09, 1, 0.9, 0.8235,
                // 0.749385. The pivot is already in W, since Val_Pabs was multiplied by 1000 when
                // read.
                TableauPabs = new double[,] {  {PA_Puis_P0_45*0.8*Cnn_Pabs_av_35_25, PA_Puis_P0_45*0.9*Cnn_Pabs_av_35_25, PA_Puis_P0_45*Cnn_Pabs_av_35_25, PA_Puis_P0_45*1.1*Cnn_Pabs_av_35_25, PA_Puis_P0_45*Cnn_Pabs_am_10_50*Cnn_Pabs_av_35_25},
                                            {PA_Puis_P0_45*0.8,           PA_Puis_P0_45*0.9,PA_Puis_P0_45*1,PA_Puis_P0_45*1.1,PA_Puis_P0_45*Cnn_Pabs_am_10_50},
                                            {PA_Puis_P0_45*0.8*0.9,       PA_Puis_P0_45*0.9*0.9,PA_Puis_P0_45*0.9,PA_Puis_P0_45*1.1*0.9,PA_Puis_P0_45*Cnn_Pabs_am_10_50*0.9},
                                            {PA_Puis_P0_45*0.8*Cnn_Pabs_av_35_55, PA_Puis_P0_45*0.9*Cnn_Pabs_av_35_55,PA_Puis_P0_45*Cnn_Pabs_av_35_55, PA_Puis_P0_45*1.1*Cnn_Pabs_av_35_55, PA_Puis_P0_45*Cnn_Pabs_am_10_50*Cnn_Pabs_av_35_55},
                                            {PA_Puis_P0_45*0.8*Cnn_Pabs_av_35_65, PA_Puis_P0_45*0.9*Cnn_Pabs_av_35_65,PA_Puis_P0_45*Cnn_Pabs_av_35_65, PA_Puis_P0_45*1.1*Cnn_Pabs_av_35_65, PA_Puis_P0_45*Cnn_Pabs_am_10_50*Cnn_Pabs_av_35_65}
                };
            }
            else
            {
                // Returns null for any Theta_Amont or Theta_Aval value outside 1..5, and
                // VerifierValeursDefauts then throws when it sorts that null array.
                double[] TempAmont = ExtraireTemps_Amont((int)_Data.Theta_Amont);
                double[] TempAval = ExtraireTemps_Aval((int)_Data.Theta_Aval);

                // Contrôle Performance
                if (!VerifierValeursDefauts(_TableauPerformance, TableauValTempAval, TableauValTempAmont, TempAval, TempAmont))
                    throw new Exception(string.Format("Certaines valeurs de la matrice Performance en dehors de celles nécessaires ne sont pas nulles dans {0}", _Data.Name));
                // Contrôle Pabs
                if (!VerifierValeursDefauts(_TableauPabs, TableauValTempAval, TableauValTempAmont, TempAval, TempAmont))
                    throw new Exception(string.Format("Certaines valeurs de la matrice Pabs en dehors de celles nécessaires ne sont pas nulles dans {0}", _Data.Name));
                // Contrôle COR
                if (!VerifierValeursDefauts(_TableauCOR, TableauValTempAval, TableauValTempAmont, TempAval, TempAmont))
                    throw new Exception(string.Format("Certaines valeurs de la matrice COR en dehors de celles nécessaires ne sont pas nulles dans {0}", _Data.Name));

                // Récupération PAbs pleine charge
                for (int lign = 0; lign < TableauPabs.GetLength(0); lign++)
                {
                    for (int coll = 0; coll < TableauPabs.GetLength(1); coll++)
                    {
                        TableauPabs[lign, coll] = _TableauPabs[lign, coll];
                    }
                }

                // Récupération performance
                for (int lign = 0; lign < _TableauPerformance.GetLength(0); lign++)
                {
                    for (int coll = 0; coll < _TableauPerformance.GetLength(1); coll++)
                    {
                        TableauPerformance[lign, coll] = _TableauPerformance[lign, coll];
                    }
                }

                // Matrice COR
                for (int lign = 0; lign < _TableauCOR.GetLength(0); lign++)
                {
                    for (int coll = 0; coll < _TableauCOR.GetLength(1); coll++)
                    {
                        // A COR value of 2 lowers the cell's COP by 10%, and 1 leaves it
                        // unchanged. Any other value is accepted only where the COP cell is 0.
                        if (_TableauCOR[lign, coll] == 2)
                            TableauPerformance[lign, coll] = TableauPerformance[lign, coll] * 0.9;
                        else if (_TableauCOR[lign, coll] != 1 && TableauPerformance[lign, coll] != 0)
                            throw new Exception(string.Format("La valeur de la matrice COR située en ligne {0} et colonne {1} doit valoir 1 ou 2 dans {2}", lign, coll, _Data.Name));
                    }
                }

                // COP : Contrôle en sortie des incréments CA et CB
                if (TableauPerformance[0, 2] == 0) TableauPerformance[0, 2] = TableauPerformance[Ind_pivot_lign, Ind_pivot_coll] * 1.1;
                if (TableauPerformance[2, 2] == 0) TableauPerformance[2, 2] = TableauPerformance[Ind_pivot_lign, Ind_pivot_coll] * 0.8;
                if (TableauPerformance[3, 2] == 0) TableauPerformance[3, 2] = TableauPerformance[Ind_pivot_lign, Ind_pivot_coll] * Cnn_COP_av_35_55;
                if (TableauPerformance[4, 2] == 0) TableauPerformance[4, 2] = TableauPerformance[Ind_pivot_lign, Ind_pivot_coll] * Cnn_COP_av_35_65;
                // Runs after the pivot-column fill above, because each row is scaled from its own
                // column-2 value. Only cells left at 0 are filled, so input values are never
                // overwritten.
                for (int i = 0; i < TableauValTempAval.Length; i++)
                {
                    if (TableauPerformance[i, 0] == 0) TableauPerformance[i, 0] = TableauPerformance[i, Ind_pivot_coll] * Cnn_COP_am_10_moins5;
                    if (TableauPerformance[i, 1] == 0) TableauPerformance[i, 1] = TableauPerformance[i, Ind_pivot_coll] * 0.8; //donc Cnn_COP_am_10_0;
                    if (TableauPerformance[i, 3] == 0) TableauPerformance[i, 3] = TableauPerformance[i, Ind_pivot_coll] * Cnn_COP_am_10_20;
                    if (TableauPerformance[i, 4] == 0) TableauPerformance[i, 4] = TableauPerformance[i, Ind_pivot_coll] * Cnn_COP_am_10_50;
                }

                //Pabs: Contrôle en sortie des incréments PAA et PAB 
                if (TableauPabs[0, 2] == 0) TableauPabs[0, 2] = TableauPabs[Ind_pivot_lign, Ind_pivot_coll] * 1.1;
                if (TableauPabs[2, 2] == 0) TableauPabs[2, 2] = TableauPabs[Ind_pivot_lign, Ind_pivot_coll] * 0.8;
                if (TableauPabs[3, 2] == 0) TableauPabs[3, 2] = TableauPabs[Ind_pivot_lign, Ind_pivot_coll] * Cnn_Pabs_av_35_55;
                if (TableauPabs[4, 2] == 0) TableauPabs[4, 2] = TableauPabs[Ind_pivot_lign, Ind_pivot_coll] * Cnn_Pabs_av_35_65;
                for (int i = 0; i < TableauValTempAval.Length; i++)
                {
                    if (TableauPabs[i, 0] == 0) TableauPabs[i, 0] = TableauPabs[i, Ind_pivot_coll] * 0.8; //Cnn_Pabs_am_10_moins5;
                    if (TableauPabs[i, 1] == 0) TableauPabs[i, 1] = TableauPabs[i, Ind_pivot_coll] * 0.9; //Cnn_Pabs_am_10_0;
                    if (TableauPabs[i, 3] == 0) TableauPabs[i, 3] = TableauPabs[i, Ind_pivot_coll] * 1.1; //Cnn_Pabs_am_10_20;
                    if (TableauPabs[i, 4] == 0) TableauPabs[i, 4] = TableauPabs[i, Ind_pivot_coll] * Cnn_Pabs_am_10_50;
                }

                // Passage de kW en W de TableauPabs
                for (int lign = 0; lign < TableauValTempAval.Length; lign++)
                {
                    for (int coll = 0; coll < TableauValTempAmont.Length; coll++)
                    {
                        // The user matrix is entered in kW. This conversion comes last so that the
                        // fill factors above apply to the input values.
                        TableauPabs[lign, coll] *= 1000;
                    }
                }

            }
        }

        public double[] ExtraireTemps_Aval(int etempAval)
        {
            if (etempAval == 1) return (new double[] { 32.5 });
            else if (etempAval == 2) return (new double[] { 32.5, 42.5 });
            else if (etempAval == 3) return (new double[] { 32.5, 42.5, 51 });
            else if (etempAval == 4) return (new double[] { 32.5, 42.5, 51, 60 });
            else if (etempAval != 5) return (null);
            else return (new double[] { 32.5, 42.5, 51, 60, 23.5 });
        }
        public double[] ExtraireTemps_Amont(int etempAmont)
        {
            if (etempAmont == 1) return (new double[] { 8.5 });
            else if (etempAmont == 2) return (new double[] { 8.5, 18.5 });
            else if (etempAmont == 3) return (new double[] { 8.5, 18.5, -1.5 });
            else if (etempAmont == 4) return (new double[] { 8.5, 18.5, -1.5, 48.5 });
            else if (etempAmont != 5) return (null);
            else return (new double[] { 8.5, 18.5, -1.5, 48.5, -6.5 });
        }

        /// <summary>
        /// Vérifie que la matrice d'entrée comporte bien les valeurs > 0 issues interpolation et 0 sinon.
        /// </summary>
        /// <param name="Matrice_Comp"></param>
        /// <param name="ipVal_Temp_Aval"></param>
        /// <param name="ipVal_Temp_Amont"></param>
        /// <param name="ipTemps_Aval"></param>
        /// <param name="ipTemps_Amont"></param>
        /// <returns></returns>
        public bool VerifierValeursDefauts(double[,] Matrice_Comp, double[] ipVal_Temp_Aval, double[] ipVal_Temp_Amont, double[] ipTemps_Aval, double[] ipTemps_Amont)
        {
            // Array.Sort works in place. The two reference tables are already ascending, so their
            // order, which interpolation relies on, is unchanged.
            Array.Sort(ipVal_Temp_Aval);
            Array.Sort(ipVal_Temp_Amont);
            Array.Sort(ipTemps_Aval);
            Array.Sort(ipTemps_Amont);
            // Copies only the cells at the allowed temperatures. Comparing the copy with the input
            // is true only when every other cell is exactly 0.
            double[,] Mat_interpChecker = new double[ipVal_Temp_Aval.Length, ipVal_Temp_Amont.Length];
            for (int i = 0; i < ipTemps_Aval.Length; i++)
            {
                int valAvalIndex = Array.IndexOf(ipVal_Temp_Aval, ipTemps_Aval[i]);
                for (int j = 0; j < ipTemps_Amont.Length; j++)
                {
                    int tempAmontIndex = Array.IndexOf(ipVal_Temp_Amont, ipTemps_Amont[j]);
                    // Array.IndexOf returns −1 for a temperature that is not in the reference
                    // table, and indexing with −1 throws.
                    Mat_interpChecker[valAvalIndex, tempAmontIndex] = Matrice_Comp[valAvalIndex, tempAmontIndex];
                }
            }
            return Comparer_Matrices(Mat_interpChecker, Matrice_Comp);
        }

        /// <summary>
        /// Vérifie que deux matrices ont des valeurs identiques en même position..
        /// </summary>
        /// <param name="Matrice_1"></param>
        /// <param name="Matrice_2"></param>
        /// <returns></returns>
        private bool Comparer_Matrices(double[,] Matrice_1, double[,] Matrice_2)
        {
            if (Matrice_1.GetLength(0) != Matrice_2.GetLength(0) || Matrice_1.GetLength(1) != Matrice_2.GetLength(1))
                return false;
            else
            {
                for (int i = 0; i < Matrice_1.GetLength(0); i++)
                {
                    for (int j = 0; j < Matrice_1.GetLength(1); j++)
                    {
                        if (Matrice_1[i, j] != Matrice_2[i, j])
                            return false;
                    }
                }
                return true;
            }
        }

        /// <summary>
        /// Interpole la valeur d'une matrice dont on donne les valeurs amont et aval par interpolation 
        /// linéaire bidimensionnelle rectangulaire.
        /// </summary>
        /// <param name="ipMatriceAvalAmont"></param>
        /// <param name="ipTheta_Amont"></param>
        /// <param name="ipTheta_Aval"></param>
        /// <returns></returns>
        private double interpolerDepuisMatriceAvalAmont(double[,] ipMatriceAvalAmont, double ipTheta_Amont, double ipTheta_Aval)
        {
            // Bilinear interpolation. Matrix rows are indexed by the downstream (aval) temperature
            // and columns by the upstream (amont) temperature, which is the order in which the
            // matrices are built below. Example: amont 13.5 and aval 37.5 both fall halfway
            // between grid points (C = 0.5), so the result is the mean of the four surrounding
            // cells.
            double resultat = 0;
            PointInterpolationTheta point_am = new PointInterpolationTheta(TableauValTempAmont, ipTheta_Amont);
            PointInterpolationTheta point_av = new PointInterpolationTheta(TableauValTempAval, ipTheta_Aval);

            resultat = (1 - point_am.C) * (1 - point_av.C) * ipMatriceAvalAmont[point_av.I1, point_am.I1]
                + point_am.C * (1 - point_av.C) * ipMatriceAvalAmont[point_av.I1, point_am.I2]
                + point_av.C * (1 - point_am.C) * ipMatriceAvalAmont[point_av.I2, point_am.I1]
                + point_am.C * point_av.C * ipMatriceAvalAmont[point_av.I2, point_am.I2];

            return resultat;
        }



        #endregion

        #region class

        /// <summary>
        /// Point d'interpolation : indices et températures du tableau qui encadrent la température ThetaH.
        /// </summary>
        internal class PointInterpolationTheta
        {
            /// <summary>
            /// Needs ipTableauValTheta in ascending order. Outside the table, both indices point at
            /// the end value and C becomes 0 (below) or 1 (above), so the matrix edge value is used
            /// without extrapolation.
            /// </summary>
            public PointInterpolationTheta(double[] ipTableauValTheta, double ipThetaH)
            {
                ThetaH = ipThetaH;
                if (ipThetaH < ipTableauValTheta[0])
                {
                    I1 = 0;
                    I2 = 0;
                    Theta1 = ThetaH;
                    Theta2 = ipTableauValTheta[0];
                }
                else if (ipThetaH > ipTableauValTheta[ipTableauValTheta.Length - 1])
                {
                    I1 = ipTableauValTheta.Length - 1;
                    I2 = ipTableauValTheta.Length - 1;
                    Theta1 = ipTableauValTheta[ipTableauValTheta.Length - 1];
                    Theta2 = ipThetaH;
                }
                else
                {
                    // A value exactly on a grid point stops at the first entry that is greater
                    // than or equal to it. Example: 8.5 in the amont table gives I1 = 1, I2 = 2, C
                    // = 1, so the cell at 8.5 is used.
                    for (int i = 1; i < ipTableauValTheta.Length; i++)
                    {
                        if (ipThetaH <= ipTableauValTheta[i])
                        {
                            I1 = i - 1;
                            I2 = i;
                            Theta1 = ipTableauValTheta[I1];
                            Theta2 = ipTableauValTheta[I2];
                            break;
                        }
                    }
                }
            }

            public double ThetaH { get; private set; }

            public int I1 { get; private set; }
            public double Theta1 { get; private set; }

            public int I2 { get; private set; }
            public double Theta2 { get; private set; }

            /// <summary>
            /// Stays in [0, 1] for any ThetaH. Outside the table, Theta1 or Theta2 equals ThetaH,
            /// so the division never has a zero denominator there.
            /// </summary>
            public double C { get { return (ThetaH - Theta1) / (Theta2 - Theta1); } }
        }
        #endregion

        #endregion

        #region Méthodes Données

        #region Méthodes ECS



        /// <summary>
        /// Indicateur calcul ECS effectué
        /// </summary>
        public int drapeau_Q_cef_ECS
        {
            get;
            set;
        }

        /// <summary>
        /// Statut de la UA_stock (évolutif 0/1)
        /// </summary>
        [RentaRo_PropertyAttribute(Title = "Statut de la valeur UA_stock (0:Certifiée; 1:Justifiée)", Min = "0", Max = "1")]
        public E_Statut_UA_stock Statut_UA_stock
        {
            get;
            set;
        }

        #endregion

        #endregion

        #region Implémentation IMoteur_Systeme

        public NORBEMEX_Data_Generateur Data
        {
            get
            {
                return _Data;
            }

            set
            {
                // Throws InvalidCastException for any other data type.
                _Data = (RE2020.Entree.Gen.Jalvaviksystem_SS_Data_ECS)value;
            }
        }

        public int IdEcs_Seul
        {
            get;
            set;
        }

        public double R_fonctecs
        {
            get;
            internal set;
        }

        public E_Id_En_Gen Id_En_Gen
        {
            get;
            internal set;
        }

        public RT_Types_Fonctionnements_Generateur Id_Fou_Gen
        {
            get
            {
                return _Data.Id_Fou_Gen;
            }
        }

        public double Phi_vc
        {
            get;
            internal set;
        }

        public double Pmax
        {
            get;
            internal set;
        }

        public double Pn_Gen_Ecs
        {
            get;
            set;
        }

        public double PIdEcs_Seul
        {
            get;
            set;
        }

        public double Qprelec
        {
            get;
            internal set;
        }

        public double Qrest
        {
            get;
            internal set;
        }

        public RT_Consommations_Energies Q_Cef_Ecs
        {
            get;
            internal set;
        }

        public double Q_cons
        {
            get;
            internal set;
        }

        public double Q_fou
        {
            get;
            internal set;
        }

        public double Taux_Charge
        {
            get;
            internal set;
        }

        public double Theta_amb
        {
            get;
            set;
        }

        public double Waux_Pro
        {
            get;
            internal set;
        }

        E_Id_En_Gen IMoteur_Generateur.Id_En_Gen
        {
            get;
        }

        double IMoteur_Generateur.Q_fou
        {
            get;
            set;
        }
        #endregion

        #region PlugIn
        public List<IMoteur_Assemblage_Generateur_Echangeur_Pour_Ballon> Generateur_Ballon
        {
            get;
            set;
        }
        #endregion
        private E_Id_En_Gen Id_En_Gen_PAC;
        private int T_Simul;
        private double Pmax_Geopac;
        private double Paux_Geopac;
        private E_Id_En_Gen Id_En_Gen_app;
        private RT_Types_Fonctionnements_Generateur Id_Fou_Gen_app;
        private double Qpr_elec_app;
        private double Theta_aval_app;
        private double Qcons_app_strat;
        private double Qfou_app_strat;
        private double Tcharge_app;
        private double Waux_pro_app;
        private double Pmax_app;

        /// <summary>
        /// Initialisation
        /// </summary>
        public void Initialise()
        {
            Id_En_Gen_PAC = E_Id_En_Gen.PAC_THE;

            // The Geopacsystem type skips the solar loop and the internal heat-pump tables because
            // its heat pump is Generateur_Ballon[0].
            switch (_Data.Type_Systeme)
            {
                case Entree.Gen.Jalvaviksystem_SS_Data_ECS.E_Type_systeme.Jalvaviksystem:
                    {
                        Initialise_Ballons_Stockage();
                        Initialise_Boucle_Solaire();
                        Initialise_PAC();
                        break;
                    }
                case Entree.Gen.Jalvaviksystem_SS_Data_ECS.E_Type_systeme.Geopacsystem:
                    {
                        Initialise_Ballons_Stockage();

                        break;
                    }
                default: throw new Exception(string.Format("Type_Systeme non valide dans {0}. Voulu : 0 (Jalvaviksystem) ou 1 (Geopacsystem).", _Data.Name));

            }

        }
        /// <summary>
        /// Init_OnNewHour
        /// </summary>
        public void Init_OnNewHour(object sender, EventArgs e)
        {
            T_Simul = Cadenceur.T_Simul.Valeur;
            switch (_Data.Type_Systeme)
            {
                case Entree.Gen.Jalvaviksystem_SS_Data_ECS.E_Type_systeme.Jalvaviksystem:
                    {
                        Init_OnNewHour_Ballons_Stockage();
                        Init_OnNewHour_Boucle_Solaire();
                        Init_OnNewHour_PAC();
                        break;
                    }
                case Entree.Gen.Jalvaviksystem_SS_Data_ECS.E_Type_systeme.Geopacsystem:
                    {
                        // At the first hour the heat-pump slot must be an electric thermodynamic
                        // generator that serves hot water only.
                        if (T_Simul == 0)
                        {
                            var YY = Generateur_Ballon[0].Generateur_Pour_Stockage.Data.Name;
                            if (Generateur_Ballon[0].Generateur_Pour_Stockage.Id_En_Gen != E_Id_En_Gen.PAC_THE ||
                                Generateur_Ballon[0].Generateur_Pour_Stockage.Id_Fou_Gen != RT_Types_Fonctionnements_Generateur.Generateur_compression_electrique_simple_service_ECS_uniquement)
                            {
                                throw new Exception(string.Format("Le générateur {0} connecté au Titre V Geopacsystem doit être un générateur thermodynamique à compression électrique simple service (ECS uniquement) de marque Jalsarel.", YY));
                            }
                        }
                        Init_OnNewHour_Ballons_Stockage();
                        break;
                    }
                default: throw new Exception(string.Format("Type_Systeme non valide dans {0}. Voulu : 0 (Jalvaviksystem) ou 1 (Geopacsystem).", _Data.Name));
            }
            if (T_Simul == 0)
            {
                // Generateur_Ballon[1] is used below as the backup, so at least one backup source
                // is required.
                if (_Data.Source_Ballon_Appoint_Collection.Count == 0)
                {
                    throw new Exception(string.Format("Aucun générateur d'appoint n'est connecté à {0}. L'association d'un générateur d'appoint à {0} est obligatoire.", _Data.Name));
                }
            }

            if (Generateur_Ballon[1].Generateur_Pour_Stockage.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Generateur_compression_electrique_simple_service_ECS_uniquement)
                (Generateur_Ballon[1].Generateur_Pour_Stockage as RE2020.Extensions.IMoteur_Service_ECS).IdEcs_Seul = 1;
            else if (Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Generateur_mixte_PAC_et_appoint_electrique)
                (Generateur_Ballon[1].Generateur_Pour_Stockage as RE2020.Extensions.IMoteur_Service_ECS).IdEcs_Seul = IdEcs_Seul;
        }


        /// <summary>
        /// Order for each hour: draw-off, losses, heat-pump demand and supply, temperatures after
        /// the heat pump, then backup demand and supply. Each step reads the column i left by the
        /// step before it.
        /// </summary>
        public double Run_Ecs(double aQreq, double aTheta_aval, double aRat_puiDispo)
        {
            Calcul_puisage_ECS(aQreq, aTheta_aval);

            // Losses use the temperatures at the end of the previous hour, not those after this
            // hour's draw-off.
            Calcul_pertes_stockage();

            Calcul_puissance_requise_ballon_strat_PAC();    // Entrées de la classe : Vz_strat, Tz_strat, Tz_strat_h_moins_1,Tz_strat_h_moins_2, Pez_strat_h_moins_1 / Sorties de la classe : Qreq_strat_PAC

            Calcul_puissance_requise_ballon_stock_PAC();

            switch (_Data.Type_Systeme)
            {
                case Entree.Gen.Jalvaviksystem_SS_Data_ECS.E_Type_systeme.Jalvaviksystem:
                    {
                        Tentree_PAC = Calcul_boucle_solaire();
                        // The downstream temperature is the mean of bottom zone 1 after draw-off
                        // and at the end of the previous hour.
                        Calcul_puissance_fournie_ballon_strat_PAC(Qreq_strat_PAC, (Tz_strat_i[1, i] + Tz_strat_h_moins_1[1]) / 2, Tentree_PAC);
                        Calcul_puissance_fournie_ballon_stock_PAC(Qreq_stock_PAC, (Tz_stock_i[1, i] + Tz_stock_h_moins_1[1]) / 2, Tentree_PAC);
                        break;
                    }
                // Classe isolée de sous-système GeoPacSystem
                case Entree.Gen.Jalvaviksystem_SS_Data_ECS.E_Type_systeme.Geopacsystem:
                    {
                        // At the first hour the generator is run with no demand to measure its
                        // standby consumption. That value is removed from the storage share later
                        // so it is not counted twice.
                        if (T_Simul == 0)
                        {
                            //appel chauf gen pour les arrêts/marches de l'appoint
                            Generateur_Ballon[0].Run_Ecs(0, 10, 1);
                            Paux_Geopac = Generateur_Ballon[0].Generateur_Pour_Stockage.Q_cons; //Arrêt Stockave PAC -10 sans appoint
                            Waux_pro_PAC_stock = 0;
                        }
                        Qfou_PAC_strat = Generateur_Ballon[0].Run_Ecs(Qreq_strat_PAC, (Tz_strat_i[1, i] + Tz_strat_h_moins_1[1]) / 2, 1);

                        Qcons_PAC_strat = Generateur_Ballon[0].Generateur_Pour_Stockage.Q_cons;
                        Tcharge_PAC_strat = Generateur_Ballon[0].Generateur_Pour_Stockage.Taux_Charge;
                        Rpuis_dispo = 1 - Tcharge_PAC_strat;

                        Qfou_PAC_stock = Generateur_Ballon[0].Run_Ecs(Qreq_stock_PAC, (Tz_stock_i[1, i] + Tz_stock_h_moins_1[1]) / 2, Rpuis_dispo);
                        Qfou_PAC_stock = Qfou_PAC_stock * Rpuis_dispo;

                        Qcons_PAC_stock = Generateur_Ballon[0].Generateur_Pour_Stockage.Q_cons;
                        // Example: a raw consumption of 800 Wh with Rpuis_dispo 0.4 and
                        // Paux_Geopac 20 gives 800 × 0.4 − 20 = 300 Wh, floored at 0.
                        Qcons_PAC_stock = Math.Max(Qcons_PAC_stock * Rpuis_dispo - Paux_Geopac, 0); // conso sur stockage qui reste après le puisage du stratifié ; Ici on sous-traite l'appel du Paux ; hypothèse : seul le compresseur (pas le pompage) impacté par la bascule vers stockage
                        if (Rpuis_dispo == 0)
                        {
                            Tcharge_PAC_stock = 0;
                        }
                        else
                        {
                            Pmax_Geopac = Generateur_Ballon[0].Generateur_Pour_Stockage.Pmax;
                            // Load is taken against the generator's Pmax, so it is only computed
                            // when capacity remains.
                            Tcharge_PAC_stock = Qfou_PAC_stock / Pmax_Geopac;
                        }

                        break;
                    }
                default: throw new Exception(string.Format("Type_Systeme non valide dans {0}. Voulu : 0 (Jalvaviksystem) ou 1 (Geopacsystem).", _Data.Name));

            }

            Calcul_temperatures_apres_apports_PAC_et_pertes();      // Entrées de la classe : i, Qfou_PAC_strat, Qfou_PAC_stock, Vz_strat, Tz_strat, Tz_strat_h_moins_1, Pez_strat_h_moins_1, Pz_stock_h_moins_1, Eta_ch(Q_cef_ch_PAC), Eta_ecs_strat(Q_cef_ecs_strat)

            Calcul_puissance_requise_ballon_strat_appoint();

            // Pmax and Id_Fou_Gen of the backup are read after this call. The call is repeated
            // below with the adjusted downstream temperature. Column i − 1 is the state after
            // draw-off, since i was advanced by Calcul_temperatures_apres_apports_PAC_et_pertes.
            Generateur_Ballon[1].Run_Ecs(Qreq_strat_app, (Tz_strat_i[3, i - 1] + Tz_strat_h_moins_1[3]) / 2, 1);

            Pmax_app = Generateur_Ballon[1].Generateur_Pour_Stockage.Pmax;
            Id_Fou_Gen_app = Generateur_Ballon[1].Generateur_Pour_Stockage.Id_Fou_Gen;

            if (Id_Fou_Gen_app == RT_Types_Fonctionnements_Generateur.Generateur_mixte_PAC_et_appoint_electrique)
            {
                // Example: Vtot_strat 300 L gives 689. The value is positive only above about 185
                // L.
                double DT_Elec_Ech = 6 * _Data.Vtot_strat - 1111;
                Theta_aval_app = (Tz_strat_i[3, i - 1] + Tz_strat_h_moins_1[3]) / 2 + (Math.Min(Qreq_strat_app, Pmax_app) / DT_Elec_Ech);
            }
            else
            {
                Theta_aval_app = ((Tz_strat_i[3, i - 1] + Tz_strat_h_moins_1[3]) / 2);
            }

         

            Qfou_app_strat = Generateur_Ballon[1].Run_Ecs(Qreq_strat_app, Theta_aval_app, 1);
            Qcons_app_strat = Generateur_Ballon[1].Generateur_Pour_Stockage.Q_cons; // fonction Qc_en_elec
            Id_En_Gen_app = Generateur_Ballon[1].Generateur_Pour_Stockage.Id_En_Gen;
            Tcharge_app = Generateur_Ballon[1].Generateur_Pour_Stockage.Taux_Charge;
            Waux_pro_app = Generateur_Ballon[1].Generateur_Pour_Stockage.Waux_Pro;
            Qpr_elec_app = Generateur_Ballon[1].Generateur_Pour_Stockage.Qprelec;

            Calcul_temperatures_apres_apports_appoint();//Calcul_melange_zones pour stratifié avec appoint ballon 

            Q_cons = Qcons_PAC_strat + Qcons_PAC_stock + Qcons_app_strat;
            switch (_Data.Type_Systeme)
            {
                case Entree.Gen.Jalvaviksystem_SS_Data_ECS.E_Type_systeme.Jalvaviksystem:
                    {
                        Waux_Pro = Waux_pro_PAC_strat + Waux_pro_PAC_stock + _Data.Pcirc_prim * Tcharge_PAC + Waux_pro_app;
                        break;
                    }
                case Entree.Gen.Jalvaviksystem_SS_Data_ECS.E_Type_systeme.Geopacsystem:
                    Waux_Pro = Waux_pro_app;
                    break;
                default: throw new Exception(string.Format("Type_Systeme non valide dans {0}. Voulu : 0 (Jalvaviksystem) ou 1 (Geopacsystem).", _Data.Name));
            }
            Q_cons = Qcons_PAC_strat + Qcons_PAC_stock + Qcons_app_strat;

            // When the backup uses the same energy as the heat pump, everything, auxiliaries
            // included, goes on one entry. Otherwise the backup consumption is reported
            // separately.
            if (Id_En_Gen_app == Id_En_Gen_PAC)
            {
                Q_Cef_Ecs[Id_En_Gen_PAC] = (Q_cons + Waux_Pro);
            }
            else
            {
                Q_Cef_Ecs[Id_En_Gen_PAC] = (Qcons_PAC_strat + Qcons_PAC_stock + Waux_Pro);
                Q_Cef_Ecs[Id_En_Gen_app] = (Qcons_app_strat);
            }

            Q_fou = Qfou_PAC_strat + Qfou_PAC_stock + Qfou_app_strat;

            Pmax = Pmax_app;
            Tcharge_PAC = Tcharge_PAC_strat + Tcharge_PAC_stock;
            Taux_Charge = Tcharge_PAC;
            R_fonctecs = 1;
            // Total tank losses of the hour, in W, across both tanks.
            Phi_vc = Pe_stock + Pe_strat;
            Qprelec = Qpr_elec_app;
            Qrest = 0.00;
            double aux = Q_fou;
            return aux;


        }

        /// <summary>
        /// This system serves hot water only, so space heating always returns 0.
        /// </summary>
        public double Run_Ch(double aQreq, double aTheta_aval, double aRat_puiDispo)
        {
            return 0;
        }



        /// <summary>
        /// Méthode pour Commandes terminales
        /// </summary>
        public void Termine(object sender, EventArgs e)
        {

        }
        #endregion
    }
}
