/*
 * Computes one time step of a solar collector loop: the loop flow rate, the outlet temperature of
 * the outgoing pipe, the collector outlet temperature, the return pipe outlet temperature, then
 * the pump on/off state, the auxiliary energy and the pipe losses on the inside side. Parameters
 * are set through properties, and Initialise must run before the first call of
 * Calcul_boucle_solaire. Each call first moves the previous T_b and pump state into the h-1 and
 * h-2 fields, so results depend on the order of successive calls. Properties marked XmlIgnore are
 * left out of XML serialization, while the results and history fields are kept.
 */
using System;
using System.Linq;
using System.Xml.Serialization;
using RT2012.Extensions;

namespace T5_BralaVio_Production_Stockage_Talvevel
{
	public class Boucle_solaire
	{
		#region Variables publiques

		//Variables d'entrées globales de l'algorithme
		public double W_aux_boucle_solaire { get; private set; }
		[XmlIgnore]
		public double Alpha { get; set; }
		[XmlIgnore]
		public double Beta { get; set; }
		[XmlIgnore]
		public double Pp_solaire_max { get; set; }
		[XmlIgnore]
		public double Pp_solaire_min { get; set; }
		[XmlIgnore]
		public double S_capteur { get; set; }
		[XmlIgnore]
		public double n_0 { get; set; }
		[XmlIgnore]
		public double a1 { get; set; }
		[XmlIgnore]
		public double a2 { get; set; }
		[XmlIgnore]
		public double Ue { get; set; }
		[XmlIgnore]
		public double Ui { get; set; }
		[XmlIgnore]
		public double Le_aller { get; set; }
		[XmlIgnore]
		public double Le_retour { get; set; }
		[XmlIgnore]
		public double Li_aller { get; set; }
		[XmlIgnore]
		public double Li_retour { get; set; }
		[XmlIgnore]
		public double theta_b_max { get; set; }
		[XmlIgnore]
		public double theta_max_capteurs { get; set; }
		[XmlIgnore]
		public double theta_regul_solaire { get; set; }
		[XmlIgnore]
		public double theta_relance_pompe { get; set; }
		[XmlIgnore]
		public double t_mise_en_service { get; set; }
		[XmlIgnore]
		public double theta_stop_boucle { get; set; }
		[XmlIgnore]
		public double deb_sol_nom { get; set; }
		[XmlIgnore]
		public double K_theta { get; set; }
		[XmlIgnore]
		public double hauteur_soleil { get; set; }
		[XmlIgnore]
		public double azimut_soleil { get; set; }
		[XmlIgnore]
		public double Text { get; set; }
		[XmlIgnore]
		public RT_Mois NumMois { get; set; }

		[XmlIgnore]
		public int NumJour { get; set; }

		//Variables de sortie de l'algorithme
		public double phi_vc_BS { get; private set; }


		//Variables propres au centrale RPTH
		public double deb_sol { get; private set; }
		public double T_e { get; private set; }
		
		#endregion Variables publiques

		#region Variables privées

		[XmlIgnore]
		public int Pastemps { get; set; } //en heures
		public int marche_sol { get; private set; }
		public int marche_sol_hmoins1 { get; private set; }
		
		const double rhow = 1.0; //masse volumique moyenne pour T_d et T_b = rho * cw (en kg/s.m2)
		const double cw = 1.163; //capacité calorifique de l'eau entre 30 et 70°C
		const double Tamb_sol = 20.0; //température ambiante, on la prend a 20oC meme si en reaklité elle vaut entre 10 et 30oC
		const double alpha_p = 0.5; //rendement

		//variables de retour
		public double T_d { get; private set; }
		public double T_b { get; private set; }
		public double T_b_hmoins1 { get; private set; }
		public double T_b_hmoins2 { get; private set; }

		//variables par itération
		public double T1_i_Nbiter_bis { get; private set; }

		#endregion Variables privées

		/// <summary>
		/// Sets every temperature, including the previous-step copies, to Tamb_sol and turns the
		/// pump off. The first step uses T_b_hmoins1 for the flow rate and marche_sol_hmoins1 for
		/// the start-up test.
		/// </summary>
		public void Initialise()
		{
			//variables d'initialisation dynamiques
			this.T_d = Tamb_sol;
			this.T_b = Tamb_sol;
			this.T_b_hmoins1 = Tamb_sol;
			this.T_b_hmoins2 = Tamb_sol;
			this.T_e = Tamb_sol;
			this.marche_sol = 0;
			this.marche_sol_hmoins1 = this.marche_sol;
		}

		public void Init_OnNewHour_bis()
		{
		}


		public void Calcul_boucle_solaire(double Isr_star, double T1_i_Nbiter, double T3_i_Nbiter)
		{
			// The history is shifted before any new value is computed, so the flow below uses last
			// step's T_b and the control test compares against last step's pump state.
			this.T1_i_Nbiter_bis = T1_i_Nbiter;

			this.W_aux_boucle_solaire = 0.0;
			this.phi_vc_BS = 0.0;
			this.deb_sol = 0.0;
			this.marche_sol_hmoins1 = this.marche_sol;
			this.T_b_hmoins2 = this.T_b_hmoins1;
			this.T_b_hmoins1 = this.T_b;
				//Calcul du debit solaire
			double pente = 0.8 * deb_sol_nom / (theta_relance_pompe - T1_i_Nbiter - theta_regul_solaire);
			double ordonnee = deb_sol_nom - 0.8 * deb_sol_nom * (theta_relance_pompe - T1_i_Nbiter) / (theta_relance_pompe - T1_i_Nbiter - theta_regul_solaire);
			// Flow is a straight line in (previous T_b minus T1): 0.2·deb_sol_nom at
			// theta_regul_solaire and deb_sol_nom at theta_relance_pompe minus T1. Example:
			// nominal 100, regul 5, relance 60, T1 40 gives pente 5.333 and ordonnee −6.667. A
			// difference of 5 gives 20 and a difference of 20 gives 100.
			this.deb_sol = pente * (T_b_hmoins1 - T1_i_Nbiter) + ordonnee; //Calculer_deb_sol
				
			// The flow is clamped to the range [0.2, 1] × deb_sol_nom.
			if(deb_sol > deb_sol_nom) deb_sol = deb_sol_nom;
			else if(deb_sol < 0.2 * deb_sol_nom) deb_sol = 0.2 * deb_sol_nom;

				//Equation formant une droite entre 20 et 80% du débit nominal

			double theta_d_Nconv = Ue * Le_aller + Ui * Li_aller + 2 * deb_sol * cw * rhow;
			double theta_d_num = -Ue * Le_aller - Ui * Li_aller + 2 * deb_sol * cw * rhow;
			double theta_e_incl_theta_d_le_1 = (theta_d_num/ theta_d_Nconv);
			double theta_d_den2 = 2 * (0.5 * Pp_solaire_max + Ue * Le_aller * Text + Ui * Li_aller * Tamb_sol);
			double theta_d_den2incl_theta_d_le_1 = theta_d_den2 / theta_d_Nconv;
			// The outgoing pipe is balanced on its mean temperature, with outside losses to Text,
			// inside losses to Tamb_sol and a heat gain of half of Pp_solaire_max. The result is
			// T_d = ((2mc − U)·T1 + 2·(gains))/(2mc + U).
			this.T_d = theta_e_incl_theta_d_le_1 * T1_i_Nbiter + theta_d_den2incl_theta_d_le_1;

				//======= Calcul de la temperature d'extrémité A
			double x, y, z, d, g;
			// With no quadratic loss term, the collector balance on its mean temperature
			// (T_d+T_b)/2 is linear and solves directly for T_b.
			if(a2 == 0) T_b = (n_0 * S_capteur * Isr_star *K_theta + deb_sol * cw * rhow * T_d + a1 * S_capteur * (Text - T_d / 2)) / (deb_sol * cw * rhow + a1 * S_capteur / 2);
			else {
				// With a2 set, the balance is a quadratic in X = T_d + T_b. Here x, y and z are
				// its coefficients.
				x = -a2 * S_capteur /4.0;
				y = a2 * S_capteur * Text - a1 * S_capteur / 2 - deb_sol * cw * rhow;
				z = n_0 * S_capteur * Isr_star * K_theta + a1 * S_capteur * Text - a2 * S_capteur * Math.Pow(Text, 2) + 2 * deb_sol * cw * rhow * T_d;
				double delta = Math.Pow(y, 2) - 4 * x * z;

				double X1, X2;
				if (delta >= 0)
				{
					X1 = (-y - Math.Sqrt(delta)) / (2.0 * x);
					X2 = (-y + Math.Sqrt(delta)) / (2.0 * x);
				}
				else
				{
					// With no real root, X is set to 2·T_d, which makes T_b equal to T_d.
					X1 = 2 * T_d;
					X2 = 2 * T_d;
				}
				
				double Xt = Math.Max(X1, X2);
				double Xp = Math.Min(X1, X2);
				// The root closest to 2·T_d is kept, which gives the T_b nearest the inlet
				// temperature.
				if (Math.Abs(Xt - 2.0 * T_d) <= Math.Abs(Xp - 2.0 * T_d))
					T_b = Xt -T_d;
				else
					T_b = Xp - T_d;
			}

				//======= Calcul des températures de départ tuyau A1-2 et du départ ech (B1-2)
			g = (-Ue * Le_retour - Ui * Li_retour + 2 * deb_sol * cw * rhow)/(Ue * Le_retour + Ui * Li_retour + 2 * deb_sol*cw*rhow);
			d = 2*(Ue * Le_retour*Text + Ui * Li_retour * Tamb_sol)/(Ue*Le_retour+Ui*Li_retour+2 * deb_sol*cw*rhow);
			// The return pipe uses the same balance as the outgoing pipe, without a pump gain.
			this.T_e = g * T_b + d;

			//======= Algorithme de controle de marche de la pompe solaire
			if(marche_sol_hmoins1 == 0.0)
			{
				// Hysteresis: an idle pump starts only if T3 and T_b are under their limits and
				// the collector lead reaches theta_regul_solaire. A running pump stops when any
				// limit is exceeded or the lead falls under theta_stop_boucle.
				if(T3_i_Nbiter < theta_b_max & T_b < theta_max_capteurs & T_b - T1_i_Nbiter >= theta_regul_solaire)
					marche_sol = 1;
				else
					marche_sol = 0;
			}
			else
			{
				if(T3_i_Nbiter > theta_b_max || T_b > theta_max_capteurs || T_b - T1_i_Nbiter < theta_stop_boucle)
					marche_sol = 0;
				else
					marche_sol = 1;
			}
			double marche_supp_sol;
			double marche_demarrage_sol;
			if(marche_sol_hmoins1 == 0) {
				marche_supp_sol = marche_sol;
				// On the step the pump starts, t_mise_en_service/60 of the step is also charged at
				// full power. For example, 6 adds 0.1 × Pp_solaire_max.
				marche_demarrage_sol = t_mise_en_service / 60.0 * marche_sol;
			} else {
				marche_supp_sol = marche_sol;
				marche_demarrage_sol = 0;
			}
			// Pump power grows as (deb_sol/deb_sol_nom − 0.2)^(2/3). At nominal flow it reaches
			// about 0.862 × Pp_solaire_max, and Pp_solaire_min is the floor.
			double Pp_sol = Math.Max((Math.Pow((deb_sol / deb_sol_nom - 0.2), 0.66667)  * Pp_solaire_max), Pp_solaire_min);
			double Pp_sol_demarrage = Pp_solaire_max; // la puissance prise pendant la montée en régime
			W_aux_boucle_solaire = Pp_sol * marche_supp_sol + Pp_sol_demarrage * marche_demarrage_sol;
			// Only the inside-side losses of both pipes count here, each taken from the pipe's
			// mean temperature above Tamb_sol. Negative totals are set to zero.
			phi_vc_BS = Math.Max(Ui * Li_aller * ((T1_i_Nbiter + T_d) / 2 - Tamb_sol) + Ui * Li_retour * ((T_b + T_e) / 2 - Tamb_sol), 0.0);

		}
	}
}
