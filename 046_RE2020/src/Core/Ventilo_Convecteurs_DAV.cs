using RE2020.Core.Engine;

namespace RE2020.Core
{
	/// <summary>
	/// Explicit values 0 and 1. Since 0 is also the default of an unset property, an unassigned
	/// certificate means certified or set by the procedure.
	/// </summary>
	internal enum RT_Certificat_Efficacite_Echangeur { Certifie_ou_Regle_Mode_Operatoire = 0, Non_Certifie_ou_Non_Regle_Mode_Operatoire = 1 }

	/// <summary>
	/// Public, while every class shown that uses it is internal. Value 0 is again the default of an
	/// unset property.
	/// </summary>
	public enum RT_Statut_Regulation_Antigel { Dimensionne_Repris_Pour_Normalisation = 0, Dimensionne_Non_Repris_Pour_Normalisation = 1 }

	/// <summary>
	/// Classe de données d'entrée d'une centrale DAV "
	/// </summary>
	internal class COMETH_Data_Centrale_Double_Flux_DAV : COMETH_Data_Ventilation_Mecanique, NORBEMEX_Centrale_Double_Flux_DAV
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
		public double Pvent_base_rep { set; get; }

		/// <summary>
		/// (W/(m3/h))
		/// </summary>
		public double Pvent_base_souf { set; get; }

		/// <summary>
		/// Puissance massique du ventilateur de pointe de rejet (W/(m3/h))
		/// </summary>
		public double Pvent_pointe_rep { set; get; }

		/// <summary>
		/// Puissance massique du ventilateur de pointe de soufflage (W/(m3/h))
		/// </summary>
		public double Pvent_pointe_souf { set; get; }

		/// <summary>
		/// Puissance massique du ventilateur en zone occupée de rejet (W/(m3/h))
		/// </summary>
		public double Pvent_occ_rep { set; get; }

		/// <summary>
		/// Puissance massique du ventilateur en zone inoccupée de rejet (W/(m3/h))
		/// </summary>
		public double Pvent_inocc_rep { set; get; }

		/// <summary>
		/// Puissance massique du ventilateur en zone occupée de soufflage (W/(m3/h))
		/// </summary>
		public double Pvent_occ_souf { set; get; }

		/// <summary>
		/// Puissance massique du ventilateur en zone inoccupée de soufflage (W/(m3/h))
		/// </summary>
		public double Pvent_inocc_souf { set; get; }


		/// <summary>
		/// Efficacité de l'échangeur
		/// </summary>
		public double Efficacite_Echangeur_saisie { set; get; }

		/// <summary>
		/// Température de consigne de préchauffage (°C)
		/// </summary> 
		public double Theta_cons_prechaud { set; get; }


		/// <summary>
		/// Température de consigne de prérefroid (°C)
		/// </summary>
		public double Theta_cons_prefroid { set; get; }


		/// <summary>
		/// Température de consigne de préchauffage (°C)
		/// </summary>
		public double Theta_ex_prechaud { set; get; }


		/// <summary>
		/// Température de consigne pour des apports frigorifiques (°C)
		/// </summary>
		public double Theta_ex_prefroid { set; get; }

		/// <summary>
		/// Est ce un système antigel ? Oui/Non (true/false)
		/// </summary> 
		public bool Is_Antigel { set; get; }


		/// <summary>
		/// Like every flag here, this defaults to false when the input does not set it.
		/// </summary>
		public bool Is_ChaudHR { set; get; }

		/// <summary>
		/// Unassigned, this reads as Certifie_ou_Regle_Mode_Operatoire, value 0.
		/// </summary>
		public RE2020.RT_Certificat_Efficacite_Echangeur Certificat_Efficacite_Echangeur { set; get; }
		public RE2020.RT_Statut_Regulation_Antigel Statut_Regulation_Antigel { set; get; }
		public RT_Type_Efficacite_Echangeur Type_eff_echangeur { set; get; }
		public RT_Type_Surventilation_Puits Synchro_Surventil_Puits { set; get; }


		public double Pch { set; get; }

		public double Pfr { set; get; }

		public E_Type_Regulation Type_Regulation { set; get; }

		public double Epsilon { set; get; }

		public double UA { set; get; }

		public double T_aux_AN { set; get; }

		/// <summary>
		/// Integer references to ground-exchanger inputs. They default to 0.
		/// </summary>
		public int Id_Puits_Climatique { set; get; }

		public int Id_Puits_Hydraulique { set; get; }

		public double T_ENF { set; get; }

		public double Theta_i_base { set; get; }

		public double Delta_Theta_i_1 { set; get; }

		public double Delta_Theta_i_2 { set; get; }

		public bool Is_ByPass { set; get; }

		public double Rendement_Humidificateur_Ete { set; get; }

		public double P_elec_ech { set; get; }

		public RT_Type_Echangeur_Ventilation Type_Echangeur { get; set; }
		public RT_Type_Echangeur_Detaille Type_Echangeur_Detaille { set; get; }

		public double T_ext_bp_hiver { set; get; }



		public double T_int_bp_hiver { set; get; }

		public double T_ext_bp_ete { set; get; }

		public double T_int_bp_ete { set; get; }

		public double T_sec_h_rep_LIM { set; get; }

		/// <summary>
		/// Nominal supply temperatures for heating and cooling. These two appear only on the DAV
		/// unit among the classes shown.
		/// </summary>
		public double Theta_souf_nom_chaud { set; get; }

		public double Theta_souf_nom_froid { set; get; }


		public double T_ENC { set; get; }


		public double T_ext_T_AN { set; get; }

		public double T_extref { set; get; }

		public E_Type_Humidification Type_Humidification { set; get; }

		public E_Type_Humidification_Ete Type_Humidification_Ete { set; get; }

		/// <summary>
		/// Redeclares and hides the base class member. Values set through a base reference are not
		/// seen through this type.
		/// </summary>
		public double T_cons_prechaud { set; get; }

		/// <summary>
		/// Hides the base T_cons_prefroid. It is stored separately from it.
		/// </summary>
		public double T_cons_prefroid { set; get; }

		public double Theta_dim_fr { set; get; }

		public double W_cons { set; get; }

		/// <summary>
		/// Maximum supply flows for occupied and unoccupied periods. Both default to zero.
		/// </summary>
		public double Q_souf_cond_max_occ { set; get; }

		public double Q_souf_cond_max_inocc { set; get; }

		public E_Type_Ventilateur_DAV Type_Ventilateur { set; get; }

		/// <summary>
		/// These six are independent of Pvent_occ_souf and the similar properties above. Nothing
		/// keeps the two sets in step.
		/// </summary>
		public double Pvent_souf_ZN_occ { set; get; }
		public double Pvent_souf_ZN_inocc { set; get; }
		public double Pvent_souf_CH { set; get; }
		public double Pvent_rep_ZN_occ { set; get; }
		public double Pvent_rep_ZN_inocc { set; get; }
		public double Pvent_rep_CH { set; get; }

		public int Id_Et { set; get; }

		/// <summary>
		/// Constructeur COMETH_Centrale_Double_Flux_DAV
		/// </summary>
		public COMETH_Data_Centrale_Double_Flux_DAV()
		{
			m_Name = "centrale_double_flux_dav";
		}

	}
}
