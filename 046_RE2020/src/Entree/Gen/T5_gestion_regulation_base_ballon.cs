using System;

namespace RE2020.Entree.Gen
{
	/// <summary>
	/// Classe permettant la gestion des états de fonctionnement dès instant t en fontion des conditions que peut rencontrer l'appoint
	/// </summary>
	internal class T5_gestion_regulation_base_ballon
	{
		// Capacité calorifique massique de l'eau [Wh/(L.°C)]
		internal const double c_w = 1.163;

		// Masse volumique de l'eau [kg/L]
		internal const double rho_w = 1;

		// nombre d'itération de calcul
		internal int Nbiter_vp;

		// volume somme puisé par temps calculé
		internal double V_p;

		// Volume par temps de calcul, copie de puisage
		internal double Vp_i;
		/// <summary>
		/// Energy needed to bring the volume outside the lower and upper zones from theta_cw up to
		/// 55 °C.
		/// </summary>
		[System.Xml.Serialization.XmlIgnore]
		internal double Qreq_sto_base { get; set; }

		/// <summary>
		/// Calcul de l'appoint des équipements dissociés
		/// </summary>
		/// <param name="ballon">ballon pris en compte lors du calcul</param>
		/// <param name="Qw_sto_unit">contient la valeur de Q_stock_unit et (Q_stock_unit - les besoins couverts par le ballon)</param>
		/// <param name="theta_cw">température du condenseur de la pompe à chaleur, du ballon amont non conditionné</param>
		/// <param name="Theta_Max">Température de consigne du Ballon</param>
		internal void Run_ballon_appoint_separe(T5_Ballon_EC ballon, double Qw_sto_unit, double theta_cw, double Theta_Max)
		{
			// Reset on every call. The only state carried between steps is inside ballon.
			Qreq_sto_base = 0;
			Vp_i = 0;
			// The draw is split into at most 4 steps. Each step updates ballon before the next
			// uses the new zone temperature.
			Nbiter_vp = 4;
			int Compteur_vp = 1;
			V_p = 0;
			// A zone temperature at or below theta_cw falls to the last
			// branch, and nothing is drawn. Example: 1163 Wh with theta_cw 10 and Theta_Max 55
			// gives 1163 / (1.163 × 45) ≈ 22.2 L.
			if (ballon.T_z_B > Theta_Max)
			{
				// Dans le cas où la sonde de température du ballon amont est plus grande que la consigne max on prélève de la chaleur de l'appoint, à la consigne max souhaitée par le circuit 
				// Volume puisé avec d'une première estimation
				Vp_i = Math.Min(Qw_sto_unit / (c_w * (ballon.T_z_B - theta_cw)), ballon.V_z_B);
				// The drawn volume is capped by both zone volumes.
				Vp_i = Math.Min(Vp_i, ballon.V_z_H);

				// bilan entre la demande de l'appoint et ce qu'il permet de fournir en énergie
				Qw_sto_unit_report = Qw_sto_unit - c_w * (Vp_i) * (ballon.T_z_B - theta_cw);
			}
			else if (ballon.T_z_B <= Theta_Max && ballon.T_z_B > theta_cw)
			{
				// Situation où l'energie fournie par l'appoint est incapable de réchauffer le ballon intégralement à la température de Consigne, en effet la ECS couvre seule les besoins de l'occupant en considérant que l'appoint fonctionne bien tout en délivrant les niveaux de température alors tout le puisage est fait à la consigne 
				// Volume puisé avec d'une première estimation
				Vp_i = Math.Min(Qw_sto_unit / (c_w * (Theta_Max - theta_cw)), ballon.V_z_B);
				Vp_i = Math.Min(Vp_i, ballon.V_z_H);
				// bilan entre la demande de l'appoint et ce qu'il permet de fournir en énergie
				Qw_sto_unit_report = Qw_sto_unit - c_w * (Vp_i) * (ballon.T_z_B - theta_cw);
			}
			else
			{
				Vp_i = 0;
				// Le puisage est nul puisque l'énergie est insuffisante pour couvrir les besoins de l'occupant
				Qw_sto_unit_report = Qw_sto_unit;
			}
			V_p += Vp_i;
			ballon.iteration(Nbiter_vp, Vp_i);

			Compteur_vp++;
			// Stops after 4 steps in total or when the remainder is exactly 0. Any remainder is
			// left in Qw_sto_unit_report for the caller.
			for (; Compteur_vp <= Nbiter_vp & Qw_sto_unit_report != 0; Compteur_vp++)
			{
				Qw_sto_unit = Qw_sto_unit_report;
				// modification de value Qw_sto_unit_report
				if (ballon.T_z_B > Theta_Max)
				{
					// Dans le cas où la sonde de température du ballon amont est plus grande que la consigne max on fournie de la chaleur à l'appoint, à la consigne max souhaitée par le circuit 
					// Volume puisé avec d'une première estimation
					Vp_i = Math.Min(Qw_sto_unit / (c_w * (ballon.T_z_B - theta_cw)), ballon.V_z_B);
					Vp_i = Math.Min(Vp_i, ballon.V_z_H);

					// bilan entre la demande de l'appoint et ce qu'il permet de fournir en énergie
					Qw_sto_unit_report = Qw_sto_unit - c_w * (Vp_i) * (ballon.T_z_B - theta_cw);
				}
				else if (ballon.T_z_B <= Theta_Max && ballon.T_z_B > theta_cw)
				{
					// Situation où l'energie fournie par l'appoint est incapable de réchauffer le ballon intégralement à la température de Consigne, en effet la ECS couvre seule les besoins de l'occupant en considérant que l'appoint fonctionne bien tout en délivrant les niveaux de température alors tout le puisage est fait à la consigne 
					// Volume puisé avec d'une première estimation
					Vp_i = Math.Min(Qw_sto_unit / (c_w * (Theta_Max - theta_cw)), ballon.V_z_B);
					Vp_i = Math.Min(Vp_i, ballon.V_z_H);
					// bilan entre la demande de l'appoint et ce qu'il permet de fournir en énergie
					Qw_sto_unit_report = Qw_sto_unit - c_w * (Vp_i) * (ballon.T_z_B - theta_cw);
				}
				else
				{
					Vp_i = 0;
					// Le puisage est nul puisque l'énergie est insuffisante pour couvrir les besoins de l'occupant
					Qw_sto_unit_report = Qw_sto_unit;
				}
				// fin de modification
				V_p += Vp_i;
				ballon.iteration(Nbiter_vp, Vp_i);
			}
			double V_eff = 0;
			if (V_p > 0 || ballon.V_z < ballon.V_tot)
			{
				// Besoins d'appoint à la fois en cas de puisage ou si le ballon n'atteint pas sa contenance totale
				V_eff = ballon.V_tot - (ballon.V_z_B + ballon.V_z_H);
				// Max clamps a negative V_eff to 0. Example: 200 L total, 150 L in the zones and
				// theta_cw 10 give 1.163 × 50 × 45 ≈ 2617 Wh.
				Qreq_sto_base = Math.Max(c_w * (V_eff * (55 - theta_cw)), 0);
			}
			else
			{
				Qreq_sto_base = 0;
			}
		}
		/// <summary>
		/// Méthode permettant de réinitialiser
		/// </summary>
		internal void Initialize()
		{
		}

		/// <summary>
		/// Holds the energy the tank could not cover after the last call.
		/// </summary>
		internal double Qw_sto_unit_report = 0;
	}
}
