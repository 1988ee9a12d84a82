// Brought from 046_RE2020 (Core/Engine/COMETH_Distribution_Groupe_ECS_Collection.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using System;
using System.Collections.Generic;
using RT2012.Extensions.Distribution_Groupe_ECS;

namespace COMETH
{
	/// <summary>
	/// Sums and splits domestic hot water figures over its group distributions. Init and Run write
	/// into dictionaries owned by the caller and keyed by group index, so every group index they
	/// touch must already be a key.
	/// </summary>
	public class COMETH_Distribution_Groupe_ECS_Collection : COMETH_Collection_Base<IMoteur_Distribution_Groupe_ECS>, IMoteur_Distribution_Groupe_ECS_Collection
	{
		private List<int> m_List_Gr = new List<int>();

		public COMETH_Distribution_Groupe_ECS_Collection()
		{ }

		/// <summary>
		/// ! Calcul des températures de départ primaires des circuits secondaires de distribution
		/// </summary>

		public double Theta_depart_prim_e
		{
			get
			{
				// Starts at -273 so that the first item's theta_2nd_e always replaces it; an empty
				// collection returns -273.
				double res = -273d;
				foreach (var mat in this)
				{
					res = Math.Max(res, mat.theta_2nd_e);
				}
				return res;
			}
		}

		public double V_ef_ECS
		{
			get
			{
				double res = 0;
				foreach (var mat in this)
				{
					res += mat.V_ef_ECS;
				}
				return res;
			}
		}

		public List<int> List_Gr
		{ get { return m_List_Gr; } set { m_List_Gr = value; } }

		private int m_Id_encl_e;
		/// <summary>
		/// Id_encl_e pour emetteur chauffage
		/// </summary>
		public int Id_encl_e
		{
			get { return m_Id_encl_e; }
		}

		private double m_Phi_ds_req_Ecs;

		public double Phi_ds_req_Ecs
		{
			get { return m_Phi_ds_req_Ecs; }
		}

		public void Init(Dictionary<int, double> a_Rat_Surf_Gr_Ecs, double m_Adess_e)
		{
			foreach (var mat in this)
			{

				// Adds each item's agr_em_e as a share of m_Adess_e to its group's ratio. For
				// example, emitters of 30 and 20 in group 3 with m_Adess_e 100 add 0.5. A zero
				// m_Adess_e gives infinite or NaN ratios, because the division is done in double.
				a_Rat_Surf_Gr_Ecs[mat.Groupe.Index] += mat.Emetteur_ECS.agr_em_e / m_Adess_e;
			}
		}

		public void Run(Dictionary<int, double> a_Rat_Bes_Gr_Ecs, Dictionary<int, double> a_Rat_Surf_Gr_Ecs)
		{
			// Recomputed on each Run: it becomes 1 when any group reports Id_encl_e above zero,
			// and stays 0 otherwise.
			m_Id_encl_e = 0;
			foreach (var mat in List_Gr)
			{
				a_Rat_Bes_Gr_Ecs[mat] = 0;
			}

			m_Phi_ds_req_Ecs = 0;
			foreach (var mat in this)
			{
				mat.Run();
				m_Phi_ds_req_Ecs += mat.Phi_Sys_2nd_Ecs;
				if (mat.Id_encl_e > 0) m_Id_encl_e = 1;
				a_Rat_Bes_Gr_Ecs[mat.Groupe.Index] += mat.Phi_Sys_2nd_Ecs;
			}

			// Turns the summed needs into shares: needs of 300 and 100 for groups 1 and 2 give
			// 0.75 and 0.25. When the total need is zero, the surface ratios are copied instead.
			foreach (var mat in List_Gr)
			{
				if (m_Phi_ds_req_Ecs != 0)
				{
					a_Rat_Bes_Gr_Ecs[mat] /= m_Phi_ds_req_Ecs;
				}
				else
				{
					a_Rat_Bes_Gr_Ecs[mat] = a_Rat_Surf_Gr_Ecs[mat];
				}
			}
		}
	}
}
