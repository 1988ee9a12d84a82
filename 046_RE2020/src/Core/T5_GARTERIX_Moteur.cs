using System;

namespace RE2020.Core
{
	// Ref P_T5_GARTERIX
	// Extension

	internal class T5_GARTERIX_Moteur : Moteur_Object_Base, IMoteur_Generateur_Extension, IMoteur_Generateur, IMoteur_Extension, IMoteur_Service_Chauffage
	{
		#region variables
		COMETH_Data_Sortie_Generateur aData_Sortie_Generateur;
		COMETH_Data_Generateur_Electrique aData_gen_ch;
		protected int m_Idraccord_Gnr;
		private double m_Theta_r_amont;
		private double m_Theta_d_amont;
		private double m_qv_amont;
		private double m_Theta_d_aval_pc;
		private double m_Theta_r_aval;
		private double m_qv_aval;
		Engine.COMETH_Generateur_Electrique m_Generateur_Ch;
		RT_Data_Sortie_Groupe_B m_RT_Data_Sortie_Groupe_B;
		#endregion

		#region constructeurs, destructeurs
		public T5_GARTERIX_Moteur() : base()
		{
			aData_gen_ch = new COMETH_Data_Generateur_Electrique();
			aData_Sortie_Generateur = new COMETH_Data_Sortie_Generateur();
			Q_Cef_Ch = new RT_Consommations_Energies();
		}
		~T5_GARTERIX_Moteur()
		{
			Q_Cef_Ch = null;
		}
		#endregion
		#region getters/setters
		/// <summary>
		/// pData falls back to the T5_GARTERIX_Data kept at initialisation whenever Data holds another type.
		/// </summary>
		private T5_GARTERIX_Data m_pData;
		private T5_GARTERIX_Data pData
		{
			get
			{
				return Data as T5_GARTERIX_Data ?? m_pData;
			}
		}
		public NORBEMEX_Data_Generateur Data { get; set; }

		public double Theta_amb { get; set; }

		public IMoteur_Source_Amont Source_Amont { get; set; }

		public double Theta_amont { get; set; }
		#endregion
		#region méthodes
		public E_Id_En_Gen Id_En_Gen
		{
			get
			{
				return E_Id_En_Gen.Electricite;
			}
		}

		public RT_Id_Fl_Amont sourceAmont => pData.Id_Fl_Amont;

		/// <summary>
		/// Puissance réelle consommée par le ou les générateurs, autre que le chauffage, l'ECS ou le solaire (ils sont comptés avec les driver correspondants)
		/// Inclus la consommation de la PAC et les auxiliaires
		/// </summary>
		/// <param name="Waux_Pro">Consommation auxiliaire </param>
		/// <param name="Waux_Pro_Cor_ch">Fraction des consommations auxiliaires dues au chauffage </param>
		/// <param name="Waux_Pro_Cor_ecs">Fraction des consommations auxiliaires dues à l'ECS </param>
		/// <param name="Waux_Pro_Bat">Fraction des consommations auxiliaires dont le coût est méls dans les factures du bâtimenent </param>
		/// <param name="Waux_Pro_Log">Fraction des consommations auxiliaires dont le coût est payé directement par l'occupant </param>
		/// <param name="Wprelev">Prélèvement effectués sur les consommations électriques </param>
		/// <param name="Wvente">Vente d'énergie </param>
		public double Qrest { get; private set; }

		/// <summary>
		/// Puissance auxiliaires consommée par le ou les générateurs, autre que le chauffage, l'ECS ou le solaire (ils sont comptés avec les driver correspondants) Wh
		/// Inclus les consommations auxiliaires
		/// /// </summary>
		public double Waux_Pro { get; private set; }

		public double Pmax { get; private set; }

		public double Q_cons
		{
			get
			{
				return 0;
			}
			set
			{
				;
			}
		}

		/// <summary>
		/// Taux horaire de chargement nécesssaire à la production de la demande d'énergie.
		/// Le générateur nécessite Taux_Charge * Pn_Gen pour produire la Qfou demandée, sachant que la température de départ est la plus favorable compte-tenu des usages
		/// 0 < Taux_Charge < 1
		/// </summary>
		/// 
		public double Taux_Charge { get; private set; }

		public double Phi_vc { get { return 0; } set { ; } }

		public double Qprelec
		{
			get
			{
				return 0;
			}
			set
			{
				;
			}
		}

		public RT_Consommations_Energies Q_Cef_Ch { get; private set; }

		public double Pn_Gen_Ch { get; private set; }

		public int Id_Chauffage { get; set; }

		public double Q_fou { get; set; }

		public double Eta_eff { get; set; }

		internal int Pos_Gen { get; set; }

		public RT_Types_Fonctionnements_Generateur Id_Fou_Gen
		{
			get
			{
				return RT_Types_Fonctionnements_Generateur.Chauffage;
			}
		}

		public double Phi_Vc_Gen => Phi_vc;

		public int Id_Parent_Production_Stockage { get; set; }
		#endregion
		/// <summary>
		/// initialisation
		/// </summary>
		public void Initialise()
		{
			m_pData = pData;
			this.m_Id = pData.Index;
			this.m_Name = pData.Name;
			this.aData_gen_ch = Create_Generateur_Generique_Electrique(pData);
			// pData.Pmax is scaled by 1000 to give the nominal power, so 3 becomes 3000.
			Pn_Gen_Ch = pData.Pmax * 1000;
			// The generator is built from aData_gen_ch, then given a second description built from
			// the same input. Data is then pointed at the generator's description.
			m_Generateur_Ch = new RE2020.Core.Engine.COMETH_Generateur_Electrique(aData_gen_ch, aData_Sortie_Generateur, (int)pData.generationParentData.Pos_Gen, (int)pData.generationParentData.Idraccord_Gnr);
			m_Generateur_Ch.Data = Create_Generateur_Generique_Electrique(pData);
			Data = m_Generateur_Ch.Data;
		}
		/// <summary>
		/// termine
		/// </summary>
		/// <param name="sender"></param>
		/// <param name="e"></param>
		public void Termine(Object sender, EventArgs e)
		{
		}
		/// <summary>
		/// Create_Generateur_Generique_Electrique
		/// </summary>
		/// <param name="Data__Generateur"></param>
		/// <returns></returns>
		private COMETH_Data_Generateur_Electrique Create_Generateur_Generique_Electrique(T5_GARTERIX_Data Data__Generateur)
		{
			// Describes a direct Joule electric generator. The downstream temperature bounds of
			// -273 and 1000 are wide enough that no realistic water temperature falls outside
			// them.
			COMETH_Data_Generateur_Electrique Data_Generateur = new COMETH_Data_Generateur_Electrique
			{
				Index = Data__Generateur.Index,
				Name = Data__Generateur.Name,
				Pn_Gen = Data__Generateur.Pmax * 1000,
				Rdim = Data__Generateur.Rdim,
				Id_type = E_Generateur.Generateur_Effet_Joule_Direct,
				Id_En_Gen = E_Id_En_Gen.Electricite,
				Id_Fou_Gen = Data__Generateur.Id_Fou_Gen,
				Nb_Temp_Aval = 2,
				Theta_max_av_IGen = 1000,
				Theta_min_av_IGen = -273,
			};
			// Déterminer Id_Fl_Aval
			Data_Generateur.Id_Fl_Aval = Data_Generateur.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.ECS ? E_Id_Fluide.Eau : E_Id_Fluide.Eau;
			// The heating and hot water priorities are copied outside the initializer but before
			// the description is returned.
			Data_Generateur.Idpriorite_Ch = Data__Generateur.Idpriorite_Ch;
			Data_Generateur.Idpriorite_Ecs = Data__Generateur.Idpriorite_Ecs;
			return Data_Generateur;
		}
		/// <summary>
		/// Clears this hour's outputs so that a generator that is not called during an hour reports
		/// zero for it.
		/// </summary>
		public void Init_OnNewHour(Object sender, EventArgs e)
		{
			Q_fou = 0;
			Qrest = 0;
			Waux_Pro = 0;
			Eta_eff = 0;
			Taux_Charge = 0;
			Q_Cef_Ch.Clear();
		}
		/// <summary>
		/// Delegates to the electric generator and copies its results, so the interface properties
		/// always reflect the last call. Returns the energy supplied.
		/// </summary>
		public double Run_Ch(double aQreq, double aTheta_aval, double aRat_puiDispo)
		{
			Q_fou = m_Generateur_Ch.Run_Ch(aQreq, aTheta_aval, aRat_puiDispo);
			Pmax = m_Generateur_Ch.Pmax;
			Waux_Pro = m_Generateur_Ch.Waux_Pro;

			Taux_Charge = m_Generateur_Ch.Taux_Charge;

			Phi_vc = m_Generateur_Ch.Phi_vc;
			Qprelec = m_Generateur_Ch.Qprelec;
			Eta_eff = m_Generateur_Ch.m_Eta_eff;
			Pn_Gen_Ch = m_Generateur_Ch.Pn_Gen_Ch;
			Qrest = m_Generateur_Ch.Qrest;
			Q_Cef_Ch[this.Id_En_Gen] += m_Generateur_Ch.Q_cons;
			return Q_fou;
		}
	}
}
