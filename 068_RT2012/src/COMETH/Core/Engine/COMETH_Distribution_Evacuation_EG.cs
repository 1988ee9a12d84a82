// Brought from 046_RE2020 (Core/Engine/COMETH_Distribution_Evacuation_EG.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using System;

namespace COMETH
{
	/// <summary>
	/// Models one grey-water evacuation branch for each simulated hour. ResetSource clears the
	/// totals, and AddSource then sums flows and mixes their temperatures into Theta. Upstream pipe
	/// losses lower Theta before TransmetVersEchangeur hands Theta and the flows to the exchanger,
	/// and downstream losses lower Theta_prechauffee. Transfert_Data loads the pipe lengths and the
	/// pump power and builds the exchanger; until it runs, the exchanger step does nothing.
	/// Q_relevage keeps growing from call to call because ResetSource does not clear it. Hourly
	/// mean draw times are written into an 8760-slot array indexed by the Cadenceur hour.
	/// </summary>
	public class COMETH_Distribution_Evacuation_EG : COMETH_Objet
	{
		/// <summary>
		/// One slot per hour of a 365-day year, so any Htsmd value of 8760 or more would throw on
		/// write.
		/// </summary>
		public double[] Temps_moyen_puisage_par_heure_relies { get; set; } = new double[8760];

		public double L_evac_vc { get; set; }

		public double L_evac_vnc { get; set; }

		public double L_aval_vc { get; set; }

		public double L_aval_vnc { get; set; }

		public double P_relevage_nominale { get; set; }

		public double Theta
		{
			get
			{
				return this.m_theta;
			}
			set
			{
				this.m_theta = value;
			}
		}

		public double Q_eg
		{
			get
			{
				return this.m_q_eg;
			}
			set
			{
				this.m_q_eg = value;
			}
		}

		public double Q_cw
		{
			get
			{
				return this.m_q_cw;
			}
			set
			{
				this.m_q_cw = value;
			}
		}

		public double Theta_prechauffee
		{
			get
			{
				return this.m_theta_prechauffee;
			}
			set
			{
				this.m_theta_prechauffee = value;
			}
		}

		public double Nb_total_douches_bains_relies
		{
			get
			{
				return this.m_Nb_total_douches_bains_relies;
			}
			set
			{
				this.m_Nb_total_douches_bains_relies = value;
			}
		}

		public double V_uw_rat_douches_bains_relies
		{
			get
			{
				return this.m_V_uw_rat_douches_bains_relies;
			}
			set
			{
				this.m_V_uw_rat_douches_bains_relies = value;
			}
		}

		public double Q_relevage
		{
			get
			{
				return this.m_q_relevage;
			}
			set
			{
				this.m_q_relevage = value;
			}
		}

		public COMETH_Echangeur_EG Echangeur { get; set; }

		public COMETH_Distribution_Evacuation_EG()
		{
		}

		public void Transfert_Data(COMETH_Data_Distribution_Evacuation_EG aData_Dist_Evac_EG)
		{
			this.L_evac_vc = aData_Dist_Evac_EG.L_evac_vc;
			this.L_evac_vnc = aData_Dist_Evac_EG.L_evac_vnc;
			this.L_aval_vc = aData_Dist_Evac_EG.L_aval_vc;
			this.L_aval_vnc = aData_Dist_Evac_EG.L_aval_vnc;
			this.P_relevage_nominale = aData_Dist_Evac_EG.P_relevage_nominale;
			// The exchanger gets this object as its owner and is rebuilt on each call, which
			// replaces any earlier instance.
			this.Echangeur = new COMETH_Echangeur_EG(this, aData_Dist_Evac_EG.Echangeur);
		}

		public void ResetSource()
		{
			this.Q_cw = 0.0;
			this.Q_eg = 0.0;
			this.V_uw_rat_douches_bains_relies = 0.0;
			this.Nb_total_douches_bains_relies = 0.0;
			// Q_relevage and Theta_prechauffee are left alone, so pump energy keeps summing across
			// hours.
			this.Theta = 0.0;
		}

		public void AddSource(double aTheta, double aQ_eg, double aQ_cw, double aV_uw_rat_douches_bains_relies, double aNb_total_douches_bains_relies)
		{
			// Heat content is taken before the totals change, so Theta becomes a flow-weighted
			// mean: a flow of 2 at 30 followed by a flow of 1 at 15 gives (60 + 15) / 3 = 25.
			double energie_precedente = this.Q_eg * this.Theta;
			this.Q_cw += aQ_cw;
			this.Q_eg += aQ_eg;
			this.V_uw_rat_douches_bains_relies += aV_uw_rat_douches_bains_relies;
			this.Nb_total_douches_bains_relies += aNb_total_douches_bains_relies;
			// With zero total flow, Theta keeps its previous value instead of dividing by zero.
			if (this.Q_eg != 0.0)
			{
				this.Theta = (energie_precedente + aQ_eg * aTheta) / this.Q_eg;
			}
		}

		public void Calcul_pertes_thermiques_en_amont()
		{
			double theta_vc = 20.0;
			// Part of the pipe length that lies in unheated space, or 0 when both lengths are
			// zero. The ambient temperature blends 20 and the outdoor temperature in that ratio.
			double part_vnc = (this.L_evac_vc + this.L_evac_vnc).Equals(0.0) ? 0.0 : (this.L_evac_vnc / (this.L_evac_vc + this.L_evac_vnc));
			double theta_ambiance = (1.0 - part_vnc) * theta_vc + part_vnc * base.Climat.Theta_ext.Valeur;
			// Efficiency falls linearly with length, and faster per metre in unheated space. For
			// example, 10 m heated and 5 m unheated give 1 - 0.016 - 0.015 = 0.969, so Theta
			// closes 3.1% of its gap to ambient.
			double rendement = 1.0 - 0.0016 * this.L_evac_vc - 0.003 * this.L_evac_vnc;
			double ecart = this.Theta - theta_ambiance;
			this.Theta -= (1.0 - rendement) * ecart;
		}

		public void Calcul_pertes_thermiques_en_aval()
		{
			double theta_vc = 20.0;
			double part_vnc = (this.L_aval_vc + this.L_aval_vnc).Equals(0.0) ? 0.0 : (this.L_aval_vnc / (this.L_aval_vc + this.L_aval_vnc));
			double theta_ambiance = (1.0 - part_vnc) * theta_vc + part_vnc * base.Climat.Theta_ext.Valeur;
			// Downstream efficiency uses half the total length with no split by space: 40 m gives
			// 1 - 0.0005 * 20 = 0.99.
			double rendement = 1.0 - 0.0005 * (this.L_aval_vc + this.L_aval_vnc) / 2.0;
			// None of this class's own methods set Theta_prechauffee, so it must already hold the
			// temperature to be cooled when this runs.
			double ecart = this.Theta_prechauffee - theta_ambiance;
			this.Theta_prechauffee -= (1.0 - rendement) * ecart;
		}

		public void Calcul_Temps_moyen_puisage_par_heure_relies()
		{
			// The mean draw time is the rated shower and bath volume divided by the grey-water
			// flow. An hour with no flow stores 0, so no earlier value is left in that slot.
			if (this.Q_eg > 0.0)
			{
				this.Temps_moyen_puisage_par_heure_relies[this.Cadenceur.Htsmd.Valeur] = this.V_uw_rat_douches_bains_relies / this.Q_eg;
				return;
			}
			this.Temps_moyen_puisage_par_heure_relies[this.Cadenceur.Htsmd.Valeur] = 0.0;
		}

		public void Calcul_energie_consommee_pompe_de_relevage()
		{
			double coefficient_simultaneite = 1.0;
			if (this.Nb_total_douches_bains_relies > 1.0)
			{
				// Simultaneity falls as more units are connected: 5 units give 0.8 / sqrt(4) =
				// 0.4, and 1 unit or fewer keeps 1.
				coefficient_simultaneite = 0.8 / Math.Sqrt(this.Nb_total_douches_bains_relies - 1.0);
			}
			// For example, P = 500, 5 units, simultaneity 0.4 and volume 240 give 0.001 * 500 *
			// 0.4 * 5 * 0.5 = 0.5, which is added to the running total.
			this.Q_relevage += 0.001 * this.P_relevage_nominale * (coefficient_simultaneite * this.Nb_total_douches_bains_relies * (this.V_uw_rat_douches_bains_relies / 480.0));
		}

		public void TransmetVersEchangeur()
		{
			// If Transfert_Data has not built an exchanger, this step is skipped without error.
			if (this.Echangeur != null)
			{
				this.Echangeur.Run(this.Theta, this.Q_eg, this.Q_cw);
			}
		}

		private double m_q_eg;

		private double m_q_cw;

		private double m_theta;

		private double m_q_relevage;

		private double m_V_uw_rat_douches_bains_relies;

		private double m_theta_prechauffee;

		private double m_Nb_total_douches_bains_relies;
	}
}
