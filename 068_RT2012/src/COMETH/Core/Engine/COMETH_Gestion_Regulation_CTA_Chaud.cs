// Brought from 046_RE2020 (Core/Engine/COMETH_Gestion_Regulation_CTA_Chaud.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using COMETH.Moteur.Ven.Ventilation_Mecanique;
using RT2012.Extensions.Enums;
using System;
using RT2012.Extensions.Distribution_Groupe;
using RT2012.Extensions.Distribution_Groupe_Chaud;

namespace COMETH
{
	/// <summary>
	/// Heating variant of the air-handling unit regulation: it sets the hourly heating need and
	/// adds a departure-temperature rule that follows the outdoor temperature.
	/// </summary>
	public class COMETH_Gestion_Regulation_CTA_Chaud : COMETH_Gestion_Regulation_CTA, IMoteur_Gestion_Regulation_Groupe_Chaud, IMoteur_Gestion_Regulation_Groupe, OCOMETH_Gestion_Regulation_CTA
	{
		public COMETH_Gestion_Regulation_CTA_Chaud(NORBEMEX_Gestion_Regulation_CTA_Chaud aGestion_Regulation_CTA_Chaud) : base(aGestion_Regulation_CTA_Chaud)
		{
			// The base constructor has already copied the shared network data and chosen the flow
			// and circulator rules, so this overload only copies the heating fields that the
			// choice below reads.
			this.Copy(aGestion_Regulation_CTA_Chaud);
			// Each mode binds its own rule; the two constant modes reuse the base formulas.
			if (this.m_Gest_2nd_Ch == RT_Gest_2nd_Ch.Temperature_Depart_Constante)
			{
				this.Calcul_Temperature_Depart = new COMETH_Gestion_Regulation_CTA.D_Calcul_T_Depart(base.Calcul_T_Depart_Temperature_Depart_Constante);
			}
			if (this.m_Gest_2nd_Ch == RT_Gest_2nd_Ch.Temperature_Retour_Constante)
			{
				this.Calcul_Temperature_Depart = new COMETH_Gestion_Regulation_CTA.D_Calcul_T_Depart(base.Calcul_T_Depart_Temperature_Retour_Constante);
			}
			if (this.m_Gest_2nd_Ch == RT_Gest_2nd_Ch.Modulations_En_Fonction_Temperature_Exterieure)
			{
				this.Calcul_Temperature_Depart = new COMETH_Gestion_Regulation_CTA.D_Calcul_T_Depart(this.Calcul_T_Depart_Modulations_En_Fonction_Temperature_Exterieure);
			}
		}

		public RT_Gest_2nd_Ch Gest_2nd_Ch
		{
			get
			{
				return this.m_Gest_2nd_Ch;
			}
			set
			{
				this.m_Gest_2nd_Ch = value;
			}
		}

		public double Theta_Ext_Reg_Sup
		{
			get
			{
				return this.m_Theta_Ext_Reg_Sup;
			}
			set
			{
				this.m_Theta_Ext_Reg_Sup = value;
			}
		}

		public double Theta_Dep_2nd_Ch_Min
		{
			get
			{
				return this.m_Theta_Dep_2nd_Ch_Min;
			}
			set
			{
				this.m_Theta_Dep_2nd_Ch_Min = value;
			}
		}

		/// <summary>
		/// Aut_CTA and Aut_Ch_Eff both read the same Aut_Ch value of the linked ventilation.
		/// </summary>
		public int Aut_CTA
		{
			get
			{
				return this.m_ventilation_mecanique.Aut_Ch;
			}
		}

		public int Aut_Ch_Eff
		{
			get
			{
				return this.m_ventilation_mecanique.Aut_Ch;
			}
		}

		public void Copy(NORBEMEX_Gestion_Regulation_CTA_Chaud aGestion_Regulation_CTA_Chaud)
		{
			this.m_Gest_2nd_Ch = aGestion_Regulation_CTA_Chaud.Gest_2nd_Ch;
			this.m_Theta_Ext_Reg_Sup = aGestion_Regulation_CTA_Chaud.Theta_Ext_Reg_Sup;
			this.m_Theta_Dep_2nd_Ch_Min = aGestion_Regulation_CTA_Chaud.Theta_Dep_2nd_Ch_Min;
			this.m_Is_Antigel = aGestion_Regulation_CTA_Chaud.Is_Antigel;
			this.m_Is_ChaudHR = aGestion_Regulation_CTA_Chaud.Is_ChaudHR;
			this.m_Is_Prechaud = aGestion_Regulation_CTA_Chaud.Is_Prechaud;
		}

		public override void Start_Horaire_Gestion_Regulation()
		{
			// In RT2012 each air-handling unit gives its heating parts itself (antifreeze, humidifier, preheat coil).
			// The Is_ flags are integers used as multipliers, so a 0 drops that term.
			if (base.Ventilation_Mecanique is COMETH_Ventilation_Mecanique lVentilation_Mecanique)
			{
				this.m_Q = this.m_Is_Antigel * lVentilation_Mecanique.Q_Chaud_Antigel + this.m_Is_ChaudHR * lVentilation_Mecanique.Q_Chaud_Humidificateur + this.m_Is_Prechaud * lVentilation_Mecanique.Q_Chaud_Prechaud;
				return;
			}
			// Any other ventilation implementation supplies a single total heating need instead.
			this.m_Q = base.Ventilation_Mecanique.Q_Chaud;
		}

		/// <summary>
		/// The unit runs only when the heating need is strictly positive; zero or negative leaves
		/// Delta_Fonc at 0, so the base flow step clears the flows.
		/// </summary>
		public override void Indicateur_Fonctionnement()
		{
			if (this.m_Q > 0.0)
			{
				this.m_Delta_Fonc = 1;
				return;
			}
			this.m_Delta_Fonc = 0;
		}

		/// <summary>
		/// When the unit is off, this rule leaves the departure temperature as the previous hour
		/// left it. Example: Temp_Base -7, Theta_Ext_Reg_Sup 18, Theta_Dep_Dim 60, minimum 30 and
		/// outdoor 5.5 give a fraction of 12.5/25 = 0.5, so 60 - 30*0.5 = 45. This value is kept if
		/// it exceeds indoor air plus Delta_Theta_Em.
		/// </summary>
		private void Calcul_T_Depart_Modulations_En_Fonction_Temperature_Exterieure()
		{
			if (this.m_Delta_Fonc == 1)
			{
				if (base.Climat.Theta_ext.Valeur >= this.m_Theta_Ext_Reg_Sup)
				{
					this.m_Theta_Depart_2nd = Math.Max(this.m_ventilation_mecanique.T_air_int_moy + this.m_Delta_Theta_Em, this.m_Theta_Dep_2nd_Ch_Min);
				}
				// If Theta_Ext_Reg_Sup is at or below Temp_Base, both of the first two tests can
				// match and this later value stands.
				if (base.Climat.Theta_ext.Valeur <= base.Climat.Temp_Base.Valeur)
				{
					this.m_Theta_Depart_2nd = this.m_Theta_Dep_Dim;
				}
				// Its own conditions imply Theta_Ext_Reg_Sup > Temp_Base, so the divisor below is
				// positive.
				if (base.Climat.Theta_ext.Valeur > base.Climat.Temp_Base.Valeur && base.Climat.Theta_ext.Valeur < this.m_Theta_Ext_Reg_Sup)
				{
					this.m_Theta_Depart_2nd = Math.Max(this.m_ventilation_mecanique.T_air_int_moy + this.m_Delta_Theta_Em, this.m_Theta_Dep_Dim + (this.m_Theta_Dep_2nd_Ch_Min - this.m_Theta_Dep_Dim) * (base.Climat.Theta_ext.Valeur - base.Climat.Temp_Base.Valeur) / (this.m_Theta_Ext_Reg_Sup - base.Climat.Temp_Base.Valeur));
				}
			}
		}

		private RT_Gest_2nd_Ch m_Gest_2nd_Ch;

		/// <summary>
		/// Outdoor temperature from which the departure temperature stays at its minimum.
		/// </summary>
		private double m_Theta_Ext_Reg_Sup;

		/// <summary>
		/// Lowest departure temperature, reached at or above Theta_Ext_Reg_Sup.
		/// </summary>
		private double m_Theta_Dep_2nd_Ch_Min;

		private int m_Is_Antigel;

		private int m_Is_ChaudHR;

		private int m_Is_Prechaud;
	}
}
