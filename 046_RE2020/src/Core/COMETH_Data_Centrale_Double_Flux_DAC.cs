using RE2020.Core.Engine;

namespace RE2020.Core
{
	/// <summary>
	/// Classe de données d'entrée d'une centrale DAC
	/// </summary>
	internal class COMETH_Data_Centrale_Double_Flux_DAC : COMETH_Data_Ventilation_Mecanique, NORBEMEX_Centrale_Double_Flux_DAC

	{
		/// <summary>
		///  Préchauffage à l'extraction
		/// </summary>
		public bool Is_Prechaud { get; set; }


		/// <summary>
		///  Prérefroidissement à l'extraction
		/// </summary>
		public bool Is_Prefroid { get; set; }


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


		/// <summary>
		/// Est ce un système avec chauffage par récupération ? Oui/Non (true/false)
		/// </summary> 
		public bool Is_ChaudHR
		{
			set;
			get;
		}

		/// <summary>
		/// The enum's value 0 is Certifie_ou_Regle_Mode_Operatoire. An instance whose certificate
		/// was never assigned therefore reads as certified.
		/// </summary>
		public RE2020.RT_Certificat_Efficacite_Echangeur Certificat_Efficacite_Echangeur
		{
			set;
			get;
		}
		/// <summary>
		/// An unassigned status reads as Dimensionne_Repris_Pour_Normalisation, the enum's value 0.
		/// </summary>
		public RE2020.RT_Statut_Regulation_Antigel Statut_Regulation_Antigel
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

		public double T_sec_h_rep_LIM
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
		/// This has its own storage, separate from Pvent_occ_souf and the other Pvent_* pairs
		/// above. Setting one never updates the other.
		/// </summary>
		public double Pvent_souf_ZN_occ
		{
			set;
			get;
		}
		public double Pvent_souf_ZN_inocc
		{
			set;
			get;
		}
		public double Pvent_souf_CH
		{
			set;
			get;
		}
		public double Pvent_rep_ZN_occ
		{
			set;
			get;
		}
		public double Pvent_rep_ZN_inocc
		{
			set;
			get;
		}
		public double Pvent_rep_CH
		{
			set;
			get;
		}
		public double P_elec_ech
		{
			set;
			get;
		}

		public E_Type_CTA_DAC Type_CTA_DAC
		{
			set;
			get;
		}
		public E_Type_Regulation Type_Regulation
		{
			set;
			get;
		}

		public double T_aux_AN
		{
			set;
			get;
		}
		public double T_ENC
		{
			set;
			get;
		}
		public double T_ENF
		{
			set;
			get;
		}
		public E_Type_Humidification Type_Humidification
		{
			set;
			get;
		}
		public E_Type_Humidification_Ete Type_Humidification_Ete
		{
			set;
			get;
		}
		/// <summary>
		/// Redeclares the base class auto-property of the same name, which hides it. A value
		/// written through a COMETH_Data_Ventilation_Mecanique reference is stored apart from this
		/// one, and reads through each type return different values.
		/// </summary>
		public double T_cons_prechaud
		{
			set;
			get;
		}
		/// <summary>
		/// Hides the base class member of the same name. The two values are stored separately.
		/// </summary>
		public double T_cons_prefroid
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
		/// Hides the base class T_ex_prechaud. It is separate from the base value and from
		/// Theta_ex_prechaud.
		/// </summary>
		public double T_ex_prechaud
		{
			set;
			get;
		}
		/// <summary>
		/// Hides the base class T_ex_prefroid. The two are kept apart in the same way.
		/// </summary>
		public double T_ex_prefroid
		{
			set;
			get;
		}
		/// <summary>
		/// Integer reference to a ground-exchanger input. It stays 0 when the input file does not
		/// set it.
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
		/// Constructeur COMETH_Centrale_Double_Flux_DAC
		/// </summary>
		public COMETH_Data_Centrale_Double_Flux_DAC()
		{
			// The base constructor runs first and allocates the two six-element night-cooling
			// arrays. This constructor only replaces the name.
			m_Name = "centrale_double_flux_dac";
		}

	}
}
