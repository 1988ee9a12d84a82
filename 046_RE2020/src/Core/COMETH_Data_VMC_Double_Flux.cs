using RE2020.Core.Engine;

namespace RE2020.Core
{
	/// <summary>
	/// Double-flow unit input. The night-cooling arrays and the T_cons/T_ex temperatures come from
	/// the base class. This class does not redeclare them.
	/// </summary>
	internal class COMETH_Data_VMC_Double_Flux : COMETH_Data_Ventilation_Mecanique, NORBEMEX_VMC_Double_Flux

	{
		/// <summary>
		///  Préchauffage à l'extraction
		/// </summary>
		public bool Is_Prechaud
		{
			set;
			get;
		}


		/// <summary>
		///  Prérefroidissement à l'extraction
		/// </summary>
		public bool Is_Prefroid
		{
			set;
			get;
		}


		/// <summary>
		/// (W/(m3/h))
		/// </summary>
		public double Pvent_base_rep
		{
			set;
			get;
		}

		/// <summary>
		/// (W/(m3/h))
		/// </summary>
		public double Pvent_base_souf
		{
			set;
			get;
		}

		/// <summary>
		/// Puissance massique du ventilateur de pointe de rejet (W/(m3/h))
		/// </summary>
		public double Pvent_pointe_rep
		{
			set;
			get;
		}

		/// <summary>
		/// Puissance massique du ventilateur de pointe de soufflage (W/(m3/h))
		/// </summary>
		public double Pvent_pointe_souf
		{
			set;
			get;
		}

		/// <summary>
		/// Puissance massique du ventilateur en zone occupée de rejet (W/(m3/h))
		/// </summary>
		public double Pvent_occ_rep
		{
			set;
			get;
		}

		/// <summary>
		/// Puissance massique du ventilateur en zone inoccupée de rejet (W/(m3/h))
		/// </summary>
		public double Pvent_inocc_rep
		{
			set;
			get;
		}

		/// <summary>
		/// Puissance massique du ventilateur en zone occupée de soufflage (W/(m3/h))
		/// </summary>
		public double Pvent_occ_souf
		{
			set;
			get;
		}

		/// <summary>
		/// Puissance massique du ventilateur en zone inoccupée de soufflage (W/(m3/h))
		/// </summary>
		public double Pvent_inocc_souf
		{
			set;
			get;
		}


		/// <summary>
		/// Efficacité de l'échangeur
		/// </summary>
		public double Efficacite_Echangeur_saisie
		{
			set;
			get;
		}


		/// <summary>
		/// Température de consigne de préchauffage (°C)
		/// </summary> 
		public double Theta_cons_prechaud
		{
			set;
			get;
		}


		/// <summary>
		/// Température de consigne de prérefroid (°C)
		/// </summary>
		public double Theta_cons_prefroid
		{
			set;
			get;
		}


		/// <summary>
		/// Température de consigne de préchauffage (°C)
		/// </summary>
		public double Theta_ex_prechaud
		{
			set;
			get;
		}


		/// <summary>
		/// Température de consigne pour des apports frigorifiques (°C)
		/// </summary>
		public double Theta_ex_prefroid
		{
			set;
			get;
		}

		/// <summary>
		/// Est ce un système antigel ? Oui/Non (true/false)
		/// </summary> 
		public bool Is_Antigel
		{
			set;
			get;
		}


		public bool Is_ChaudHR
		{
			set;
			get;
		}
		/// <summary>
		/// Unassigned, this reads as certified, the enum's value 0.
		/// </summary>
		public RE2020.RT_Certificat_Efficacite_Echangeur Certificat_Efficacite_Echangeur
		{
			set;
			get;
		}
		/// <summary>
		/// Unassigned, this reads as Dimensionne_Repris_Pour_Normalisation.
		/// </summary>
		public RE2020.RT_Statut_Regulation_Antigel Statut_Regulation_Antigel
		{
			set;
			get;
		}


		public double T_ENF
		{
			set;
			get;
		}
		public double P_elec_ech
		{
			set;
			get;
		}
		public double T_sec_h_rep_LIM
		{
			set;
			get;
		}
		public double T_ENC
		{
			set;
			get;
		}
		public E_Type_Humidification Type_Humidification
		{
			set;
			get;
		}
		public double Theta_dim_fr
		{
			set;
			get;
		}
		public double W_cons
		{
			set;
			get;
		}
		public RT_Type_Efficacite_Echangeur Type_eff_echangeur
		{
			set;
			get;
		}
		public RT_Type_Surventilation_Puits Synchro_Surventil_Puits
		{
			set;
			get;
		}


		public double Pch
		{
			set;
			get;
		}

		public double Pfr
		{
			set;
			get;
		}

		public double Epsilon
		{
			set;
			get;
		}

		public double UA
		{
			set;
			get;
		}
		public RT_Type_Echangeur_Ventilation Type_Echangeur
		{
			set;
			get;
		}

		public RT_Type_Echangeur_Detaille Type_Echangeur_Detaille
		{
			set;
			get;
		}

		public bool Is_ByPass
		{
			set;
			get;
		}

		public double T_ext_bp_hiver
		{
			set;
			get;
		}

		public double T_int_bp_hiver
		{
			set;
			get;
		}

		public double T_ext_bp_ete
		{
			set;
			get;
		}

		public double T_int_bp_ete
		{
			set;
			get;
		}
		/// <summary>
		/// Integer references to ground-exchanger inputs. They default to 0.
		/// </summary>
		public int Id_Puits_Climatique
		{
			set;
			get;
		}
		public int Id_Puits_Hydraulique
		{
			set;
			get;
		}
		public RT_Detail_Echangeur_PH Detail_Echangeur_PH
		{
			set;
			get;
		}
		public double Efficacite_PH
		{
			set;
			get;
		}
		public double UA_echPH
		{
			set;
			get;
		}
		public int Id_Et
		{
			set;
			get;
		}
		/// <summary>
		/// Stored apart from Pvent_occ_rep and its siblings above, which have similar names. The
		/// two sets are never synchronised.
		/// </summary>
		public double Pventocc_rep
		{
			set;
			get;
		}
		public double Pventinocc_rep
		{
			set;
			get;
		}
		public double Pventocc_souf
		{
			set;
			get;
		}
		public double Pventinocc_souf
		{
			set;
			get;
		}
		public E_Type_Humidification_Ete Type_Humidification_Ete
		{
			set;
			get;
		}
		public double Theta_i_base
		{
			set;
			get;
		}
		public double Delta_Theta_i_1
		{
			set;
			get;
		}
		public double Delta_Theta_i_2
		{
			set;
			get;
		}
		public double Rendement_Humidificateur_Ete
		{
			set;
			get;
		}

		/// <summary>
		/// Constructeur COMETH_VMC_Double_Flux
		/// </summary>
		public COMETH_Data_VMC_Double_Flux()
		{
			// The base constructor has already allocated the night-cooling arrays. Only the name
			// changes here.
			m_Name = "vmc_double_flux";
		}
	}
}
