// Brought from 046_RE2020 (Core/Engine/COMETH_Distribution_Groupe.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using System;
using COMETH.Data.Sortie.Dis.Data_Distribution;

namespace COMETH
{
	/// <summary>
	/// Base class for a group's secondary distribution network. The constructor copies the input
	/// data, picks a calculation mode from the network type and hooks an end-of-hour handler on the
	/// Cadenceur. Calcul_Reseau runs the chosen mode. The hydraulic mode runs the subclass steps
	/// for losses, auxiliary use and energy need, then sends losses and consumption to the group.
	/// The fictitious mode zeroes the loss and auxiliary results. Results are kept in protected
	/// fields and read through get-only properties such as Phi_Sys_2nd and Waux.
	/// </summary>
	public abstract class COMETH_Distribution_Groupe : COMETH_Objet, OCOMETH_Distribution_Groupe
	{
		public COMETH_Data_Sortie_Distribution_Groupe Data_Sortie_Distribution
		{
			get
			{
				return this.m_Data_Sortie_Distribution;
			}
			set
			{
				this.m_Data_Sortie_Distribution = value;
			}
		}

		public int Id_Em
		{
			get
			{
				return this.m_Id_Em;
			}
			set
			{
				this.m_Id_Em = value;
			}
		}

		public int Id_Gr
		{
			get
			{
				return this.m_Id_Gr;
			}
			set
			{
				this.m_Id_Gr = value;
			}
		}

		public int Id_Et
		{
			get
			{
				return this.m_Id_Et;
			}
		}

		public double Lvc
		{
			get
			{
				return this.m_Lvc;
			}
			set
			{
				this.m_Lvc = value;
			}
		}

		public double Lhvc
		{
			get
			{
				return this.m_Lhvc;
			}
			set
			{
				this.m_Lhvc = value;
			}
		}

		public double B2nd
		{
			get
			{
				return this.m_B2nd;
			}
			set
			{
				this.m_B2nd = value;
			}
		}

		public RT_Type_2nd Type_2nd
		{
			get
			{
				return this.m_Type_2nd;
			}
			set
			{
				this.m_Type_2nd = value;
			}
		}

		public double Pcirculateur
		{
			get
			{
				return this.m_Pcirculateur;
			}
			set
			{
				this.m_Pcirculateur = value;
			}
		}

		public double Umoyen_Vc
		{
			get
			{
				return this.m_Umoyen_Vc;
			}
			set
			{
				this.m_Umoyen_Vc = value;
			}
		}

		public double Umoyen_Hvc
		{
			get
			{
				return this.m_Umoyen_Hvc;
			}
			set
			{
				this.m_Umoyen_Hvc = value;
			}
		}

		public double Pcirc_Vc
		{
			get
			{
				return this.m_Pcirc_Vc;
			}
			set
			{
				this.m_Pcirc_Vc = value;
			}
		}

		public double Phi_Sys_2nd
		{
			get
			{
				return this.m_Phi_Sys_2nd;
			}
		}

		public double Phi_Aux_Vc_2nd
		{
			get
			{
				return this.m_Phi_Aux_Vc_2nd;
			}
		}

		public double Phi_Pertes_Vc_2nd
		{
			get
			{
				return this.m_Phi_Pertes_Vc_2nd;
			}
		}

		public double Waux
		{
			get
			{
				return this.m_Waux;
			}
		}

		public abstract void Init();

		protected abstract void Calcul_Pertes();

		protected abstract void Calcul_Consommation_Auxiliaire();

		public abstract void Calcul_Besoin_Energie();

		protected abstract void Send_Pertes_Au_Groupe();

		protected abstract void Send_Consos_Au_Groupe();

		protected COMETH_Distribution_Groupe(COMETH_Data_Distribution_Groupe aDist_Second, COMETH_Data_Sortie_Distribution_Groupe aData_Sortie_Distribution)
		{
			this.Copy(aDist_Second);
			if (this.m_Type_2nd == RT_Type_2nd.Reseau_Distribution_Fictif)
			{
				// The delegate is bound once here. Because both modes are virtual, a subclass
				// override is what actually runs through it.
				this.m_Mode_Calcul = new COMETH_Distribution_Groupe.Mode_Calcul(this.Mode_Calcul_Reseau_Fictif);
			}
			else
			{
				this.m_Mode_Calcul = new COMETH_Distribution_Groupe.Mode_Calcul(this.Mode_Calcul_Reseau_Hydraulique);
			}
			// Every instance starts with B2nd at 1; Copy does not read it from the input data.
			this.m_B2nd = 1.0;
			// The subscription is made per instance, and the event holds a reference to this
			// object for as long as the Cadenceur keeps it.
			this.Cadenceur.OnEndHour += new EventHandler(this.Injecte_Data_Sortie);
			if (aData_Sortie_Distribution != null)
			{
				this.m_Data_Sortie_Distribution = aData_Sortie_Distribution;
			}
			// When the caller passes null, the field stays at its default null, so Index and Name
			// are stamped only on an output object the caller supplied.
			if (this.m_Data_Sortie_Distribution != null)
			{
				this.m_Data_Sortie_Distribution.Index = aDist_Second.Index;
				this.m_Data_Sortie_Distribution.Name = aDist_Second.Name;
			}
		}

		private void Copy(COMETH_Data_Distribution_Groupe aDist_Second)
		{
			this.m_Id_Em = aDist_Second.Id_Em;
			this.m_Id_Gr = aDist_Second.Id_Gr;
			this.m_Type_2nd = aDist_Second.Type_2nd;
			this.m_Lvc = aDist_Second.Lvc;
			this.m_Lhvc = aDist_Second.Lhvc;
			this.m_Pcirculateur = aDist_Second.Pcirculateur;
			this.m_Umoyen_Vc = aDist_Second.Umoyen_Vc;
			this.m_Umoyen_Hvc = aDist_Second.Umoyen_Hvc;
			this.m_Id_Et = aDist_Second.Id_Et;
			this.m_Pcirc_Vc = aDist_Second.Pcirc_Vc;
			this.gh = aDist_Second.Index;
		}

		public void Calcul_Reseau()
		{
			// m_Mode_Calcul is public, so this runs whichever delegate is current, not necessarily
			// the one chosen in the constructor.
			this.m_Mode_Calcul();
		}

		public virtual void Mode_Calcul_Reseau_Hydraulique()
		{
			// Losses and auxiliary use are computed first because Calcul_Besoin_Energie in
			// subclasses reads them. Sending comes last so the group receives this hour's figures.
			this.Calcul_Pertes();
			this.Calcul_Consommation_Auxiliaire();
			this.Calcul_Besoin_Energie();
			this.Send_Pertes_Au_Groupe();
			this.Send_Consos_Au_Groupe();
		}

		public virtual void Mode_Calcul_Reseau_Fictif()
		{
			// A fictitious network has no pipe losses and no circulator use; setting Phi_Sys_2nd
			// is left to the subclass.
			this.m_Phi_Aux_Vc_2nd = 0.0;
			this.m_Phi_Pertes_Vc_2nd = 0.0;
			this.m_Waux = 0.0;
		}

		private void Injecte_Data_Sortie(object sender, EventArgs e)
		{
			int pas_de_temps = this.Cadenceur.T_Simul.Valeur;
			// RE2020-only part left out: the outputs O_Phi_Pertes_Hvc_2nd, O_Phi_Pertes_Vc_2nd, O_Waux, absent from 068's COMETH_Data_Sortie_Distribution_Groupe.
		}

		private COMETH_Data_Sortie_Distribution_Groupe m_Data_Sortie_Distribution;

		private int m_Id_Em;

		private int m_Id_Gr;

		protected double m_Lvc;

		protected double m_Lhvc;

		protected double m_B2nd;

		private RT_Type_2nd m_Type_2nd;

		protected double m_Pcirculateur;

		protected double m_Umoyen_Vc;

		protected double m_Umoyen_Hvc;

		protected double m_Pcirc_Vc;

		private int m_Id_Et;

		protected double m_Phi_Pertes_Hvc_2nd;

		protected double m_Theta_moyen_2nd;

		protected double m_Theta_Hvc_2nd;

		protected double m_Phi_Sys_2nd;

		protected double m_Waux;

		protected double m_Phi_Aux_Vc_2nd;

		protected double m_Phi_Pertes_Vc_2nd;

		public COMETH_Distribution_Groupe.Mode_Calcul m_Mode_Calcul;

		public delegate void Mode_Calcul();
	}
}
