/*
 * Heating secondary network for a group. It takes water temperatures, loss and circulator
 * modulation from a heating regulation object and computes pipe losses in heated and unheated
 * space, circulator power and energy need. It adds the recoverable part to the group's totals. The
 * regulation object must be set through Gestion_Regulation_Chaud before Init or any hourly run,
 * since every step reads it. Hydraulic mode first asks regulation to compute its network state.
 */
using System;

namespace RE2020.Core.Engine
{
	internal class COMETH_Distribution_Groupe_Chaud : COMETH_Distribution_Groupe, IMoteur_Distribution_Groupe_Chaud, IMoteur_Distribution_Groupe, IMoteur_Element_Systeme_Connecte_Espace_Tampon
	{
		public COMETH_Distribution_Groupe_Chaud(COMETH_Data_Distribution_Groupe_Chaud aDist_Second_Chaud, COMETH_Data_Sortie_Distribution_Groupe aData_Sortie_Distribution) : base(aDist_Second_Chaud, aData_Sortie_Distribution)
		{
			this.Copy(aDist_Second_Chaud);
			// Keeps the output object supplied by the caller; hourly values go to
			// that instance.
			base.Data_Sortie_Distribution = aData_Sortie_Distribution;
			base.Data_Sortie_Distribution.Name = aDist_Second_Chaud.Name;
		}

		public IMoteur_Gestion_Regulation_Groupe_Chaud Gestion_Regulation_Chaud
		{
			get
			{
				return this.m_Gestion_Regulation_Chaud;
			}
			set
			{
				// The value is cast to the concrete class, so any other implementation of the
				// interface throws InvalidCastException.
				this.m_Gestion_Regulation_Chaud = (COMETH_Gestion_Regulation_Chaud)value;
			}
		}

		public bool IsConnectedToBoucheConduit
		{
			get
			{
				return this.m_IsConnectedToBoucheConduit;
			}
		}

		public int IdBoucheConduit
		{
			get
			{
				return this.m_IdBoucheConduit;
			}
			set
			{
				this.m_IdBoucheConduit = value;
			}
		}

		public double Theta_Max_Ch
		{
			get
			{
				return this.m_Theta_Max_Ch;
			}
		}

		private void Copy(COMETH_Data_Distribution_Groupe_Chaud aDist_Second_Chaud)
		{
			this.m_IsConnectedToBoucheConduit = aDist_Second_Chaud.IsConnectedToBoucheConduit;
			this.m_IdBoucheConduit = aDist_Second_Chaud.IdBoucheConduit;
		}

		public override void Init()
		{
			// Largest of supply minus half the emitter design gap and return plus half of it.
			// Example: 70 and 50 with gap 20 give max(60, 60) = 60.
			this.m_Theta_Max_Ch = Math.Max(this.m_Gestion_Regulation_Chaud.Theta_Dep_Dim - 0.5 * this.m_Gestion_Regulation_Chaud.Delta_Theta_Em_Dim, this.m_Gestion_Regulation_Chaud.Theta_Ret_Dim + 0.5 * this.m_Gestion_Regulation_Chaud.Delta_Theta_Em_Dim);
		}

		protected override void Calcul_Pertes()
		{
			this.m_Theta_moyen_2nd = (this.m_Gestion_Regulation_Chaud.Theta_Depart_2nd + this.m_Gestion_Regulation_Chaud.Theta_Retour_2nd) / 2.0;
			// Loss in heated space uses the mean water temperature against the group's mean air
			// temperature, clamped at 0 so a cooler pipe gains nothing.
			this.m_Phi_Pertes_Vc_2nd = this.m_Gestion_Regulation_Chaud.Mod_pertes * this.m_Umoyen_Vc * this.m_Lvc * Math.Max(0.0, this.m_Theta_moyen_2nd - this.m_Gestion_Regulation_Chaud.Groupe.Temp_air_moy);
			// Ambient for the unheated part blends outdoor and indoor by B2nd; with the default 1
			// it is the outdoor temperature.
			this.m_Theta_Hvc_2nd = this.m_B2nd * base.Climat.Theta_ext.Valeur + (1.0 - this.m_B2nd) * this.m_Gestion_Regulation_Chaud.Groupe.Temp_air_moy;
			this.m_Phi_Pertes_Hvc_2nd = this.m_Gestion_Regulation_Chaud.Mod_pertes * this.m_Umoyen_Hvc * this.m_Lhvc * this.m_B2nd * Math.Max(0.0, this.m_Theta_moyen_2nd - this.m_Theta_Hvc_2nd);
		}

		protected override void Calcul_Consommation_Auxiliaire()
		{
			this.m_Waux = this.m_Gestion_Regulation_Chaud.Mod_Circ * this.m_Pcirculateur;
			// Part of circulator power counted as heat given to heated space.
			this.m_Phi_Aux_Vc_2nd = this.m_Waux * this.m_Pcirc_Vc;
		}

		public override void Calcul_Besoin_Energie()
		{
			// Need is emitter power plus both losses, so Calcul_Pertes must run first.
			this.m_Phi_Sys_2nd = this.m_Gestion_Regulation_Chaud.Emetteur.Psys + this.m_Phi_Pertes_Vc_2nd + this.m_Phi_Pertes_Hvc_2nd;
		}

		protected override void Send_Pertes_Au_Groupe()
		{
			// Added with +=, so several distributions of one group sum into the same totals. Only
			// heated-space losses are sent; unheated-space losses are not.
			this.m_Gestion_Regulation_Chaud.Groupe.Pertes_Recuperable.Phi_Aux_Vc_2nd += this.m_Phi_Aux_Vc_2nd;
			this.m_Gestion_Regulation_Chaud.Groupe.Pertes_Recuperable.Phi_pertes_vc_2nd += this.m_Phi_Pertes_Vc_2nd;
		}

		protected override void Send_Consos_Au_Groupe()
		{
			this.m_Gestion_Regulation_Chaud.Groupe.O_CeF_aux_ds += this.m_Waux;
		}

		public override void Mode_Calcul_Reseau_Hydraulique()
		{
			if (this.m_Gestion_Regulation_Chaud != null)
			{
				// Regulation works out this hour's supply and return temperatures and modulations
				// before the losses read them.
				this.m_Gestion_Regulation_Chaud.Calcul_Reseau_Hydraulique();
			}
			base.Mode_Calcul_Reseau_Hydraulique();
		}

		public override void Mode_Calcul_Reseau_Fictif()
		{
			this.m_Gestion_Regulation_Chaud.Calcul_Reseau_Fictif();
			// With no real network, need equals emitter power with no pipe losses.
			this.m_Phi_Sys_2nd = this.m_Gestion_Regulation_Chaud.Emetteur.Psys;
			base.Mode_Calcul_Reseau_Fictif();
		}

		private COMETH_Gestion_Regulation_Chaud m_Gestion_Regulation_Chaud;

		private bool m_IsConnectedToBoucheConduit;

		private int m_IdBoucheConduit;

		private double m_Theta_Max_Ch;
	}
}
