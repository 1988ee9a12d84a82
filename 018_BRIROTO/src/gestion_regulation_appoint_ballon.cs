/*
 * Decides, for each time step, whether a storage tank's backup heating runs and how much energy it
 * asks for. Run first sets the pump flag fp_ap from the management mode and the hour. When the
 * pump is on and a draw or a low temperature is detected, it sizes Qreq_sto_ap to bring zones
 * z_ap..N_zone up to thetac_ap.
 */
using System;
using System.Linq;
using System.ComponentModel.Composition;
using System.Xml.Serialization;
using static BRIROTO.BRIROTO_Data;
using BRIROTO;

namespace BRIROTO
{
	public class gestion_regulation_appoint_ballon
	{
		internal const double cw = 1.163;

		internal const double rhow = 1.0;

		[XmlIgnore]
		public E_Gestion_ThermostatBallon type_gest_ap
		{
			get;
			set;
		}

		[XmlIgnore]
		public E_Valeur_Declaree_Def Statut_Delta_Theta_Appoint
		{
			get;
			set;
		}

		[XmlIgnore]
		public double delta_theta_ap
		{
			get;
			set;
		}

		internal double Qreq_sto_ap;

		internal double fp_ap;

		internal void Run(ballon_stockage ballon, double V_p, int h_leg, int nbh_rest, int Nbh_req_ap)
		{
			Qreq_sto_ap = 0.0;
			// Night mode runs only for hours 22 to 5, and then only when Nbh_req_ap is non-zero
			// and at least nbh_rest; every other mode leaves the pump on.
			if (type_gest_ap == E_Gestion_ThermostatBallon.Chauffage_De_Nuit)
			{
				if ((h_leg > 21) || (h_leg < 6))
				{
					if (Nbh_req_ap == 0)
					{
						fp_ap = 0.0;
					}
					else
					{
						if (Nbh_req_ap >= nbh_rest)
						{
							fp_ap = 1.0;
						}
						else
						{
							fp_ap = 0.0;
						}
					}
				}
				else
				{
					fp_ap = 0.0;
				}
			}
			else
			{
				fp_ap = 1.0;
			} // fp, indicateur de fonctionnement de la pompe de charge
			if (fp_ap == 0.0)
			{
				Qreq_sto_ap = 0.0;
			}
			else
			{
				// Heat when water was drawn this step, when the regulation zone is now below
				// thetac_ap minus delta_theta_ap, or when its previous value lies in [thetac_ap -
				// delta_theta_ap, thetac_ap) and exceeds the value two steps back.
				if ((V_p > 0.0) || (ballon.thetabz[ballon.z_reg_ap] < (ballon.thetac_ap - this.delta_theta_ap)) || (((ballon.thetac_ap - this.delta_theta_ap <= ballon.thetabz_h1[ballon.z_reg_ap]) & (ballon.thetabz_h1[ballon.z_reg_ap] < ballon.thetac_ap)) & ballon.thetabz_h2[ballon.z_reg_ap] < ballon.thetabz_h1[ballon.z_reg_ap] )) // ATTENTION, AU DESSUS détecte les prélèvements < 1 pdt du pas de calcul par les mesures physiques....
				{
					double Qsum_zone = 0.0;
					double Qsum_Q = 0.0;
					for (int i = ballon.z_ap; i < ballon.N_zone + 1; i++)
					{
						Qsum_zone = Qsum_zone + ballon.Vz[i];
						Qsum_Q = Qsum_Q + ballon.Vz[i] * ballon.thetabz[i];
					}
					// Energy to lift the zones' volume-weighted mean to thetac_ap, floored at
					// zero; two 50-volume zones at 40 and 50 with thetac_ap 55 give
					// 1.163*100*(55-45) = 1163.
					Qreq_sto_ap = Math.Max(cw * (Qsum_zone * (ballon.thetac_ap - Qsum_Q / Qsum_zone)) , 0.0);
				}
			}
		}

		/// <summary>
		/// Sets delta_theta_ap to 2 only when its status is the default; a declared value is kept.
		/// </summary>
		internal void Initialize()
		{
			if (this.Statut_Delta_Theta_Appoint == E_Valeur_Declaree_Def.Valeur_Par_Defaut)
			{
				this.delta_theta_ap = 2.0;
			}
		}
	}
}
