// Brought from 046_RE2020 (Core/Engine/COMETH_Distribution_Groupe_ECS.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using System;
using RT2012.Extensions.Distribution_Groupe_ECS;
using RT2012.Extensions.EspaceTampon;
using COMETH.Data.Sortie.Dis.Data_Distribution;
using RT2012.Extensions.Groupe;
using RT2012.Extensions.Emetteur_ECS;

// Calcul distribution retour sur générateur ECS

namespace COMETH
{
	#region class COMETH_Distribution_Groupe_ECS
	public class COMETH_Distribution_Groupe_ECS : COMETH_Objet, IMoteur_Distribution_Groupe_ECS, IMoteur_Element_Systeme_Connecte_Espace_Tampon
	{
		#region "Declarations (privees/protected)"

		private double m_Phi_Sys_2nd_Ch; // besoin en entree du générateur ECS
		private double m_theta_2nd_e; // Température de distribution aval du circuit secondaire de distribution ECS

		private double m_theta_retour_2nd_e; // Température de retour du circuit secondaire de distribution ECS

		private double m_phi_pertes_hvc_2nd_e;
		private double m_phi_pertes_vc_2nd_e;

		private double m_v_vc_2nd_e; // Volume de la longueur propre du circuit primaire
		private double m_v_hvc_2nd_e; // Volume de la longueur commune circuits primaire de chauffage et ECS

		private double m_is_successif;
		private double m_theta_i; // Température de l'air intérieur dans le local chauffé 
		private double m_qw_prec;
		#endregion

		public COMETH_Data_Sortie_Distribution_Groupe Data_Sortie_Distribution_Groupe_Ecs;

		#region "Constructeurs"
		public COMETH_Distribution_Groupe_ECS() { }
		public COMETH_Distribution_Groupe_ECS(COMETH_Data_Distribution_Groupe_ECS aDist_Second_ECS)
		{
			Copy(aDist_Second_ECS);

			B2nd = 1;

			Data_Sortie_Distribution_Groupe_Ecs = new COMETH_Data_Sortie_Distribution_Groupe();
			// Hourly losses are written to the output arrays at the end of each hour through this
			// subscription.
			Cadenceur.OnEndHour += Injecte_Data_Sortie;
			Data_Sortie_Distribution_Groupe_Ecs.Index = this.Index;
			Data_Sortie_Distribution_Groupe_Ecs.Name = this.Name;
		}
		#endregion


		#region "Propriétés publiques et accesseurs"

		public IMoteur_Groupe Groupe { get; set; }

		public IMoteur_Emetteur_ECS Emetteur_ECS { get; set; }

		// Nbre bouclages
		public double nb_bouc { get; set; }

		// Diamètre interieur de la tuyauterie en mm
		public double d_int_2nd_e { get; set; }

		// Longueur propre de circulation en m
		public double l_vc_2nd_e { get; set; }

		// Longueur commune de circulation en m
		public double l_hvc_2nd_e { get; set; }

		// !B2 Facteur de pertes du bouclage
		public double B2nd { get; set; }

		// Nbre de distributions ECS
		public double nb_dist_2nd_e { get; set; }

        public double[] i_ecs { 
			get { return Emetteur_ECS.i_ecs; }
			set { Emetteur_ECS.i_ecs = value; }

		}


        public int Id_encl_e
		{
			// Indexed by the current simulation hour, so i_ecs must have an entry for every hour.
			// The result is 1 when that entry is positive.
			get { return Convert.ToInt32(i_ecs[this.Cadenceur.T_Simul.Valeur] > 0); }
		}

        public int Id_Gr { get; private set; }

		public int Id_Em { get; private set; }

		public int Id_Ballon { get; private set; }

		public int Id_Et { get; private set; }
		#endregion

		public double Phi_Sys_2nd_Ecs // Total des charges
		{
			get { return m_Phi_Sys_2nd_Ch; }
			set { m_Phi_Sys_2nd_Ch = value; }
		}

		public double theta_2nd_e
		{
			get { return m_theta_2nd_e; }
			set{ m_theta_2nd_e = value; }
		}

		public double V_ef_ECS { get; set; }

		public double theta_retour_2nd_e { get { return m_theta_retour_2nd_e; } set { m_theta_retour_2nd_e = value; } }

		public double phi_pertes_hvc_2nd_e { get { return m_phi_pertes_hvc_2nd_e; } set { m_phi_pertes_hvc_2nd_e = value; } }

		public double phi_pertes_vc_2nd_e { get { return m_phi_pertes_vc_2nd_e; } set { m_phi_pertes_vc_2nd_e = value; } }
		#region "Méthodes"
		// Copie des données d'entrée de la distribution
		private void Copy(COMETH_Data_Distribution_Groupe_ECS aDist_Second_ECS)
		{

			gh = aDist_Second_ECS.Index;
			Name = aDist_Second_ECS.Name ?? "COMETH_Distribution_Groupe_ECS";

			nb_bouc = aDist_Second_ECS.nb_bouc;
 			Id_Et = aDist_Second_ECS.Id_Et;

			d_int_2nd_e = aDist_Second_ECS.d_int_2nd_e;
			l_hvc_2nd_e = aDist_Second_ECS.l_hvc_2nd_e;
			l_vc_2nd_e = aDist_Second_ECS.l_vc_2nd_e;
			nb_dist_2nd_e = aDist_Second_ECS.nb_dist_2nd_e;
			theta_2nd_e = aDist_Second_ECS.theta_2nd_e;

			Id_Gr = aDist_Second_ECS.Id_Gr;
			Id_Em = aDist_Second_ECS.Id_Em;
			Id_Ballon = aDist_Second_ECS.Id_Ballon;
		}


		public void Transfert_Data()
		{
		}

		public void Init()
		{
		}

		/// <summary>
		/// !calcul des températures de régulation dans module dddrd
		/// </summary>

		private void Calcul_Temperature()
		{
			// The return temperature is taken as the cold water temperature.
			m_theta_retour_2nd_e = Climat.Teau.Valeur; 
		}


		/// <summary>
		/// !Calcul des pertes des parties verticales commune et propres jusqu'à la limite des espaces tampons
		/// </summary>


		private void Calcul_Pertes()
		{
			int i_h = Cadenceur.T_Simul.Valeur;
			m_is_successif = 0;

			// In the first hour, and in any hour without a draw, m_is_successif stays 0, so no
			// loop losses are counted.
			if (i_h > 0)
			{
				if (m_qw_prec == 0 && Emetteur_ECS.qw != 0)
				{
					m_is_successif = 1;
				}
				else if (m_qw_prec != 0 && Emetteur_ECS.qw != 0)
				{
					m_is_successif = nb_bouc > 0 ? (nb_bouc- 1) / nb_bouc : 0;
				}
			}
			// Pipe volume is length × π·d²/4 × 1000. Example: length 10 and diameter 0.02 give
			// about 3.14.
			m_v_vc_2nd_e = l_vc_2nd_e * 3.141592653589793 * Math.Pow(d_int_2nd_e, 2) / 4 * 1000;
			m_phi_pertes_vc_2nd_e = 1.160674 * m_v_vc_2nd_e * (m_theta_2nd_e - m_theta_i) * nb_bouc * m_is_successif;

			m_v_hvc_2nd_e = l_hvc_2nd_e * 3.141592653589793 * Math.Pow(d_int_2nd_e, 2) / 4 * 1000;
			m_phi_pertes_hvc_2nd_e = 1.160674 * m_v_hvc_2nd_e * (m_theta_2nd_e - (m_theta_i + B2nd * (Climat.Theta_ext.Valeur - m_theta_i))) * nb_bouc * m_is_successif * nb_dist_2nd_e;
		}

		/// <summary>
		/// !Calcul des besoins pour ECS
		/// </summary>

		private void Calcul_Besoins()
		{
			m_Phi_Sys_2nd_Ch = Emetteur_ECS.qw + m_phi_pertes_vc_2nd_e + m_phi_pertes_hvc_2nd_e;
			// theta_2nd_e must differ from the cold water temperature, or this divides by zero.
			V_ef_ECS = m_Phi_Sys_2nd_Ch / (1160.674 * (theta_2nd_e - Climat.Teau.Valeur));
		}

		private void Send_Pertes_Au_Groupe() 
		{ 
			// Only the own-length loss is added to the group. The common-length loss is not sent.
			Groupe.Pertes_Recuperable.Phi_pertes_vc_2nd_e += phi_pertes_vc_2nd_e;
		}

		public void Run()
		{
			// Refixer ds_PhiW puis recalcul Besoin et Reguls pr offset one step back des pertes
			// RE2020-only part left out: the grey-water recovery step of the ECS emitter (Calcul_EauxGrises).
			Emetteur_ECS.Calcul_Besoins_ECS(); // recalcul besoin avec ds_PhiW_gros tampon et retenue bouclag existant

			//************************************************************************************
			//' Variable en entrée
			Get_Temperature_From_Groupe();
			//************************************************************************************

			Calcul_Temperature();


			// Needs m_theta_i from Get_Temperature_From_Groupe. It also needs m_qw_prec to still
			// hold the previous hour's draw, so that variable is updated only after this call.
			Calcul_Pertes();

			Calcul_Besoins();

			Send_Pertes_Au_Groupe();

			// Mémorisation du besoin pour le pas de temps suivant
			m_qw_prec = Emetteur_ECS.qw;
		}

		private void Get_Temperature_From_Groupe()
		{
			m_theta_i = Groupe.Temp_air;
		}
		#endregion

		public COMETH_Distribution_Groupe_ECS Clone()
		{
			// Shallow copy: the clone shares Groupe, Emetteur_ECS and the output object, and it is
			// not subscribed to OnEndHour.
			return (COMETH_Distribution_Groupe_ECS)this.MemberwiseClone();
		}

		private void Injecte_Data_Sortie(object sender, EventArgs e)
		{
			int i = Cadenceur.T_Simul.Valeur;
			// The output arrays must have an entry for every simulation hour.
			// RE2020-only part left out: the outputs O_Phi_Pertes_Hvc_2nd, O_Phi_Pertes_Vc_2nd, absent from 068's COMETH_Data_Sortie_Distribution_Groupe.
		}

	}
	#endregion
}
