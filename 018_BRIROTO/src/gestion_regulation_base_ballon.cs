/*
 * Simulates hot-water draw from either one tank or a base tank feeding a backup tank, then sets
 * the base heating demand Qreq_sto_base for the step. Each run shifts zone temperatures into two
 * history arrays. It then splits the step into Nbiter_vp sub-steps that draw volume from the top
 * zone and call iteration, and carries undrawn energy to the next call through Qw_sto_unit_report.
 * Demand is computed from the previous-step temperatures. nbh_report counts consecutive steps that
 * end with a carried remainder.
 */
using System;
using System.Linq;
using System.ComponentModel.Composition;
using static BRIROTO.BRIROTO_Data;
using System.Xml.Serialization;
using BRIROTO;

namespace BRIROTO
{
	public class gestion_regulation_base_ballon
	{
		internal const double cw = 1.163;

		internal const double rhow = 1.0;

		[XmlIgnore]
		public int Nbiter_vp;

		internal double V_p;

		internal int fp;

		internal double V_ap;

		internal double Vp_i;

		/// <summary>
		/// Draw energy not yet served, kept between calls and added to the next step's draw energy.
		/// </summary>
		internal double Qw_sto_unit_report;

		/// <summary>
		/// Consecutive calls that ended with a non-zero remainder; reset to zero as soon as the
		/// remainder rounds to zero.
		/// </summary>
		internal double nbh_report;

		internal double nbh;

		[XmlIgnore]
		public E_Gestion_ThermostatBallon type_gest_base
		{
			get;
			set;
		}

		[XmlIgnore]
		public E_Valeur_Declaree_Def Statut_Delta_Theta_Base
		{
			get;
			set;
		}

		[XmlIgnore]
		public double delta_theta_base
		{
			get;
			set;
		}

		[XmlIgnore]
		public double Qreq_sto_base { get; internal set; }

		internal void Run_ballon_integre(ballon_stockage ballon, double Qw_sto_unit, double theta_cw, double Theta_Max, int h_leg, int nbh_rest)
		{
			Qreq_sto_base = 0.0;
			Vp_i = 0;

			// Shift zones 1 to 4 so thetabz_h1 holds this call's starting temperatures and
			// thetabz_h2 those of the previous call; the demand tests below read these, not the
			// updated thetabz.
			for (int i = 1; i < 5; i++)
			{
				ballon.thetabz_h2[i] = ballon.thetabz_h1[i];
				ballon.thetabz_h1[i] = ballon.thetabz[i];
			}

			// Two over the smaller of f_aux and 1 - f_aux, truncated; f_aux 0.25 gives 2/0.25 = 8
			// sub-steps.
			Nbiter_vp = Convert.ToInt32(Math.Truncate(2.0 / Math.Min(ballon.f_aux, 1.0 - ballon.f_aux)));
			V_ap = ballon.f_aux * ballon.V_tot;
			int compt = 1;
			V_p = 0.0;

			Qw_sto_unit = Qw_sto_unit + Qw_sto_unit_report; // Pour garder le débit de puisage résiduel à la fin d'un pas de temps (inférieur à 2 sous pas)

			// Water is drawn only while the top zone is above Theta_Max. The volume is the energy
			// over cw times the top-to-cold difference, capped by each zone volume; 11.63 with 60
			// and 10 gives 11.63/(1.163*50) = 0.2. Any energy the cap leaves unserved stays in
			// Qw_sto_unit_report.
			if (ballon.thetabz[4] > Theta_Max)
			{
				Vp_i = Math.Min(Qw_sto_unit / (cw * (ballon.thetabz[4] - theta_cw)), ballon.Vz[1]);
				Vp_i = Math.Min(Vp_i, ballon.Vz[2]);
				Vp_i = Math.Min(Vp_i, ballon.Vz[3]);
				Vp_i = Math.Min(Vp_i, ballon.Vz[4]);
				Qw_sto_unit_report = Qw_sto_unit - cw * Vp_i * (ballon.thetabz[4] - theta_cw);
			}
			else
			{				
				Vp_i = 0.0;
				Qw_sto_unit_report = Qw_sto_unit;
			}
			V_p = V_p + Vp_i;
			ballon.iteration(Nbiter_vp, Vp_i, theta_cw);

			compt = compt + 1;
			// Further sub-steps run only while energy remains and the count allows; whatever is
			// left after Nbiter_vp sub-steps is carried to the next call.
			while ((compt <= Nbiter_vp) & (Qw_sto_unit_report != 0.0))
			{
				Qw_sto_unit = Qw_sto_unit_report; // Pour garder le débit de puisage résiduel à la fin d'un pas de temps (inférieur à 2 sous pas)
				if (ballon.thetabz[4] > Theta_Max)
				{
					Vp_i = Math.Min(Qw_sto_unit / (cw * (ballon.thetabz[4] - theta_cw)),ballon.Vz[1]);
					Vp_i = Math.Min(Vp_i, ballon.Vz[2]);
					Vp_i = Math.Min(Vp_i, ballon.Vz[3]);
					Vp_i = Math.Min(Vp_i, ballon.Vz[4]);
					Qw_sto_unit_report = Qw_sto_unit - cw * Vp_i * (ballon.thetabz[4] - theta_cw);
				}
				else
				{	
					Vp_i = 0.0;
					
					Qw_sto_unit_report = Qw_sto_unit;					
				}
				V_p = V_p + Vp_i;
				ballon.iteration(Nbiter_vp, Vp_i, theta_cw);
				compt = compt + 1;
			}

			// Night mode heats only for hours 22 to 5; the else branch heats at any hour.
			if (this.type_gest_base == E_Gestion_ThermostatBallon.Chauffage_De_Nuit)
			{
				if ((h_leg > 21) || (h_leg < 6))
				{
					fp = 1;
				}
				else
				{
					fp = 0;
				}

				if (fp == 0)
				{
					Qreq_sto_base = 0.0;
				}
				else
				{
					// Heat only if the regulation zone's previous-step temperature is below
					// thetac_base plus the rise that Pez_h1 would give that zone's volume.
					if (ballon.thetabz_h1[ballon.z_reg_base] < (ballon.thetac_base + ballon.Pez_h1[ballon.z_reg_base] / (cw * ballon.Vz[ballon.z_reg_base])))
					{
						// Heat when water was drawn this step, when the zone is below thetac_base
						// minus delta_theta_base, or when it lies in that band and is higher than
						// two calls ago.
						if ((V_p > 0.0) || (ballon.thetabz_h1[ballon.z_reg_base] < (ballon.thetac_base - this.delta_theta_base)) || (((ballon.thetac_base - this.delta_theta_base <= ballon.thetabz_h1[ballon.z_reg_base]) & (ballon.thetabz_h1[ballon.z_reg_base] < ballon.thetac_base)) & ballon.thetabz_h2[ballon.z_reg_base] < ballon.thetabz_h1[ballon.z_reg_base])) // ATTENTION, AU DESSUS détecte les prélèvements < 1 pdt du pas de calcul par les mesures physiques....
						{
							double Qsum_zone = 0.0;
							double Qsum_Q = 0.0;
							double Pe = 0.0;
							for (int i = ballon.z_base; i < (ballon.N_zone + 1); i++)
							{
								Qsum_zone = Qsum_zone + ballon.Vz[i];
								Qsum_Q = Qsum_Q + ballon.Vz[i] * ballon.thetabz[i];
								Pe = Pe + ballon.Pez[i];
							}

							// Energy to lift zones z_base..N_zone from their volume-weighted mean
							// to thetac_base, plus their summed Pez, floored at zero and then
							// divided by nbh_rest.
							Qreq_sto_base = Math.Max(cw * (Qsum_zone * (ballon.thetac_base - Qsum_Q / Qsum_zone)) + Pe, 0.0);
							Qreq_sto_base /= nbh_rest;
						}
					}
				}
			}
			else // On maximise la puissance dipo en jour
			{
				fp = 1;

				if (ballon.thetabz_h1[ballon.z_reg_base] < ballon.thetac_base + ballon.Pez_h1[ballon.z_reg_base] / (cw * ballon.Vz[ballon.z_reg_base]))
				{
					if ((V_p > 0.0) || (ballon.thetabz_h1[ballon.z_reg_base] < (ballon.thetac_base - this.delta_theta_base)) || (((ballon.thetac_base - this.delta_theta_base <= ballon.thetabz_h1[ballon.z_reg_base]) & (ballon.thetabz_h1[ballon.z_reg_base] < ballon.thetac_base)) & ballon.thetabz_h2[ballon.z_reg_base] < ballon.thetabz_h1[ballon.z_reg_base])) // ATTENTION, AU DESSUS détecte les prélèvements < 1 pdt du pas de calcul par les mesures physiques....
					{
						double Qsum_zone = 0.0;
						double Qsum_Q = 0.0;
						double Pe = 0.0;
						for (int i = ballon.z_base; i < (ballon.N_zone + 1); i++)
						{
							Qsum_zone = Qsum_zone + ballon.Vz[i];
							Qsum_Q = Qsum_Q + ballon.Vz[i] * ballon.thetabz[i];
							Pe = Pe + ballon.Pez[i];
						}
						Qreq_sto_base = Math.Max(cw * (Qsum_zone * (ballon.thetac_base - Qsum_Q / Qsum_zone)) + Pe, 0.0);
					}
				}
			}

			nbh = nbh + 1;

			// Rounding to 8 decimals keeps tiny floating-point leftovers from counting as unmet
			// draw.
			if (Math.Round(Qw_sto_unit_report,8) != 0.0)
			{
				nbh_report = nbh_report + 1;
			}
			else
			{
				nbh_report = 0;
			}

			// More than 24 consecutive hours of unmet demand make the run fail.
			if (nbh_report > 24.0)
			{
				throw new ArgumentException("Les besoins conventionnels d'ECS ne peuvent pas assurés par la production avec stockage.");
			}
		}

		/// <summary>
		/// Same sequence for a base tank feeding a backup tank: water leaves the backup tank's top,
		/// and the history arrays of both tanks shift.
		/// </summary>
		internal void Run_ballon_separe(ballon_stockage ballon, ballon_stockage ballon_appoint, double Qw_sto_unit, double theta_cw, double Theta_Max, int h_leg, int nbh_rest)
		{
			Qreq_sto_base = 0.0;
			Vp_i = 0;

			for (int i = 1; i < 5; i++)
			{
				ballon.thetabz_h2[i] = ballon.thetabz_h1[i];
				ballon.thetabz_h1[i] = ballon.thetabz[i];

				ballon_appoint.thetabz_h2[i] = ballon_appoint.thetabz_h1[i];
				ballon_appoint.thetabz_h1[i] = ballon_appoint.thetabz[i];
			}

			// Combined volume over a quarter of the smaller tank, truncated; two 200-volume tanks
			// give 400/50 = 8 sub-steps.
			Nbiter_vp = Convert.ToInt32(Math.Truncate((ballon_appoint.V_tot + ballon.V_tot) / Math.Min(ballon.V_tot / 4.0, ballon_appoint.V_tot / 4.0)));
			int compt = 1;
			V_p = 0.0;

			Qw_sto_unit = Qw_sto_unit + Qw_sto_unit_report; // Pour garder le débit de puisage résiduel à la fin d'un pas de temps (inférieur à 2 sous pas)

			// Draw is gated by the backup tank's top zone and capped by each of the four zones of
			// both tanks, so one sub-step moves no more than a single zone's volume through either
			// tank.
			if (ballon_appoint.thetabz[4] > Theta_Max)
			{
				Vp_i = Math.Min(Qw_sto_unit / (cw * (ballon_appoint.thetabz[4] - theta_cw)), ballon_appoint.Vz[1]);
				Vp_i = Math.Min(Vp_i, ballon_appoint.Vz[2]);
				Vp_i = Math.Min(Vp_i, ballon_appoint.Vz[3]);
				Vp_i = Math.Min(Vp_i, ballon_appoint.Vz[4]);
				Vp_i = Math.Min(Vp_i, ballon.Vz[1]);
				Vp_i = Math.Min(Vp_i, ballon.Vz[2]);
				Vp_i = Math.Min(Vp_i, ballon.Vz[3]);
				Vp_i = Math.Min(Vp_i, ballon.Vz[4]);
				Qw_sto_unit_report = Qw_sto_unit - cw * Vp_i * (ballon_appoint.thetabz[4] - theta_cw);
			}
			else
			{
				Vp_i = 0.0;
				Qw_sto_unit_report = Qw_sto_unit;
			}
			V_p = V_p + Vp_i;
			// The base tank is updated first with water at theta_cw. The backup tank then receives
			// the same volume at the base tank's new top temperature, so these two calls must stay
			// in this order.
			ballon.iteration(Nbiter_vp, Vp_i, theta_cw);
			ballon_appoint.iteration(Nbiter_vp, Vp_i, ballon.thetabz[4]);

			compt = compt + 1;
			while ((compt <= Nbiter_vp) & (Qw_sto_unit_report != 0.0))
			{
				Qw_sto_unit = Qw_sto_unit_report; // Pour garder le débit de puisage résiduel à la fin d'un pas de temps (inférieur à 2 sous pas)
				if (ballon_appoint.thetabz[4] > Theta_Max)
				{
					Vp_i = Math.Min(Qw_sto_unit / (cw * (ballon_appoint.thetabz[4] - theta_cw)), ballon_appoint.Vz[1]);
					Vp_i = Math.Min(Vp_i, ballon_appoint.Vz[2]);
					Vp_i = Math.Min(Vp_i, ballon_appoint.Vz[3]);
					Vp_i = Math.Min(Vp_i, ballon_appoint.Vz[4]);
					Vp_i = Math.Min(Vp_i, ballon.Vz[1]);
					Vp_i = Math.Min(Vp_i, ballon.Vz[2]);
					Vp_i = Math.Min(Vp_i, ballon.Vz[3]);
					Vp_i = Math.Min(Vp_i, ballon.Vz[4]);
					Qw_sto_unit_report = Qw_sto_unit - cw * Vp_i * (ballon_appoint.thetabz[4] - theta_cw);
				}
				else
				{
					Vp_i = 0.0;

					Qw_sto_unit_report = Qw_sto_unit;
				}
				V_p = V_p + Vp_i;
				ballon.iteration(Nbiter_vp, Vp_i, theta_cw);
				ballon_appoint.iteration(Nbiter_vp, Vp_i, ballon.thetabz[4]);
				compt = compt + 1;
			}

			// Same hour rule as the integrated run, but here the demand test below is shared by
			// both modes.
			if (this.type_gest_base == E_Gestion_ThermostatBallon.Chauffage_De_Nuit)
			{
				if ((h_leg > 21) || (h_leg < 6))
				{
					fp = 1;
				}
				else
				{
					fp = 0;
				}
			}
			else
			{
				fp = 1;
			}

			if (fp == 0)
			{
				Qreq_sto_base = 0.0;
			}
			else
			{
				if (ballon.thetabz_h1[ballon.z_reg_base] < (ballon.thetac_base + ballon.Pez_h1[ballon.z_reg_base] / (cw * ballon.Vz[ballon.z_reg_base])))
				{
					if ((V_p > 0.0) || (ballon.thetabz_h1[ballon.z_reg_base] < (ballon.thetac_base - this.delta_theta_base)) || (((ballon.thetac_base - this.delta_theta_base <= ballon.thetabz_h1[ballon.z_reg_base]) & (ballon.thetabz_h1[ballon.z_reg_base] < ballon.thetac_base)) & ballon.thetabz_h2[ballon.z_reg_base] < ballon.thetabz_h1[ballon.z_reg_base])) // ATTENTION, AU DESSUS détecte les prélèvements < 1 pdt du pas de calcul par les mesures physiques....
					{
						double Qsum_zone = 0.0;
						double Qsum_Q = 0.0;
						double Pe = 0.0;
						for (int i = ballon.z_base; i < (ballon.N_zone + 1); i++)
						{
							Qsum_zone = Qsum_zone + ballon.Vz[i];
							Qsum_Q = Qsum_Q + ballon.Vz[i] * ballon.thetabz[i];
							Pe = Pe + ballon.Pez[i];
						}
						Qreq_sto_base = Math.Max(cw * (Qsum_zone * (ballon.thetac_base - Qsum_Q / Qsum_zone)) + Pe, 0.0);
						// Only night mode divides the demand by nbh_rest.
						if (this.type_gest_base == E_Gestion_ThermostatBallon.Chauffage_De_Nuit)
						{
							Qreq_sto_base = Qreq_sto_base / nbh_rest;
						}
					}
				}
			}

			// Same consecutive-remainder counter and 24-step limit as the integrated run; nbh is
			// not advanced here.
			if (Math.Round(Qw_sto_unit_report, 8) != 0.0)
			{
				nbh_report = nbh_report + 1;
			}
			else
			{
				nbh_report = 0;
			}

			if (nbh_report > 24.0)
			{
				throw new ArgumentException("Les besoins conventionnels d'ECS ne peuvent pas assurés par la production avec stockage.");
			}
		}

		/// <summary>
		/// Sets delta_theta_base to 2 only when its status is the default; a declared value is
		/// kept.
		/// </summary>
		internal void Initialize()
		{
			if (this.Statut_Delta_Theta_Base == E_Valeur_Declaree_Def.Valeur_Par_Defaut)
			{
				this.delta_theta_base = 2.0;
			}
		}
	}
}
