// Brought from 046_RE2020 (Core/Engine/COMETH_Gestion_Regulation_CTA_Froid.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using RT2012.Extensions.Distribution_Groupe;
using RT2012.Extensions.Distribution_Groupe_Froid;
namespace COMETH
{
	public class COMETH_Gestion_Regulation_CTA_Froid : COMETH_Gestion_Regulation_CTA, IMoteur_Gestion_Regulation_Groupe_Froid, IMoteur_Gestion_Regulation_Groupe, OCOMETH_Gestion_Regulation_CTA
	{
		/// <summary>
		/// Runs the base constructor first, then reads Gest_2nd_Fr from the same data object. It
		/// binds Calcul_Temperature_Depart only for the two constant-temperature modes; any other
		/// mode leaves the delegate as the base constructor left it.
		/// </summary>
		public COMETH_Gestion_Regulation_CTA_Froid(NORBEMEX_Gestion_Regulation_CTA_Froid aCOMETH_Gestion_Regulation_CTA_Froid) : base(aCOMETH_Gestion_Regulation_CTA_Froid)
		{
			this.Copy(aCOMETH_Gestion_Regulation_CTA_Froid);
			if (this.m_Gest_2nd_Fr == RT_Gest_2nd_Fr.Temperature_Depart_Constante)
			{
				this.Calcul_Temperature_Depart = new COMETH_Gestion_Regulation_CTA.D_Calcul_T_Depart(base.Calcul_T_Depart_Temperature_Depart_Constante);
			}
			if (this.m_Gest_2nd_Fr == RT_Gest_2nd_Fr.Temperature_Retour_Constante)
			{
				this.Calcul_Temperature_Depart = new COMETH_Gestion_Regulation_CTA.D_Calcul_T_Depart(base.Calcul_T_Depart_Temperature_Retour_Constante);
			}
		}

		public RT_Gest_2nd_Fr Gest_2nd_Fr
		{
			get
			{
				return this.m_Gest_2nd_Fr;
			}
			set
			{
				this.m_Gest_2nd_Fr = value;
			}
		}

		public int Aut_CTA
		{
			get
			{
				return this.m_ventilation_mecanique.Aut_Fr;
			}
		}

		/// <summary>
		/// True for any nonzero Aut_Fr, so for example a value of 2 counts as authorised the same
		/// as 1; Aut_CTA gives the raw integer.
		/// </summary>
		public bool Aut
		{
			get
			{
				return this.m_ventilation_mecanique.Aut_Fr != 0;
			}
		}

		public void Copy(NORBEMEX_Gestion_Regulation_CTA_Froid aGestion_Regulation_CTA_Froid)
		{
			this.m_Gest_2nd_Fr = aGestion_Regulation_CTA_Froid.Gest_2nd_Fr;
		}

		public override void Start_Horaire_Gestion_Regulation()
		{
			// In RT2012 the unit's cooling load is the load of its precooling coil.
			this.m_Q = base.Ventilation_Mecanique.Q_Froid;
		}

		/// <summary>
		/// Reads m_Q, which Start_Horaire_Gestion_Regulation loads from the unit's cooling load, so
		/// that call must come first in each hour. Only a strictly negative load marks the unit as
		/// running (indicator 1); a load of zero or above gives 0.
		/// </summary>
		public override void Indicateur_Fonctionnement()
		{
			if (this.m_Q < 0.0)
			{
				this.m_Delta_Fonc = 1;
				return;
			}
			this.m_Delta_Fonc = 0;
		}

		private RT_Gest_2nd_Fr m_Gest_2nd_Fr;
	}
}
