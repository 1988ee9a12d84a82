using System;
using System.Collections.Generic;
using System.Linq;
using System.ComponentModel.Composition;
using RT2012.Extensions;
using RT2012.Extensions.Production_Stockage;

namespace T5_JALVAVIK_Jalvaviksystem_Geopacsystem
{
	// *********************************************
	// * Moteur de calcul du Systeme JALVAVIK      *
	// *********************************************
	[Export(typeof(IMoteur_Production_Stockage_Extension))]
	[ExportMetadata("DataType", "T5_JALVAVIK_Jalvaviksystem_Geopacsystem.Jalvavik_Data")]
	public class Jalvavik_Moteur : IMoteur_Production_Stockage_Extension
    {
        #region déclaration des variables internes
        #region Ballons de stockage
        int i;
        double Nb_iter;
		/// <summary>
		/// Also used as a row of the PAC output temperature table.
		/// </summary>
		double Tcons_ball = 55;			// Température de consigne de la production ECS
		double DeltaT_hyst = 5;			// Ecart de température haut-bas assurant une hystérésis 
		double f_aux = 0.33;				// Part du volume chauffable par l'appoint solaire si présent
		double[] Vp_i;
		double Vp;
        double[] Qw_sto_unit_i, Qw_sto_unit_report_i;                          // Besoin en énergie ECS non fourni pendant le pas de temps considéré Wh
        double Qw_sto_unit_report_h_moins_1;
        double[] Tz_strat_h_moins_1,Tz_strat_h_moins_2;	// Température des zones de stockage du ballon de stratification en °C  
        double[] Tz_stock_h_moins_1,Tz_stock_h_moins_2;		// Température des zones de stock uniquement pendant les puisages en °C
        double[] Vz_strat,Vz_stock;								// Volume du ballon de stratification et du ballon de stockage en litres
        double Vz_min;
		double UA_stock_utile;
		double[] Uz_stock;									// Déperditions du ballon de stockage en W/K
		double UA_strat_utile;
		double[] Uz_strat;									// Déperditions du ballon de stratification en W/K
		double[] Pez_stock,Pez_stock_h_moins_1;							// Pertes par zone du ballon de stockage à l'instant t en W de puissance
		double[] Pez_strat,Pez_strat_h_moins_1;							// Pertes par zone du ballon de stratification à l'instant t en W de puissance
        double[,] Tz_strat_i;
        double[,] Tz_stock_i;
        int Nbh_report;
        double Qw_sto_unit_report;
        #endregion Ballons de stockage
        #region JALVAVIK
        // CEF
        double[] Tz_strat,Tz_stock;							// Température des zones de chaque ballon en °C
        double Pe_stock,Pe_strat;							// Pertes totales du ballon des ballons en W
        double Qreq_strat_PAC,Qreq_stock_PAC;					// Energie requise pour remonter la température du ballon jusqu'à la consigne en début d'heure en Wh
        public const double Rho_w = 1;
        /// <summary>
        /// Water heat capacity in Wh/(L·K), with Rho_w in kg/L.
        /// </summary>
        public const double C_w = 1.163;
        #region	Boucle solaire
        double Qreq_strat_app;
        public const double Rho_wg = 1.039;
        public const double C_wg = 1.038;
        double Dv_boucle_sol;
        double Qer_star,Beta,Tsortie_boucle_sol;
		double Isr_star;											// Puissance solaire maximale appelée par la boucle solaire en W/m2
        const double hre = 5.5;	// Coefficient d'échange du capteur au ciel
        #endregion	Boucle solaire
        #region	PAC
        double Tentree_capteur,Tsortie_capteur;
        public const double COP_util_max=3.4, Theta_min_am = -10, Theta_max_am = 75;
        double Tcharge_PAC,COP_pc,Pabs_pc,Paux;								// Paux = Puissance auxiliaire (régulation, horloge) en W
        double Qreq_act;												// Besoin energétique actualisé d'après la courbe d'actualisation seulement pour les PAC TAC (pas de courbe de puissance) en W
        private double Rpuis_dispo;										// Rapport de puissance disponible pour le stock pour les PAC à lissage en %
        double Tsortie_PAC_h_moins_1, Tsortie_PAC;						// Température de sortie de la PAC en °C
        double Tcharge_PAC_h_moins_1;									// Taux de charge de la PAC en % de la puissance max
        double Qcons_PAC_strat,Qfou_PAC_strat,Tcharge_PAC_strat;							// Consommation et fournitures de la PAC et taux de charge sur un pas de 1h en Wh
        double Phi_sout_PAC_strat;										// Apports énergétiques non requis pour le stratification en Wh
        double Waux_pro_PAC_strat;										// Consommation des auxiliaires d'émission produits par la PAC en Wh
        double Qcons_PAC_stock,Qfou_PAC_stock,Tcharge_PAC_stock;							// Consommation et fournitures de la PAC et taux de charge sur un pas de 1h en Wh
        double Phi_sout_PAC_stock;										// Apports énergétiques non requis pour le stock en Wh
        double Waux_pro_PAC_stock;										// Consommation des auxiliaires d'émission produits par la PAC en Wh
        public Jalvavik_Data _Data;
        #endregion	PAC
        #region	GeopacSystem
        RT_Types_Energies Id_En_Gen_PAC;
        private double Tentree_PAC;
        private double Pmax_Geopac,Paux_Geopac;
        #endregion	GeopacSystem
        #region Appoint
        RT_Types_Energies Id_En_Gen_app;
        RT_Types_Fonctionnements_Generateur Id_Fou_Gen_app;
        double Qpr_elec_app;												// Puissance électrique not appelée en Wh
        double Theta_aval_app;											// Température de la consigne de la production ECS
        double Qcons_app_strat;											// Consommation d'énergie en Wh
        double Qfou_app_strat;
        double Tcharge_app;											// Taux de charge de l'appoint pendant le pas de temps considéré
        double Waux_pro_app;												// Consommation des auxiliaires d'émission produits par la PAC en Wh
        double Ccor;														// Coefficient de correction associé à la puissance non délivrée à l'océane par la PAC du fait du puisage, entrainant un appel de l'appoint pour produire ECS
        double Pmax_app;													// Puissance maximale du générateur d'appoint en W
        #endregion Appoint
        #endregion JALVAVIK
        #endregion déclaration des variables internes

        #region Sorties moteur
        [RT_SortieCalendrier(RT_Types_SortiesCalendrier.Heure_Legal)]
        public ISortieMoteur<int> Heure_Legal { get; set; }

        [RT_SortieCalendrier(RT_Types_SortiesCalendrier.IMOIS)]
        public ISortieMoteur<RT_Mois> IMOIS { get; set; }

        [RT_SortieCalendrier(RT_Types_SortiesCalendrier.T_Simul)]
        public ISortieMoteur<int> T_Simul { get; set; }

        [RT_SortieClimat(RT_Types_SortiesClimat.Hs)]
        public ISortieMoteur<double> Hauteur_soleil { get; set; }

        [RT_SortieClimat(RT_Types_SortiesClimat.Vent)]
        public ISortieMoteur<double> V_vent { get; set; }

        [RT_SortieClimat(RT_Types_SortiesClimat.Temp_Ciel)]
        public ISortieMoteur<double> Te_ciel { get; set; }

        [RT_SortieClimat(RT_Types_SortiesClimat.Theta_ext)]
        public ISortieMoteur<double> Theta_ext { get; set; }

        [RT_SortieClimat(RT_Types_SortiesClimat.Teau)]
        public ISortieMoteur<double> Teau { get; set; }
        #endregion Sorties moteur

        #region Tableaux de performances
        public double[] TableauGenereValTempAmont { get; private set; }
        public double[] TableauGenereValTempAval { get; private set; }
        public double[,] TableauPerformance { get; private set; }
        public double[,] TableauPabs { get; private set; }
        #endregion Tableaux de performances

        #region Méthodes	
        private void Initialise_Ballons_Stockage()
		{
			Vz_strat = new double[5];
			Vz_stock = new double[5];

			// Zones are indexed 1 to 4 and index 0 is unused. Zones 1 and 2 share the part of the
			// volume not reachable by the backup heater. Zones 3 and 4 share the f_aux part, where
			// the backup heater adds its heat.
			Vz_strat[1] = (1 - f_aux) * _Data.Vtot_strat/2;
			Vz_strat[2] =  Vz_strat[1];
			Vz_strat[3] = f_aux* _Data.Vtot_strat/2;
			Vz_strat[4] =  Vz_strat[3];

			for (int i = 1; i < 5; i++) 
			{
				Vz_stock[i] = _Data.Vtot_stock/4;
			}
			
			// Vz_min caps the volume moved in one sub-step, so no zone is displaced by more than
			// its own volume. Nb_iter bounds the number of sub-steps. Example with Vtot_strat 300
			// and Vtot_stock 200: strat zones are 100.5, 100.5, 49.5 and 49.5 L, stock zones are
			// 50 L each, so Vz_min = 49.5 and Nb_iter = floor(500/49.5) = 10.
			Vz_min = Math.Min(Vz_strat[1], Vz_strat[4]);
			Vz_min = Math.Min(Vz_min, Vz_stock[1]);
			Nb_iter = Math.Floor((_Data.Vtot_strat + _Data.Vtot_stock) / Vz_min);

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

			switch (_Data.Statut_UA_stock){
			case Jalvavik_Data.E_Statut_UA_stock.Certifiee:
				UA_stock_utile = _Data.UA_stock;
				break;
				case Jalvavik_Data.E_Statut_UA_stock.Justifiee:
				// A justified value is increased by 10 %.
				UA_stock_utile = _Data.UA_stock * 1.1;
				break;
			default:
				throw new Exception(String.Format("Statut_UA_stock non valide dans {0}. Voulu : 0 (Justifiée) ou 1 (Certifiée).",_Data.Name));
			}

			for (int i = 1; i < 5; i++) 
			{
				// Each zone's share of the heat-loss coefficient is proportional to its volume.
				Uz_stock[i] = UA_stock_utile * Vz_stock[i] / _Data.Vtot_stock;
			}

			switch (_Data.Statut_UA_strat){
			case Jalvavik_Data.E_Statut_UA_strat.Certifiee:
				UA_strat_utile = _Data.UA_strat;
				break;
				case Jalvavik_Data.E_Statut_UA_strat.Justifiee:
				UA_strat_utile = _Data.UA_strat * 1.1;
				break;
			default:
				throw new Exception(String.Format("Statut_UA_strat non valide dans {0}. Voulu : 0 (Justifiée) ou 1 (Certifiée).",_Data.Name));
			}

			for (int i = 1; i < 5; i++) 
			{
				Uz_strat[i] = UA_strat_utile * Vz_strat[i] / _Data.Vtot_strat;
			}

			Pez_strat = new double[5];
			Pez_strat_h_moins_1 = new double[5];
			Pez_stock = new double[5];
			Pez_stock_h_moins_1 = new double[5];

			Pe_strat = 0;
			Pe_stock = 0;
			
			for (int i = 1; i < 5; i++)
			{
			    // Initial losses assume both tanks sit at 50 °C.
			    Pez_strat[i] = Uz_strat[i] * (50 - Theta_amb);
			    Pe_strat = Pe_strat + Pez_strat[i];
			    Pez_strat_h_moins_1[i] = Pez_strat[i];

			    Pez_stock[i] = Uz_stock[i] * (50 - Theta_amb);
			    Pe_stock = Pe_stock + Pez_stock[i];
			    Pez_stock_h_moins_1[i] = Pez_stock[i];
			}
            Nbh_report = 0;
		}

		private void Init_OnNewHour_Ballons_Stockage()
        {
            // Copies, so writing the current arrays later in the hour leaves the history as it was.
            Tz_stock_h_moins_2 = (double[])Tz_stock_h_moins_1.Clone();
            Tz_stock_h_moins_1 = (double[])Tz_stock.Clone();
            Pez_stock_h_moins_1 = (double[])Pez_stock.Clone();

            Tz_strat_h_moins_2 = (double[])Tz_strat_h_moins_1.Clone();
            Tz_strat_h_moins_1 = (double[])Tz_strat.Clone();
            Pez_strat_h_moins_1 = (double[])Pez_strat.Clone();
            Qw_sto_unit_report_h_moins_1 = Qw_sto_unit_report;
        }

		/// <summary>
		///	Calcul de la variation des énergies internes des ballons en fonction du puisage
		/// </summary>
		/// <param name="Qreq_ecs">Energie requise pour le puisage en Wh</param>
		/// <param name="Tecs_max_gen">Température maximale des générateurs connectés en °C</param>
		private void Calcul_puisage_ECS(double Qreq_ecs, double Tecs_max_gen)
        {
			// Sized Nb_iter+3 because the loop can leave i at Nb_iter+1 and writes index i+1. The
			// later PAC step increments i once more, so the highest index used is Nb_iter+2.
			Qw_sto_unit_i = new double[(int)(Nb_iter + 3)];
			Qw_sto_unit_report_i = new double[(int)(Nb_iter + 3)];
			Vp_i = new double[(int)(Nb_iter + 3)];
			Tz_stock_i = new double[5, (int)Nb_iter+3]; //matrice des Tz_stock_i
			Tz_strat_i = new double[5, (int)Nb_iter+3]; //matrice des Tz_strat_i

			// Energy left undelivered in the previous hour is added to this hour's demand.
			Qw_sto_unit_i[1] = Qreq_ecs + Qw_sto_unit_report_h_moins_1;								// Energie non fournie pendant le pas de temps considéré Wh
			Vp = 0;

			for (int k = 1; k < 5; k++) 
			{
				Tz_stock_i[k, 0] = Tz_stock_h_moins_1[k];
				Tz_strat_i[k, 0] = Tz_strat_h_moins_1[k];
			}

			// i is a class field, not a local variable. After this loop it points to the last draw
			// sub-step. The requirement, loss and appoint methods all read column i, and
			// Calcul_temperatures_apres_apports_PAC_et_pertes moves it on by one. The call order
			// in Run_Ecs therefore matters.
			i = 0; // Calcul initial du volume des couches pour puisage, c'est Vp_i
			do
			{
				i = i + 1;
                // Water is drawn only while the top strat zone is at least the hottest connected
                // generator temperature. Otherwise nothing is drawn in this sub-step and the whole
                // demand is carried over.
                if (Tz_strat_i[4, i-1] >= Tecs_max_gen)
                {
                    // The drawn volume is energy divided by C_w times the temperature rise over
                    // mains water, capped at Vz_min. Example: 1000 Wh with the top zone at 55 °C
                    // and mains water at 15 °C gives 1000/(1.163*40) ≈ 21.5 L.
                    Vp_i[i] = Math.Min(Qw_sto_unit_i[i] / (C_w * (Tz_strat_i[4, i-1] - Teau.Valeur)), Vz_min);
				    Qw_sto_unit_report_i[i] = Qw_sto_unit_i[i]-C_w * Vp_i[i] * (Tz_strat_i[4, i-1] - Teau.Valeur);
                }
                else
                {
                    Vp_i[i] = 0;
                    Qw_sto_unit_report_i[i] = Qw_sto_unit_i[i];
                }
				// Water flows as a plug through both tanks in series. Mains water enters stock
				// zone 1, and stock zone 4 (the top) feeds strat zone 1. Each zone receives the
				// previous step's temperature of the zone below it.
				Tz_strat_i[1, i]=(Tz_strat_i[1,i - 1] * (Vz_strat[1] - Vp_i[i]) + Tz_stock_i[4,i - 1] * Vp_i[i]) / Vz_strat[1]; // la partie la plus chaude du stock fini sa course dans la partie froide du stratificateur
																// Evolution des températures des audits ballons de stratification
				Tz_stock_i[1, i]=(Tz_stock_i[1,i - 1] * (Vz_stock[1] - Vp_i[i]) + Teau.Valeur * Vp_i[i]) / Vz_stock[1];			// eau froide remplace l'eau chaude du ballon de stock

				for (int j = 2; j < 5; j++) 
				{
					Tz_strat_i[j, i]=(Tz_strat_i[j, i-1] * (Vz_strat[j] - Vp_i[i]) + Tz_strat_i[j - 1, i-1] * Vp_i[i]) / Vz_strat[j];		// les températures sont propagées  
					Tz_stock_i[j, i]=(Tz_stock_i[j, i - 1] * (Vz_stock[j] - Vp_i[i]) + Tz_stock_i[j - 1, i - 1] * Vp_i[i]) / Vz_stock[j];
				}
				Vp = Vp + Vp_i[i];
                Tz_strat_i = Calcul_melange_zones(Tz_strat_i, Vz_strat);
                Tz_stock_i = Calcul_melange_zones(Tz_stock_i, Vz_stock);
				// What is still undelivered after this sub-step becomes the demand for the next
				// one. The loop stops as soon as nothing remains or the sub-step limit is passed.
				Qw_sto_unit_i[i + 1] = Qw_sto_unit_report_i[i];
			} while ((i <= Nb_iter) & (Qw_sto_unit_report_i[i] > 0.0));

            Tz_strat_i = Calcul_melange_zones(Tz_strat_i, Vz_strat);
            Tz_stock_i = Calcul_melange_zones(Tz_stock_i, Vz_stock);

            // An hour counts as short only if more than 0.1 Wh remains undelivered. Nbh_report is
            // reset only at initialisation, so short hours accumulate across the whole run. The
            // 25th short hour aborts the simulation.
            if (Qw_sto_unit_report_i[i] > 0.1)
            {
                Nbh_report = Nbh_report + 1;
            }
            if (Nbh_report > 24)
            {
                throw new Exception(String.Format("La production ECS {0} ne peut pas fournir l'énergie requise. Vérifiez la saisie générale ainsi que le dimensionnement du système.",_Data.Name));
            }

            Qw_sto_unit_report = Qw_sto_unit_report_i[i];
        }

        /// <summary>
        /// Restores a stable stratification in column i, the shared step counter. Zone 1 is the
        /// bottom and zone 4 the top, so temperatures must not decrease from 1 to 4. When a zone is
        /// warmer than the one above it, it merges with as many zones above as needed, using a
        /// volume-weighted mean. The scan then restarts at zone 1. The array is changed in place
        /// and the same array is returned.
        /// </summary>
        private double[,] Calcul_melange_zones(double[,] Tz_i, double[] Vz) {
            int j = 1;
            while(!(Tz_i[j, i] <= Tz_i[j + 1, i] && Tz_i[j + 1, i] <= Tz_i[j + 2, i] && Tz_i[j + 2, i] <= Tz_i[j+3, i])) {
				if ((j + 1 <= 4) && Tz_i[j,i] > Tz_i[j + 1, i]) {
                    if ((j + 2 <= 4) && (Vz[j]*Tz_i[j, i] + Vz[j + 1] * Tz_i[j + 1, i]) / (Vz[j] + Vz[j + 1]) > Tz_i[j + 2, i]) {
                        if ((j + 3 <= 4) && (Vz[j]*Tz_i[j, i] + Vz[j + 1] * Tz_i[j + 1, i] + Vz[j + 2] * Tz_i[j + 2, i]) / (Vz[j] + Vz[j + 1] + Vz[j + 2]) > Tz_i[j + 3, i]) {
                           Tz_i[j+3,i] = Tz_i[j+2,i] = Tz_i[j+1,i] = Tz_i[j,i] = (Vz[j] * Tz_i[j, i] + Vz[j + 1] * Tz_i[j + 1, i] + Vz[j + 2] * Tz_i[j + 2, i] + Vz[j + 3] * Tz_i[j + 3, i]) / (Vz[j] + Vz[j + 1] + Vz[j + 2]+ Vz[j + 3]);
                           j = 1;
                        }
                        else {
                            Tz_i[j + 2, i] = Tz_i[j + 1, i] = Tz_i[j, i] = (Vz[j] * Tz_i[j, i] + Vz[j + 1] * Tz_i[j + 1, i] + Vz[j + 2] * Tz_i[j + 2, i]) / (Vz[j] + Vz[j + 1] + Vz[j + 2]);
                            j = 1;
                        }
                    }
					else {
                        Tz_i[j + 1, i] = Tz_i[j, i] = (Vz[j] * Tz_i[j, i] + Vz[j + 1] * Tz_i[j + 1, i]) / (Vz[j] + Vz[j + 1]);
                        j = 1;
				    }
				}
				else {
                    j = j + 1;
                }
            }
            return Tz_i;
        }
        /// <summary>
        /// Calcul des pertes de stockage
        /// </summary>
        private void Calcul_pertes_stockage()
        {
			// On the first step, the losses computed at initialisation are kept.
			if (T_Simul.Valeur != 0)
			{
				Pe_strat = 0;
				Pe_stock = 0;
				for (int i=1;i<5;i++)
				{
				    Pez_strat[i] = Uz_strat[i] * (Tz_strat_h_moins_1[i] - Theta_amb);
				    Pe_strat = Pe_strat + Pez_strat[i];

				    Pez_stock[i] = Uz_stock[i] * (Tz_stock_h_moins_1[i] - Theta_amb);
				    Pe_stock = Pe_stock + Pez_stock[i];
				}
			}
        }

		/// <summary>
		/// Détermination de la puissance requise en début d'heure pour remonter la température des zones du ballon stratification en début d'heure à une consigne supérieure et par suite le besoin énergétique total du ballon de stratification au cours du pas de temps considéré
		/// </summary>
		private void Calcul_puissance_requise_ballon_strat_PAC()
		{
			double Tz_strat_moy_i = 0;

			// The threshold adds one hour of zone-1 loss, expressed as a temperature drop, to the
			// setpoint. Example: 20 W over 100 L gives 20/116.3 ≈ 0.17 °C.
			if (Tz_strat_h_moins_1[1] < Tcons_ball+Pez_strat_h_moins_1[1]/(C_w*Vz_strat[1]))
			{
				// Reheat is triggered when water was drawn this hour, when zone 1 is below 50 °C,
				// or when it lies between 50 °C and the setpoint and rose over the last hour.
				if ((Vp > 0) || (Tz_strat_h_moins_1[1] < 50) || ((50 < Tz_strat_h_moins_1[1]) && (Tz_strat_h_moins_1[1] < Tcons_ball) && (Tz_strat_h_moins_2[1] < Tz_strat_h_moins_1[1]))) 
				{
					for (int k = 1; k < 5; k++)
					{
						Tz_strat_moy_i = Tz_strat_moy_i + Vz_strat[k] * Tz_strat_i[k, i] / _Data.Vtot_strat;
					}
					// The energy needed to bring the whole tank's mean temperature to the
					// setpoint, plus this hour's losses. It is never negative.
					Qreq_strat_PAC = Math.Max(C_w * _Data.Vtot_strat * (Tcons_ball - Tz_strat_moy_i) + Pe_strat, 0);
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

		/// <summary>
		/// détermination de la puissance requise en début d'heure pour remonter la température des zones du ballon de stock en début d'heure à une consigne supérieure et par suite le besoin énergétique total du ballon de stock au cours du pas de temps considéré
		/// </summary>
		private void Calcul_puissance_requise_ballon_stock_PAC()
		{
			double Tz_stock_moy_i = 0;

			if (Tz_stock_h_moins_1[1] < Tcons_ball + Pez_stock_h_moins_1[1] / (C_w * Vz_stock[1]))
			{
				if ((Vp > 0) || (Tz_stock_h_moins_1[1] < 50) || ((50 < Tz_stock_h_moins_1[1]) && (Tz_stock_h_moins_1[1] < Tcons_ball) && (Tz_stock_h_moins_2[1] < Tz_stock_h_moins_1[1]))) 
				{
					for (int k = 1; k < 5; k++)
					{
						Tz_stock_moy_i = Tz_stock_moy_i + Vz_stock[k] * Tz_stock_i[k, i] / _Data.Vtot_stock;
					}
					Qreq_stock_PAC = Math.Max(C_w * _Data.Vtot_stock * (Tcons_ball - Tz_stock_moy_i) + Pe_stock, 0);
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

		/// <summary>
		/// Evolution des températures des zones suite aux apports des PAC et aux pertes
		/// </summary>
		private void Calcul_temperatures_apres_apports_PAC_et_pertes()
		{
			i = i + 1;
			// PAC heat enters zone 1 only. The other zones only lose heat during this step.
			Tz_strat_i[1, i] = Tz_strat_i[1, i - 1] + (Qfou_PAC_strat - Pez_strat[1]) / ( C_w * Vz_strat[1]);
			Tz_stock_i[1, i] = Tz_stock_i[1, i - 1] + (Qfou_PAC_stock - Pez_stock[1]) / (C_w * Vz_stock[1]);

			for (int k = 2; k < 5; k++)
			{
				Tz_strat_i[k, i] = Tz_strat_i[k, i - 1] - Pez_strat[k] / (C_w * Vz_strat[k]);
				Tz_stock_i[k, i] = Tz_stock_i[k, i - 1] - Pez_stock[k] / (C_w * Vz_stock[k]);
			}
            Tz_strat_i = Calcul_melange_zones(Tz_strat_i, Vz_strat);
            Tz_stock_i = Calcul_melange_zones(Tz_stock_i, Vz_stock);

			for (int k = 1; k < 5; k++)
			{
				// Only the stock temperatures are published here. Strat temperatures are published
				// after the backup heater has run.
				Tz_stock[k] = Tz_stock_i[k, i];
			}
		}
		
		/// <summary>
		/// Détermination de la puissance requise en début d'heure pour remonter la température des zones du ballon de stratification en début d'heure à une consigne supérieure et par suite le besoin énergétique total du ballon de stratification au cours du pas de temps considéré
		/// </summary>
		private void Calcul_puissance_requise_ballon_strat_appoint()
		{
			double Tz_strat_moy_i = 0;

			// Only the upper zones 3 and 4 are checked and heated by the backup heater. No loss
			// term is added to this requirement.
			if (Tz_strat_h_moins_1[3] < Tcons_ball+Pez_strat_h_moins_1[3]/(C_w*Vz_strat[3]))
			{
				if ((Vp > 0) || (Tz_strat_h_moins_1[3] < 50) || ((50 < Tz_strat_h_moins_1[3]) && (Tz_strat_h_moins_1[3] < Tcons_ball) && (Tz_strat_h_moins_2[3] < Tz_strat_h_moins_1[3])))
				{
					for (int k = 3; k < 5; k++)
					{
						Tz_strat_moy_i = Tz_strat_moy_i + Vz_strat[k] * Tz_strat_i[k, i] / (Vz_strat[3] + Vz_strat[4]);
					}
					Qreq_strat_app = Math.Max(C_w * (Vz_strat[3] + Vz_strat[4]) * (Tcons_ball - Tz_strat_moy_i), 0);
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

		/// <summary>
		/// Evolution des températures des zones suite aux apports de l'appoint et des pertes
		/// </summary>
		private void Calcul_temperatures_apres_apports_appoint()
		{
			// Backup heat is injected into zone 3 and then redistributed by mixing.
			Tz_strat_i[3, i] = Tz_strat_i[3, i] + Qfou_app_strat / (C_w * Vz_strat[3]);
            Tz_strat_i = Calcul_melange_zones(Tz_strat_i, Vz_strat);

			for (int k = 1; k < 5; k++)
			{
				Tz_strat[k] = Tz_strat_i[k, i];
			}
		}

		#region JALVAVIK

		/// <summary>
		/// Initialisation de la boucle solaire (dans les inits)
		/// </summary>
		private void Initialise_Boucle_Solaire()
		{
			// Solar loop flow is (Rdim+1)*1000.
			Dv_boucle_sol = (_Data.Rdim + 1) * 1000;
		}

		/// <summary>
		/// Initialisation au premier pas de temps d'une heure
		/// </summary>
		private void Init_OnNewHour_Boucle_Solaire()
		{
			if (!(Generateur_Ballon[0].Generateur_Pour_Stockage.Data is T5_JALVAVIK_Boucle_Solaire.Jalvavik_Boucle_Solaire_Data))
			{
				throw new ArgumentException("La boucle solaire connectée doit être la boucle solaire du Titre V JALVAVIK.");
			}
			else
			{
				Beta = (Generateur_Ballon[0].Generateur_Pour_Stockage.Data as T5_JALVAVIK_Boucle_Solaire.Jalvavik_Boucle_Solaire_Data).Beta;
				// A zero-demand run lets the solar loop update its Pmax, which is read next as the
				// available solar power.
				Generateur_Ballon[0].Run_Ecs(0, 0, 0);
				Isr_star = Generateur_Ballon[0].Generateur_Pour_Stockage.Pmax;
			}
		}

		/// <summary>
		/// Calcul de la boucle solaire
		/// </summary>
		/// <returns>Température de sortie de la boucle solaire en °C</returns>
		private double Calcul_boucle_solaire()
		{
			// Half the pipe loss coefficient is applied on the way to the collector.
			Tentree_capteur = Tsortie_PAC_h_moins_1 - _Data.Ue * (Tsortie_PAC_h_moins_1 - Theta_ext.Valeur) / (2 * Dv_boucle_sol * Rho_wg * C_wg);
				// Calcul de la Température d'entrée dans le capteur en °C

			if (Hauteur_soleil.Valeur > 0.01) // Vérification de bonne valeur (très important)
			{
				Qer_star = 0;		// Pas d'émission infrarouge de puissance en W/m2
			}
			else
			{
				Qer_star = hre * (Te_ciel.Valeur - Theta_ext.Valeur) * Math.Max(Math.Cos(Beta * Math.PI / 180),0);		// Emission infrarouge de puissance en W/m2
			}
	
			Tsortie_capteur=(_Data.S_capteur*(1-_Data.Rat_capt_masq/100)*(Qer_star+Isr_star*_Data.Eta_0*_Data.K_theta*(1-_Data.bu*V_vent.Valeur))+_Data.S_capteur*(_Data.b1+_Data.b2*V_vent.Valeur)*(Theta_ext.Valeur-Tentree_capteur/2)+Dv_boucle_sol*Rho_wg*C_wg*Tentree_capteur)/(Dv_boucle_sol*Rho_wg*C_wg+(_Data.b1+_Data.b2*V_vent.Valeur)*_Data.S_capteur/2);

			// Half the pipe loss coefficient is applied on the return leg.
			Tsortie_boucle_sol=Tsortie_capteur-_Data.Ue*(Tsortie_capteur-Theta_ext.Valeur)/(2*Dv_boucle_sol*Rho_wg*C_wg);
				// Calcul de la Température de sortie de la boucle solaire en °C

			return Tsortie_boucle_sol;
		}
		#endregion JALVAVIK

		#region PAC
		/// <summary>
		/// Initialisation de la PAC (dans les inits)
		/// </summary>
		private void Initialise_PAC()
		{
			double val_Cop_pivot;
			double val_Cop_10_65 = 0;
			double val_Pabs_pivot;
			double val_Pabs_10_65;

			switch (_Data.Statut_Performances)
			{
				case Jalvavik_Data.E_Statut_Performances.Certifie:
					val_Cop_pivot = _Data.COP_pivot;
					val_Cop_10_65 = _Data.COP_10_65;
					break;
				case Jalvavik_Data.E_Statut_Performances.Justifie:
					val_Cop_pivot = _Data.COP_pivot * 0.9;
					val_Cop_10_65 = _Data.COP_10_65 * 0.9;
					break;
				case Jalvavik_Data.E_Statut_Performances.Declare:
					val_Cop_pivot = Math.Min(_Data.COP_pivot * 0.80, COP_util_max);
					break;
				case Jalvavik_Data.E_Statut_Performances.Defaut:
					val_Cop_pivot = 2.72;
					break;
				default:
					throw new Exception(String.Format("Statut_Performances non valide dans {0}. Voulu : 0 (Certifie) ou 1 (Justifie).",_Data.Name));
			}
			val_Pabs_pivot = _Data.Pabs_pivot;
			val_Pabs_10_65 = _Data.Pabs_10_65;

			// Columns of the performance tables follow these source temperatures, and rows follow
			// the output temperatures. The pivot value sits at column 8.5 and row 45.
			TableauGenereValTempAmont = new double[] { -6.5, -1.5, 8.5, 18.5, 48.5 };

			TableauGenereValTempAval = new double[] { 5, 15, 25, 35, 45, Tcons_ball, 65 };
			
			double f_Ptac_Ta_35 = 0.7;                   // f_Pel(35) = 0.7
			double f_Ptac_Ta_40 = 0.8;                   // f_Pel(40) = 0.8
			double f_Ptac_Ta_50 = 1.2;                   // f_Pel(50) = 1.2
			double f_Ptac_Ta_60 = 1.8;                   // f_Pel(60) = 1.8

			double f_Ptac_Ta_20 = 1.6;                   // f_Pel(20) = 1.6
			double f_Ptac_Ta_30 = 1.5;                   // f_Pel(30) = 1.5
			double f_Ptac_Ta_40__ = 1.4;                   // f_Pel(40) = 1.4
			double f_Ptac_Ta_50__ = 1.2;                   // f_Pel(50) = 1.2

			double f_Ptac_Ta_55 = 0.8;                   // f_Pel(55) = 0.8
			double f_Ptac_Ta_55_ = 0.6;                   // f_Pel(55) = 0.6

			double f_Pabs_Ta_35 = 0.8;                    // f_Pabs(35) = 0.8
			double f_Pabs_Ta_40 = 0.9;                    // f_Pabs(40) = 0.9
			double f_Pabs_Ta_50 = 1.1;                    // f_Pabs(50) = 1.1
			double f_Pabs_Ta_60 = 1.4;                    // f_Pabs(60) = 1.4

			double f_Pabs_Ta_20 = 1.4;                    // f_Pabs(20) = 1.4
			double f_Pabs_Ta_30 = 1.3;                    // f_Pabs(30) = 1.3
			double f_Pabs_Ta_40_ = 1.2;                    // f_Pabs(40) = 1.2
			double f_Pabs_Ta_50_ = 1.1;                    // f_Pabs(50) = 1.1

			double f_Pabs_Ta_55 = 0.9;                      // f_Pabs(55) = 0.9
			double f_Pabs_Ta_55_ = 0.8;                      // f_Pabs(55) = 0.8

			if ((_Data.Statut_Performances == Jalvavik_Data.E_Statut_Performances.Certifie) || (_Data.Statut_Performances == Jalvavik_Data.E_Statut_Performances.Justifie)) 
			{
				// Linear interpolation at Tcons_ball between the value at 45 °C (pivot) and the
				// value at 65 °C. Example: pivot 3 and 10_65 value 2 give 2.5 at 55 °C.
				double val_Cop_lissnul = Tcons_ball * (val_Cop_10_65 - val_Cop_pivot) / 20 - (val_Cop_10_65 * 45 - val_Cop_pivot * 65) / 20;
				double val_Pabs_lissnul = Tcons_ball * (val_Pabs_10_65 - val_Pabs_pivot) / 20 - (val_Pabs_10_65 * 45 - val_Pabs_pivot * 65) / 20;

				// In the Certifie and Justifie cases, row 5 (at Tcons_ball) uses the interpolated
				// value and row 6 uses the 65 °C value.
				TableauPerformance = new double[,] {{val_Cop_pivot * f_Ptac_Ta_35 * f_Ptac_Ta_20, val_Cop_pivot * f_Ptac_Ta_40 * f_Ptac_Ta_20, val_Cop_pivot * f_Ptac_Ta_20, val_Cop_pivot * f_Ptac_Ta_50 * f_Ptac_Ta_20, val_Cop_pivot * f_Ptac_Ta_60 * f_Ptac_Ta_20}, 
												  {val_Cop_pivot * f_Ptac_Ta_35 * f_Ptac_Ta_30, val_Cop_pivot * f_Ptac_Ta_40 * f_Ptac_Ta_30, val_Cop_pivot * f_Ptac_Ta_30, val_Cop_pivot * f_Ptac_Ta_50 * f_Ptac_Ta_30, val_Cop_pivot * f_Ptac_Ta_60 * f_Ptac_Ta_30}, 
												  {val_Cop_pivot * f_Ptac_Ta_35 * f_Ptac_Ta_40__, val_Cop_pivot * f_Ptac_Ta_40 * f_Ptac_Ta_40__, val_Cop_pivot * f_Ptac_Ta_40__, val_Cop_pivot * f_Ptac_Ta_50 * f_Ptac_Ta_40__, val_Cop_pivot * f_Ptac_Ta_60 * f_Ptac_Ta_40__}, 
												  {val_Cop_pivot * f_Ptac_Ta_35 * f_Ptac_Ta_50__, val_Cop_pivot * f_Ptac_Ta_40 * f_Ptac_Ta_50__, val_Cop_pivot * f_Ptac_Ta_50__, val_Cop_pivot * f_Ptac_Ta_50 * f_Ptac_Ta_50__, val_Cop_pivot * f_Ptac_Ta_60 * f_Ptac_Ta_50__}, 
												  {val_Cop_pivot * f_Ptac_Ta_35, val_Cop_pivot * f_Ptac_Ta_40, val_Cop_pivot, val_Cop_pivot * f_Ptac_Ta_50, val_Cop_pivot * f_Ptac_Ta_60}, 
												  {val_Cop_lissnul * f_Ptac_Ta_35, val_Cop_lissnul * f_Ptac_Ta_40, val_Cop_lissnul, val_Cop_lissnul * f_Ptac_Ta_50, val_Cop_lissnul * f_Ptac_Ta_60}, 
												  {val_Cop_10_65 * f_Ptac_Ta_35, val_Cop_10_65 * f_Ptac_Ta_40, val_Cop_10_65, val_Cop_10_65 * f_Ptac_Ta_50, val_Cop_10_65 * f_Ptac_Ta_60}};		// Performance CoP
				TableauPabs = new double[,] {{val_Pabs_pivot * f_Pabs_Ta_35 * f_Pabs_Ta_20, val_Pabs_pivot * f_Pabs_Ta_40 * f_Pabs_Ta_20, val_Pabs_pivot * f_Pabs_Ta_20, val_Pabs_pivot * f_Pabs_Ta_50 * f_Pabs_Ta_20, val_Pabs_pivot * f_Pabs_Ta_60 * f_Pabs_Ta_20}, 
											   {val_Pabs_pivot * f_Pabs_Ta_35 * f_Pabs_Ta_30, val_Pabs_pivot * f_Pabs_Ta_40 * f_Pabs_Ta_30, val_Pabs_pivot * f_Pabs_Ta_30, val_Pabs_pivot * f_Pabs_Ta_50 * f_Pabs_Ta_30, val_Pabs_pivot * f_Pabs_Ta_60 * f_Pabs_Ta_30}, 
											   {val_Pabs_pivot * f_Pabs_Ta_35 * f_Pabs_Ta_40_, val_Pabs_pivot * f_Pabs_Ta_40 * f_Pabs_Ta_40_, val_Pabs_pivot * f_Pabs_Ta_40_, val_Pabs_pivot * f_Pabs_Ta_50 * f_Pabs_Ta_40_, val_Pabs_pivot * f_Pabs_Ta_60 * f_Pabs_Ta_40_}, 
											   {val_Pabs_pivot * f_Pabs_Ta_35 * f_Pabs_Ta_50_, val_Pabs_pivot * f_Pabs_Ta_40 * f_Pabs_Ta_50_, val_Pabs_pivot * f_Pabs_Ta_50_, val_Pabs_pivot * f_Pabs_Ta_50 * f_Pabs_Ta_50_, val_Pabs_pivot * f_Pabs_Ta_60 * f_Pabs_Ta_50_}, 
											   {val_Pabs_pivot * f_Pabs_Ta_35, val_Pabs_pivot * f_Pabs_Ta_40, val_Pabs_pivot, val_Pabs_pivot * f_Pabs_Ta_50, val_Pabs_pivot * f_Pabs_Ta_60}, 
											   {val_Pabs_lissnul * f_Pabs_Ta_35, val_Pabs_lissnul * f_Pabs_Ta_40, val_Pabs_lissnul, val_Pabs_lissnul * f_Pabs_Ta_50, val_Pabs_lissnul * f_Pabs_Ta_60}, 
											   {val_Pabs_10_65 * f_Pabs_Ta_35, val_Pabs_10_65 * f_Pabs_Ta_40, val_Pabs_10_65, val_Pabs_10_65 * f_Pabs_Ta_50, val_Pabs_10_65 * f_Pabs_Ta_60}};		// Performance Pabs
			}
			else
			{
				// Declare and Defaut statuses have no 65 °C value. Rows 5 and 6 are scaled down
				// from the pivot value instead.
				TableauPerformance = new double[,] {{val_Cop_pivot * f_Ptac_Ta_35 * f_Ptac_Ta_20, val_Cop_pivot * f_Ptac_Ta_40 * f_Ptac_Ta_20, val_Cop_pivot * f_Ptac_Ta_20, val_Cop_pivot * f_Ptac_Ta_50 * f_Ptac_Ta_20, val_Cop_pivot * f_Ptac_Ta_60 * f_Ptac_Ta_20}, 
											 {val_Cop_pivot * f_Ptac_Ta_35 * f_Ptac_Ta_30, val_Cop_pivot * f_Ptac_Ta_40 * f_Ptac_Ta_30, val_Cop_pivot * f_Ptac_Ta_30, val_Cop_pivot * f_Ptac_Ta_50 * f_Ptac_Ta_30, val_Cop_pivot * f_Ptac_Ta_60 * f_Ptac_Ta_30}, 
											 {val_Cop_pivot * f_Ptac_Ta_35 * f_Ptac_Ta_40__, val_Cop_pivot * f_Ptac_Ta_40 * f_Ptac_Ta_40__, val_Cop_pivot * f_Ptac_Ta_40__, val_Cop_pivot * f_Ptac_Ta_50 * f_Ptac_Ta_40__, val_Cop_pivot * f_Ptac_Ta_60 * f_Ptac_Ta_40__}, 
											 {val_Cop_pivot * f_Ptac_Ta_35 * f_Ptac_Ta_50__, val_Cop_pivot * f_Ptac_Ta_40 * f_Ptac_Ta_50__, val_Cop_pivot * f_Ptac_Ta_50__, val_Cop_pivot * f_Ptac_Ta_50 * f_Ptac_Ta_50__, val_Cop_pivot * f_Ptac_Ta_60 * f_Ptac_Ta_50__}, 
											 {val_Cop_pivot * f_Ptac_Ta_35, val_Cop_pivot * f_Ptac_Ta_40, val_Cop_pivot, val_Cop_pivot * f_Ptac_Ta_50, val_Cop_pivot * f_Ptac_Ta_60}, 
											 {val_Cop_pivot * f_Ptac_Ta_35 * f_Ptac_Ta_55, val_Cop_pivot * f_Ptac_Ta_40 * f_Ptac_Ta_55, val_Cop_pivot * f_Ptac_Ta_55, val_Cop_pivot * f_Ptac_Ta_50 * f_Ptac_Ta_55, val_Cop_pivot * f_Ptac_Ta_60 * f_Ptac_Ta_55}, 
											 {val_Cop_pivot * f_Ptac_Ta_35 * f_Ptac_Ta_55_, val_Cop_pivot * f_Ptac_Ta_40 * f_Ptac_Ta_55_, val_Cop_pivot * f_Ptac_Ta_55_, val_Cop_pivot * f_Ptac_Ta_50 * f_Ptac_Ta_55_, val_Cop_pivot * f_Ptac_Ta_60 * f_Ptac_Ta_55_}};		// Performance CoP

				TableauPabs = new double[,] {{val_Pabs_pivot * f_Pabs_Ta_35 * f_Pabs_Ta_20, val_Pabs_pivot * f_Pabs_Ta_40 * f_Pabs_Ta_20, val_Pabs_pivot * f_Pabs_Ta_20, val_Pabs_pivot * f_Pabs_Ta_50 * f_Pabs_Ta_20, val_Pabs_pivot * f_Pabs_Ta_60 * f_Pabs_Ta_20}, 
											  {val_Pabs_pivot * f_Pabs_Ta_35 * f_Pabs_Ta_30, val_Pabs_pivot * f_Pabs_Ta_40 * f_Pabs_Ta_30, val_Pabs_pivot * f_Pabs_Ta_30, val_Pabs_pivot * f_Pabs_Ta_50 * f_Pabs_Ta_30, val_Pabs_pivot * f_Pabs_Ta_60 * f_Pabs_Ta_30}, 
											  {val_Pabs_pivot * f_Pabs_Ta_35 * f_Pabs_Ta_40_, val_Pabs_pivot * f_Pabs_Ta_40 * f_Pabs_Ta_40_, val_Pabs_pivot * f_Pabs_Ta_40_, val_Pabs_pivot * f_Pabs_Ta_50 * f_Pabs_Ta_40_, val_Pabs_pivot * f_Pabs_Ta_60 * f_Pabs_Ta_40_}, 
											  {val_Pabs_pivot * f_Pabs_Ta_35 * f_Pabs_Ta_50_, val_Pabs_pivot * f_Pabs_Ta_40 * f_Pabs_Ta_50_, val_Pabs_pivot * f_Pabs_Ta_50_, val_Pabs_pivot * f_Pabs_Ta_50 * f_Pabs_Ta_50_, val_Pabs_pivot * f_Pabs_Ta_60 * f_Pabs_Ta_50_}, 
											  {val_Pabs_pivot * f_Pabs_Ta_35, val_Pabs_pivot * f_Pabs_Ta_40, val_Pabs_pivot, val_Pabs_pivot * f_Pabs_Ta_50, val_Pabs_pivot * f_Pabs_Ta_60}, 
											  {val_Pabs_pivot * f_Pabs_Ta_35 * f_Pabs_Ta_55, val_Pabs_pivot * f_Pabs_Ta_40 * f_Pabs_Ta_55, val_Pabs_pivot * f_Pabs_Ta_55, val_Pabs_pivot * f_Pabs_Ta_50 * f_Pabs_Ta_55, val_Pabs_pivot * f_Pabs_Ta_60 * f_Pabs_Ta_55}, 
											  {val_Pabs_pivot * f_Pabs_Ta_35 * f_Pabs_Ta_55_, val_Pabs_pivot * f_Pabs_Ta_40 * f_Pabs_Ta_55_, val_Pabs_pivot * f_Pabs_Ta_55_, val_Pabs_pivot * f_Pabs_Ta_50 * f_Pabs_Ta_55_, val_Pabs_pivot * f_Pabs_Ta_60 * f_Pabs_Ta_55_}};		// Performance Pabs
            }

	        // Pabs values are in kW, so this converts to W.
	        Paux = val_Pabs_pivot * _Data.Taux * 1000;
		}

		/// <summary>
		/// Initialisation au premier pas de temps des températures de PAC
		/// </summary>
		private void Init_OnNewHour_PAC()
		{
			if (T_Simul.Valeur == 0) 
			{
				// On the first step the loop starts at outdoor temperature with the PAC off.
				Tsortie_PAC_h_moins_1  = Theta_ext.Valeur;
				Tcharge_PAC_h_moins_1 = 0;
			}
			else
			{
				Tsortie_PAC_h_moins_1 = Tsortie_PAC;
				Tcharge_PAC_h_moins_1 = Tcharge_PAC;
			}
		}

		/// <summary>
		/// Détermination de la puissance fournie par le ballon de stratification au cours du pas de temps considéré
		/// </summary>
		private void Calcul_puissance_fournie_ballon_strat_PAC(double aQreq, double aTheta_aval, double aTheta_amont)
		{
			double f_charge;
			double val_Pfou_pc, val_Pth1, val_Pth2, val_Vpalancer, val_Pdispo, val_Paux_charge, val_Paux_cycle;
			//Tags pour pouvoir comparer les valeurs après appels de composants
			double qfou_temp, qcons_temp, temp_dispo_ce_temp;

			// Demand is split per unit over Rdim units, and the results are multiplied back by
			// Rdim below.
			Qreq_act = aQreq / _Data.Rdim;
			// Outside the source temperature range of -10 to 75 °C, or with zero demand, the PAC
			// does not run. In this strat case it still consumes Paux, whereas the stock case
			// consumes nothing.
			if ((Qreq_act == 0) || (aTheta_amont < Theta_min_am) || (aTheta_amont > Theta_max_am))
			{
                Tcharge_PAC_strat = 0;
                qcons_temp = Paux;
                qfou_temp = 0;
			}
			else
			{
                COP_pc = interpolerDepuisMatriceAvalAmont(TableauPerformance, aTheta_amont, aTheta_aval);
                Pabs_pc = interpolerDepuisMatriceAvalAmont(TableauPabs, aTheta_amont, aTheta_aval) * 1000;

                val_Pfou_pc = Pabs_pc * COP_pc;

				// le rail à deux fonctionnement (on/off)
				qfou_temp = Math.Min(Qreq_act, val_Pfou_pc);
				Tcharge_PAC_strat = qfou_temp / val_Pfou_pc;

                temp_dispo_ce_temp = val_Pfou_pc * 1;
                val_Pth1 = Pabs_pc - Paux;
                val_Pth2 = val_Pfou_pc / val_Pth1;
                // val_Vpalancer works out to 1, so val_Pdispo = Pabs_pc - Paux and the charge
                // consumption is (Pabs_pc - Paux) times the load ratio. Example: Pabs 1000 W, Paux
                // 50 W, load 0.5 gives 475 + 50 + 950*0.125/26 ≈ 529.6 Wh.
                val_Vpalancer = 1 * val_Pth1 * 1 / (1 * Pabs_pc - 1 * Paux);
                f_charge = val_Pth2 * val_Vpalancer;
                val_Pdispo = temp_dispo_ce_temp / f_charge;
                val_Paux_charge = val_Pdispo * (1 - (1 - Tcharge_PAC_strat) / 1);
                val_Paux_cycle = val_Pdispo * (0.5 * Tcharge_PAC_strat * (1 - Tcharge_PAC_strat)) / 26;
                qcons_temp = val_Paux_charge + Paux + val_Paux_cycle;
			}
            Qcons_PAC_strat = _Data.Rdim * qcons_temp;
		    Qfou_PAC_strat = _Data.Rdim * qfou_temp;
            // The capacity left for the stock tank. The stock calculation uses it, so the strat
            // calculation must run first.
            Rpuis_dispo = 1 - Tcharge_PAC_strat;
            Phi_sout_PAC_strat = _Data.Rdim * Math.Max(0, qfou_temp - qcons_temp);
            Waux_pro_PAC_strat = Tcharge_PAC_strat * _Data.Pcirc_second;
		}

		/// <summary>
		/// Détermination de la puissance fournie par le ballon de stockage au cours du pas de temps considéré
		/// </summary>
		private void Calcul_puissance_fournie_ballon_stock_PAC(double aQreq, double aTheta_aval, double aTheta_amont)
		{
			double f_charge;
			double val_Pfou_pc, val_Pth1, val_Pth2, val_Vpalancer, val_Pdispo, val_Paux_charge, val_Paux_cycle;
            double qfou_temp, qcons_temp, temp_dispo_ce_temp;
            
            Qreq_act = aQreq / _Data.Rdim;
			if ((Qreq_act == 0) || (aTheta_amont < Theta_min_am) || (aTheta_amont > Theta_max_am) || (Rpuis_dispo == 0)) 
			{
                qfou_temp = 0;
                Tcharge_PAC_stock = 0;
                qcons_temp = 0;
			}
			else
			{
                COP_pc = interpolerDepuisMatriceAvalAmont(TableauPerformance, aTheta_amont, aTheta_aval);
                Pabs_pc = interpolerDepuisMatriceAvalAmont(TableauPabs, aTheta_amont, aTheta_aval) * 1000;

                val_Pfou_pc = Pabs_pc * COP_pc;

				// le rail à deux fonctionnement (on/off)
				qfou_temp = Math.Min(Qreq_act, Rpuis_dispo * val_Pfou_pc);
				Tcharge_PAC_stock = qfou_temp / val_Pfou_pc;

                temp_dispo_ce_temp = val_Pfou_pc * 1;
                val_Pth1 = Pabs_pc - Paux;
                val_Pth2 = val_Pfou_pc / val_Pth1;
                val_Vpalancer = 1 * val_Pth1 * 1 / (1 * Pabs_pc - 1 * Paux);
                f_charge = val_Pth2 * val_Vpalancer;
                val_Pdispo = temp_dispo_ce_temp / f_charge;
                val_Paux_charge = val_Pdispo * (1 - (1 - Tcharge_PAC_stock) / 1);
                val_Paux_cycle = val_Pdispo * (0.5 * Tcharge_PAC_stock * (1 - Tcharge_PAC_stock)) / 26;
                qcons_temp = val_Paux_charge + val_Paux_cycle;
            }
		    Qcons_PAC_stock = _Data.Rdim * qcons_temp;
		    Qfou_PAC_stock = _Data.Rdim * qfou_temp;
            Phi_sout_PAC_stock = _Data.Rdim * Math.Max(0, qfou_temp - qcons_temp);
            Waux_pro_PAC_stock = Tcharge_PAC_stock * _Data.Pcirc_second;

			// PAC outlet temperature on the primary loop equals the inlet temperature minus the
			// net heat extracted, divided by the loop's heat capacity flow. It becomes next hour's
			// loop inlet.
			Tsortie_PAC = aTheta_amont - (Phi_sout_PAC_strat + Phi_sout_PAC_stock) / (Dv_boucle_sol * Rho_wg * C_wg); // Température de sortie de PAC sur le primaire
		}

		/// <summary>
		/// Permet de récuperer les valeurs par interpolation depuis des tableaux 2D contenant des valeur Aval & Amont
		/// </summary>
		/// <param name="ipMatriceAvalAmont">matrice à deux dimension contenant les valeurs de température souhaitées</param>
		/// <param name="ipTheta_Amont">Valeur de l'amont souhaitée pour prélever la température correspondante dans la matrice</param>
		/// <param name="ipTheta_Aval">Valeur de l'aval souhaitée pour prélever la température correspondante dans la matrice</param>
		private double interpolerDepuisMatriceAvalAmont(double[,] ipMatriceAvalAmont, double ipTheta_Amont, double ipTheta_Aval)
		{
			//Classe interne servant a determiner les points d'interpolation pour redonner la température en paramètre.
			PointInterpolationTheta lPointAmont = new PointInterpolationTheta(TableauGenereValTempAmont, ipTheta_Amont);
			PointInterpolationTheta lPointAval = new PointInterpolationTheta(TableauGenereValTempAval, ipTheta_Aval);

			// Bilinear interpolation with matrices indexed [aval, amont]. Outside a table's range
			// both indices fall on the edge value, so the edge value is returned.
			return ((1 - lPointAmont.C) * (1 - lPointAval.C) * ipMatriceAvalAmont[lPointAval.I1, lPointAmont.I1] +
						 lPointAmont.C * (1 - lPointAval.C) * ipMatriceAvalAmont[lPointAval.I1, lPointAmont.I2] +
						 lPointAval.C * (1 - lPointAmont.C) * ipMatriceAvalAmont[lPointAval.I2, lPointAmont.I1] +
						 lPointAmont.C * lPointAval.C * ipMatriceAvalAmont[lPointAval.I2, lPointAmont.I2]);
		}
		#endregion PAC

		#endregion Méthodes

		#region	Constructeur/Destructeur
		/// <summary>
		/// Constructeur
		/// </summary>
		public Jalvavik_Moteur()
		{
			//INTERFACE
			Q_Cef_Ecs = new RT_Consommations_Energies();
			Q_Cef_Ch = new RT_Consommations_Energies();
		}

		/// <summary>
		/// Destructeur
		/// </summary>
		~Jalvavik_Moteur()
		{
			//INTERFACE
			Q_Cef_Ecs = null;
			Q_Cef_Ch = null;
		}
		#endregion	Constructeur/Destructeur

		#region Interface
		public NORBEMEX_Data_Generateur Data
		{
			get { return _Data; }
			// Any data object other than Jalvavik_Data throws on cast.
			set { _Data = (Jalvavik_Data)value; }
		}

		public List<IMoteur_Assemblage_Generateur_Echangeur_Pour_Ballon> Generateur_Ballon { get; set; }
		public int IdEcs_Seul { get; set; }
		public RT_Types_Energies Id_En_Gen { get; internal set; }
		public RT_Types_Fonctionnements_Generateur Id_Fou_Gen
		{
			get { return _Data.Id_Fou_Gen; }
		}
		public double Phi_vc { get; internal set; }
		public double Pmax { get; internal set; }
		public double Pn_Gen_Ch { get; set; }
		public double Pn_Gen_Ecs { get; set; }
		public double Qprelec { get; internal set; }
		public double Qrest { get; internal set; }
		public RT_Consommations_Energies Q_Cef_Ch { get; internal set; }
		public RT_Consommations_Energies Q_Cef_Ecs { get; internal set; }
		public double Q_cons { get; internal set; }
		public double Q_fou { get; internal set; }
		public double R_fonctecs { get; internal set; }
		public double Taux_Charge { get; internal set; }
		public double Theta_amb { get; set; }
		public double Waux_Pro { get; internal set; }

		/// <summary>
		/// Initialisation du moteur
		/// </summary>
		public void Initialise()
		{
			// The PAC energy is always counted as electricity.
			Id_En_Gen_PAC = RT_Types_Energies.Electricite;
			switch (_Data.Type_Systeme)
			{
				case Jalvavik_Data.E_Type_systeme.Jalvaviksystem:
					Initialise_Ballons_Stockage();
					Initialise_Boucle_Solaire();
					Initialise_PAC();
					break;
				case Jalvavik_Data.E_Type_systeme.Geopacsystem:
					Initialise_Ballons_Stockage();
					break;
				default:
					throw new Exception(String.Format("Type_Systeme non valide dans {0}. Voulu : 0 (Jalvaviksystem) ou 1 (Geopacsystem).", _Data.Name));
			}
		}

		/// <summary>
		/// Initialisation à chaque nouvelle heure
		/// </summary>
		public void Init_OnNewHour(object sender, EventArgs e)
		{
			switch (_Data.Type_Systeme)
			{
				case Jalvavik_Data.E_Type_systeme.Jalvaviksystem:
					Init_OnNewHour_Ballons_Stockage();
					Init_OnNewHour_Boucle_Solaire();
					Init_OnNewHour_PAC();
					break;
				case Jalvavik_Data.E_Type_systeme.Geopacsystem:
					// The connected generator is checked only on the first step.
					if (T_Simul.Valeur == 0)
					{
						string nom_generateur = Generateur_Ballon[0].Generateur_Pour_Stockage.Data.Name;
						if ((Generateur_Ballon[0].Generateur_Pour_Stockage.Id_En_Gen != RT_Types_Energies.Electricite) || (Generateur_Ballon[0].Generateur_Pour_Stockage.Id_Fou_Gen != RT_Types_Fonctionnements_Generateur.ECS))
						{
							throw new Exception(String.Format("Le générateur {0} connecté au Titre V Geopacsystem doit être un générateur thermodynamique à compression électrique simple service (ECS uniquement) de marque Jalsarel.", nom_generateur));
						}
					}
					Init_OnNewHour_Ballons_Stockage();
					break;
				default:
					throw new Exception(String.Format("Type_Systeme non valide dans {0}. Voulu : 0 (Jalvaviksystem) ou 1 (Geopacsystem).", _Data.Name));
			}

			// A backup generator is mandatory, checked on the first step.
			if ((T_Simul.Valeur == 0) && (_Data.Source_Ballon_Appoint_Collection.Count == 0))
			{
				throw new Exception(String.Format("Aucun générateur d'appoint n'est connecté à {0}. L'association d'un générateur d'appoint à {0} est obligatoire.", _Data.Name));
			}

			// Passes the single-service flag to the backup generator.
			if (Generateur_Ballon[1].Generateur_Pour_Stockage.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.ECS)
			{
				(Generateur_Ballon[1].Generateur_Pour_Stockage as IMoteur_Service_ECS).IdEcs_Seul = 1;
			}
			else if (Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Chauffage_et_ECS)
			{
				(Generateur_Ballon[1].Generateur_Pour_Stockage as IMoteur_Service_ECS).IdEcs_Seul = IdEcs_Seul;
			}
		}

		/// <summary>
		/// Calcul de la production ECS sur le pas de temps
		/// </summary>
		/// <returns>Energie fournie en Wh</returns>
		public double Run_Ecs(double aQreq, double aTheta_aval, double aRat_puiDispo)
		{
			// Order matters: draw, losses, requirements, PAC, then backup. Each step reads the
			// column i left by the previous one.
			Calcul_puisage_ECS(aQreq, aTheta_aval);
			Calcul_pertes_stockage();
			Calcul_puissance_requise_ballon_strat_PAC();
			Calcul_puissance_requise_ballon_stock_PAC();

			switch (_Data.Type_Systeme)
			{
				case Jalvavik_Data.E_Type_systeme.Jalvaviksystem:
					Tentree_PAC = Calcul_boucle_solaire();
					// The output temperature is the mean of zone 1 after the draw and at the end
					// of the previous hour.
					Calcul_puissance_fournie_ballon_strat_PAC(Qreq_strat_PAC, (Tz_strat_i[1, i] + Tz_strat_h_moins_1[1]) / 2, Tentree_PAC);
					Calcul_puissance_fournie_ballon_stock_PAC(Qreq_stock_PAC, (Tz_stock_i[1, i] + Tz_stock_h_moins_1[1]) / 2, Tentree_PAC);
					break;
				case Jalvavik_Data.E_Type_systeme.Geopacsystem:
					if (T_Simul.Valeur == 0)
					{
						// A zero-demand run on the first step measures standby consumption. That
						// amount is removed from the stock consumption every hour.
						Generateur_Ballon[0].Run_Ecs(0, 10, 1);
						Paux_Geopac = Generateur_Ballon[0].Generateur_Pour_Stockage.Q_cons;
						Waux_pro_PAC_stock = 0;
					}
					Qfou_PAC_strat = Generateur_Ballon[0].Run_Ecs(Qreq_strat_PAC, (Tz_strat_i[1, i] + Tz_strat_h_moins_1[1]) / 2, 1);
					Qcons_PAC_strat = Generateur_Ballon[0].Generateur_Pour_Stockage.Q_cons;
					Tcharge_PAC_strat = Generateur_Ballon[0].Generateur_Pour_Stockage.Taux_Charge;
					Rpuis_dispo = 1 - Tcharge_PAC_strat;

					Qfou_PAC_stock = Generateur_Ballon[0].Run_Ecs(Qreq_stock_PAC, (Tz_stock_i[1, i] + Tz_stock_h_moins_1[1]) / 2, Rpuis_dispo);
					Tcharge_PAC_stock = Generateur_Ballon[0].Generateur_Pour_Stockage.Taux_Charge;
					// Scales the stock output and consumption down to the remaining capacity, to
					// nothing when the strat run left none.
					Ccor = (Rpuis_dispo == 0) ? 0 : Math.Min(1, Rpuis_dispo / Tcharge_PAC_stock);
					Qfou_PAC_stock = Qfou_PAC_stock * Ccor;
					Qcons_PAC_stock = Generateur_Ballon[0].Generateur_Pour_Stockage.Q_cons;
					Qcons_PAC_stock = Math.Max(Qcons_PAC_stock * Ccor - Paux_Geopac, 0);
					if (Rpuis_dispo == 0)
					{
						Tcharge_PAC_stock = 0;
					}
					else
					{
						Pmax_Geopac = Generateur_Ballon[0].Generateur_Pour_Stockage.Pmax;
						Tcharge_PAC_stock = Qfou_PAC_stock / Pmax_Geopac;
					}
					break;
				default:
					throw new Exception(String.Format("Type_Systeme non valide dans {0}. Voulu : 0 (Jalvaviksystem) ou 1 (Geopacsystem).", _Data.Name));
			}

			Calcul_temperatures_apres_apports_PAC_et_pertes();
			Calcul_puissance_requise_ballon_strat_appoint();

			// This first call is used to read Pmax and the service type. At this point i has
			// already advanced, so i-1 is the post-draw column.
			Generateur_Ballon[1].Run_Ecs(Qreq_strat_app, (Tz_strat_i[3, i - 1] + Tz_strat_h_moins_1[3]) / 2, 1);
			Pmax_app = Generateur_Ballon[1].Generateur_Pour_Stockage.Pmax;
			Id_Fou_Gen_app = Generateur_Ballon[1].Generateur_Pour_Stockage.Id_Fou_Gen;
			if (Id_Fou_Gen_app == RT_Types_Fonctionnements_Generateur.Chauffage_et_ECS)
			{
				// Example: Vtot_strat 300 gives 689; a 2000 Wh requirement under a 3000 W Pmax
				// raises the output temperature by about 2.9 °C.
				double coef_appoint = 6 * _Data.Vtot_strat - 1111;
				Theta_aval_app = (Tz_strat_i[3, i - 1] + Tz_strat_h_moins_1[3]) / 2 + Math.Min(Qreq_strat_app, Pmax_app) / coef_appoint;
			}
			else
			{
				Theta_aval_app = (Tz_strat_i[3, i - 1] + Tz_strat_h_moins_1[3]) / 2;
			}
			Qfou_app_strat = Generateur_Ballon[1].Run_Ecs(Qreq_strat_app, Theta_aval_app, 1);
			Qcons_app_strat = Generateur_Ballon[1].Generateur_Pour_Stockage.Q_cons;
			Id_En_Gen_app = Generateur_Ballon[1].Generateur_Pour_Stockage.Id_En_Gen;
			Tcharge_app = Generateur_Ballon[1].Generateur_Pour_Stockage.Taux_Charge;
			Waux_pro_app = Generateur_Ballon[1].Generateur_Pour_Stockage.Waux_Pro;
			Qpr_elec_app = Generateur_Ballon[1].Generateur_Pour_Stockage.Qprelec;

			Calcul_temperatures_apres_apports_appoint();

			Q_cons = Qcons_PAC_strat + Qcons_PAC_stock + Qcons_app_strat;
			switch (_Data.Type_Systeme)
			{
				case Jalvavik_Data.E_Type_systeme.Jalvaviksystem:
					// Tcharge_PAC still holds the previous hour's value, since it is updated only
					// below.
					Waux_Pro = Waux_pro_PAC_strat + Waux_pro_PAC_stock + _Data.Pcirc_prim * Tcharge_PAC + Waux_pro_app;
					break;
				case Jalvavik_Data.E_Type_systeme.Geopacsystem:
					Waux_Pro = Waux_pro_app;
					break;
				default:
					throw new Exception(String.Format("Type_Systeme non valide dans {0}. Voulu : 0 (Jalvaviksystem) ou 1 (Geopacsystem).", _Data.Name));
			}
			Q_cons = Qcons_PAC_strat + Qcons_PAC_stock + Qcons_app_strat;

			// When both generators use the same energy, consumption is booked on a single entry.
			if (Id_En_Gen_app == Id_En_Gen_PAC)
			{
				Q_Cef_Ecs[Id_En_Gen_PAC] = Q_cons + Waux_Pro;
			}
			else
			{
				Q_Cef_Ecs[Id_En_Gen_PAC] = Qcons_PAC_strat + Qcons_PAC_stock + Waux_Pro;
				Q_Cef_Ecs[Id_En_Gen_app] = Qcons_app_strat;
			}

			Q_fou = Qfou_PAC_strat + Qfou_PAC_stock + Qfou_app_strat;
			Pmax = Pmax_app;
			Tcharge_PAC = Tcharge_PAC_strat + Tcharge_PAC_stock;
			Taux_Charge = Tcharge_PAC;
			R_fonctecs = 1;
			// Reports total tank losses.
			Phi_vc = Pe_stock + Pe_strat;
			Qprelec = Qpr_elec_app;
			Qrest = 0;
			return Q_fou;
		}

		/// <summary>
		/// Pas de service chauffage
		/// </summary>
		public double Run_Ch(double aQreq, double aTheta_aval, double aRat_puiDispo)
		{
			// This system provides no space-heating service.
			return 0;
		}

		public void Termine(object sender, EventArgs e)
		{
		}
		#endregion Interface

		#region Interpolation
		/// <summary>
		/// Points d'interpolation encadrant une température dans un tableau de valeurs
		/// </summary>
		internal class PointInterpolationTheta
		{
			/// <summary>
			/// I1 and I2 bracket ThetaH, and C is its fractional position between them. Below the
			/// first entry, Theta1 equals ThetaH so C is 0. Above the last entry, Theta2 equals
			/// ThetaH so C is 1. In both cases I1 equals I2.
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
					return;
				}
				if (ipThetaH > ipTableauValTheta[ipTableauValTheta.Length - 1])
				{
					I1 = ipTableauValTheta.Length - 1;
					I2 = ipTableauValTheta.Length - 1;
					Theta1 = ipTableauValTheta[ipTableauValTheta.Length - 1];
					Theta2 = ipThetaH;
					return;
				}
				for (int k = 1; k < ipTableauValTheta.Length; k++)
				{
					if (ipThetaH <= ipTableauValTheta[k])
					{
						I1 = k - 1;
						I2 = k;
						Theta1 = ipTableauValTheta[I1];
						Theta2 = ipTableauValTheta[I2];
						return;
					}
				}
			}

			public double ThetaH { get; private set; }
			public int I1 { get; private set; }
			public double Theta1 { get; private set; }
			public int I2 { get; private set; }
			public double Theta2 { get; private set; }

			public double C
			{
				get { return (ThetaH - Theta1) / (Theta2 - Theta1); }
			}
		}
		#endregion Interpolation
    }
}
