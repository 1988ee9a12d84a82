// Brought from 046_RE2020 (Core/Engine/COMETH_Gestion_Regulation_Groupe.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using System;
using COMETH.Moteur.Dis.Distribution_Groupe.Gestion_Regulation_Groupe;
using RT2012.Extensions.Distribution_Groupe_Froid;
using RT2012.Extensions.Distribution_Groupe_Chaud;

namespace COMETH
{
	// خصائص مميزة لقسم من التدفئة / التبريد / ECS


	// proprietes issues de donnees base génération chaud
	public class COMETH_Gestion_Regulation_Chaud : COMETH_Gestion_Regulation_Groupe, IMoteur_Gestion_Regulation_Groupe_Chaud
	{
		private RT_Gest_2nd_Ch m_Gest_2nd_Ch;
		// type de gestion de second circuit
		// * Temperature_Depart_Constante
		// * Temperature_Retour_Constante
		// * Modulations_En_Fonction_Temperature_Exterieure

		private double m_Theta_Ext_Reg_Sup;
		/// <summary>
		/// Lowest departure temperature allowed once the outdoor temperature reaches
		/// Theta_Ext_Reg_Sup; it is also the end point of the linear modulation between the base
		/// temperature and that threshold.
		/// </summary>
		private double m_Theta_Dep_2nd_Ch_Min;

		#region "Constructeurs"
		// algorithme
		public COMETH_Gestion_Regulation_Chaud(COMETH_Data_Gestion_Regulation_Groupe_Chaud aGestion_Regulation_Chaud): base(aGestion_Regulation_Chaud)
		{
			// Copy must run before the mode tests below, because they read m_Gest_2nd_Ch. The
			// three tests are independent ifs on one value, so at most one assignment happens; a
			// mode outside the three leaves Calcul_Temperature_Depart as the base constructor set
			// it.
			Copy(aGestion_Regulation_Chaud);

			if (m_Gest_2nd_Ch == RT_Gest_2nd_Ch.Temperature_Depart_Constante)
			{
				Calcul_Temperature_Depart = Calcul_T_Depart_Temperature_Depart_Constante;
			}
			if (m_Gest_2nd_Ch == RT_Gest_2nd_Ch.Temperature_Retour_Constante)
			{
				Calcul_Temperature_Depart = Calcul_T_Depart_Temperature_Retour_Constante;
			}
			if (m_Gest_2nd_Ch == RT_Gest_2nd_Ch.Modulations_En_Fonction_Temperature_Exterieure)
			{
				Calcul_Temperature_Depart = Calcul_T_Depart_Modulations_En_Fonction_Temperature_Exterieure;
			}
		}

		#endregion

		#region "Accesseurs"
		// Gestion second chaud
		public RT_Gest_2nd_Ch Gest_2nd_Ch
		{
			get { return m_Gest_2nd_Ch; }
			set { m_Gest_2nd_Ch = value; }
		}

		public double Theta_Ext_Reg_Sup
		{
			get { return m_Theta_Ext_Reg_Sup; }
			set { m_Theta_Ext_Reg_Sup = value; }
		}

		public double Theta_Dep_2nd_Ch_Min
		{
			get { return m_Theta_Dep_2nd_Ch_Min; }
			set { m_Theta_Dep_2nd_Ch_Min = value; }
		}

		public int Aut_Ch_Eff
		{
			get { return Groupe.Aut_Ch_Eff; }
		}

		// Autorisation chauffage
		public bool Aut
		{
			// Aut reads the effective authorisation from the group's emitter crossing, while
			// Aut_Ch_Eff above reads it straight from the group, so the two can come from
			// different objects.
			get { return m_Groupe.Croisement_Emetteur_Rc.Aut_Ch_Eff; }
		}

		#endregion

		#region "Méthodes"
		// Reproduit ALGORITHME
		public void Copy(COMETH_Data_Gestion_Regulation_Groupe_Chaud aGestion_Regulation_Chaud)
		{
			m_Gest_2nd_Ch = aGestion_Regulation_Chaud.Gest_2nd_Ch;
			m_Theta_Ext_Reg_Sup = aGestion_Regulation_Chaud.Theta_Ext_Reg_Sup;
			m_Theta_Dep_2nd_Ch_Min = aGestion_Regulation_Chaud.Theta_Dep_2nd_Ch_Min;
		}

		// Indicateur de fonctionnement
		public override void Indicateur_Fonctionnement()
		{
			// A strictly positive system power means a heating demand and sets the indicator to 1.
			// Zero or negative power gives 0, which stops the departure-temperature modulation
			// below from updating.
			if (m_Emetteur.Psys > 0)
			{
				m_Delta_Fonc = 1;
			}
			else
			{
				m_Delta_Fonc = 0;
			}
		}
		#endregion

		#region "Méthodes Calcul des températures de départ du second "
		// Température de depart du sous système (générateur ou sous système de régulation) gestion par modulation en fonction de la température extérieure
		private void Calcul_T_Depart_Modulations_En_Fonction_Temperature_Exterieure()
		{
			// When the indicator is 0, nothing is assigned, and m_Theta_Depart_2nd keeps its value
			// from the last hour that ran.
			if (m_Delta_Fonc == 1)
			{
				// There are three bands on the outdoor temperature. Mild weather uses the floor,
				// and cold at or below the base temperature uses the design value without the
				// emitter-temperature max. Between them, the value is interpolated linearly. For
				// example, with base -7, threshold 15, design 70, floor 30 and outdoor 4, the
				// ratio is 11/22 = 0.5, so 70 + (30-70)*0.5 = 50, then raised to at least
				// Temp_air_moy + m_Delta_Theta_Em. If the threshold were at or below the base
				// temperature, the second if runs later and its value wins.
				if (Climat.Theta_ext.Valeur >= m_Theta_Ext_Reg_Sup)
				{
					m_Theta_Depart_2nd = Math.Max(m_Groupe.Temp_air_moy + m_Delta_Theta_Em, m_Theta_Dep_2nd_Ch_Min);
				}
				if (Climat.Theta_ext.Valeur <= Climat.Temp_Base.Valeur)
				{
					m_Theta_Depart_2nd = Theta_Dep_Dim;
				}
				if (Climat.Theta_ext.Valeur > Climat.Temp_Base.Valeur && Climat.Theta_ext.Valeur < m_Theta_Ext_Reg_Sup)
				{
					m_Theta_Depart_2nd = Math.Max(m_Groupe.Temp_air_moy + m_Delta_Theta_Em, Theta_Dep_Dim + (m_Theta_Dep_2nd_Ch_Min - Theta_Dep_Dim) * (Climat.Theta_ext.Valeur - Climat.Temp_Base.Valeur) / (m_Theta_Ext_Reg_Sup - Climat.Temp_Base.Valeur));
				}
			}
		}
		#endregion
	}

	// proprietes issues de donn?es base génération froid
	public class COMETH_Gestion_Regulation_Groupe_Froid : COMETH_Gestion_Regulation_Groupe, IMoteur_Gestion_Regulation_Groupe_Froid
	{
		#region "Membres privées"
		// type de gestion de second circuit
		// * Temperature_Depart_Constante
		// * Temperature_Retour_Constante
		private RT_Gest_2nd_Fr m_Gest_2nd_Fr;

		#endregion

		#region "Constructeurs"
		/// <summary>
		/// Copy runs first so that the else-if chain sees the configured mode. Modes other than the
		/// two constant-temperature ones leave Calcul_Temperature_Depart as the base constructor
		/// set it.
		/// </summary>
		public COMETH_Gestion_Regulation_Groupe_Froid(NORBEMEX_Gestion_Regulation_Groupe_Froid aCOMETH_Gestion_Regulation_Froid) : base(aCOMETH_Gestion_Regulation_Froid)
		{
			Copy(aCOMETH_Gestion_Regulation_Froid);

			if (m_Gest_2nd_Fr == RT_Gest_2nd_Fr.Temperature_Depart_Constante)
			{
				Calcul_Temperature_Depart = Calcul_T_Depart_Temperature_Depart_Constante;
			}
			else if (m_Gest_2nd_Fr == RT_Gest_2nd_Fr.Temperature_Retour_Constante)
			{
				Calcul_Temperature_Depart = Calcul_T_Depart_Temperature_Retour_Constante;
			}
		}
		#endregion

		#region "Accesseurs"
		public RT_Gest_2nd_Fr Gest_2nd_Fr
		{
			get { return m_Gest_2nd_Fr; }
			set { m_Gest_2nd_Fr = value; }
		}

		// Autorisation froid
		public bool Aut
		{
			// Effective cooling authorisation, taken from the group's emitter crossing rather than
			// from the group itself.
			get { return m_Groupe.Croisement_Emetteur_Rc.Aut_Fr_Eff; }
		}
		#endregion

		#region "Méthodes"
		public void Copy(NORBEMEX_Gestion_Regulation_Groupe_Froid aGestion_Regulation_Froid)
		{
			m_Gest_2nd_Fr = aGestion_Regulation_Froid.Gest_2nd_Fr;
		}

		public override void Indicateur_Fonctionnement()
		{
			// A strictly negative system power is the cooling demand and sets the indicator to 1.
			// Zero or positive power gives 0.
			if (m_Emetteur.Psys < 0)
			{
				m_Delta_Fonc = 1;
			}
			else
			{
				m_Delta_Fonc = 0;
			}
		}
		#endregion
	}
}
