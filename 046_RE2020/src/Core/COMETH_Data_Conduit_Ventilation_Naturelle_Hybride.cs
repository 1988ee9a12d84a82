using System;
using RE2020.Core.Engine;

namespace RE2020.Core
{
	/// <summary>
	/// Classe de données d'entrée d'une ventilation naturelle hybride "
	/// </summary>
	internal class COMETH_Data_Conduit_Ventilation_Naturelle_Hybride : COMETH_Data_Input_Base, NORBEMEX_Conduit_Ventilation_Naturelle_Hybride
	{
		/// <summary>
		/// Sizes are fixed in the constructor. dP_bea and Qv_bea get six entries each. v_cond and
		/// C_extr get eight each.
		/// </summary>
		protected double[] m_dP_bea;
		protected double[] m_Qv_bea;
		protected double[] m_v_cond;
		protected double[] m_C_extr;


		/// <summary>
		/// "Groupe d'index "
		/// </summary>
		public int Groupe_Index { get; set; }

		/// <summary>
		/// "Delta P de référence "
		/// </summary>
		public double dP_ref { get; set; }

		/// <summary>
		/// "Kres "
		/// </summary>
		public double Kres { get; set; }

		/// <summary>
		/// "Hauteur du conduit (m) "
		/// </summary>
		public double A_cond { get; set; }

		/// <summary>
		/// "Nombre de bouches (/) "
		/// </summary>
		public double Nid { get; set; }

		/// <summary>
		/// "Ouvertures des bouches (m² ) "
		/// </summary>
		public double A_bouche_eq { get; set; }

		/// <summary>
		/// "Surface de la section droite du conduit (m² ) "
		/// </summary>
		public double A_section_cond { get; set; }

		/// <summary>
		/// "Débit de fuite pour Delta P de référence "
		/// </summary>
		public double Qv_fuites_Pref { get; set; }

		/// <summary>
		/// "Débit de bouche pour Delta P de référence "
		/// </summary>
		public double Qv_bouche_Pref { get; set; }

		/// <summary>
		/// "Delta P B.E.A.(Pa)  "
		/// </summary>
		public double[] dP_bea
		{
			// Returns the live array. The setter replaces the reference without checking its
			// length.
			get { return m_dP_bea; }
			set { m_dP_bea = value; }
		}

		/// <summary>
		/// "Débit aéraulique B.E.A.(m3/h)   "
		/// </summary>
		public double[] Qv_bea
		{
			// Has the same length as dP_bea at construction. Assigning either one alone can break
			// that match.
			get { return m_Qv_bea; }
			set { m_Qv_bea = value; }
		}

		/// <summary>
		/// "Hauteur de mort du conduit (m)   "
		/// </summary>
		public double h_mot { get; set; }

		/// <summary>
		/// "Ratio de fuite des composants de VC (m3/h.m2)   "
		/// </summary>
		public double Ratfuite_vc { get; set; }

		/// <summary>
		/// "Correction pour bouches (-)"
		/// </summary>
		public double Crdbnr { get; set; }

		/// <summary>
		/// "Coefficient de déperdition thermique linéique (W/m.K)   "
		/// </summary>
		public double Cdep { get; set; }

		/// <summary>
		/// "Débit de référence du(des) dispositif(s) d'entrée d'air dans le logement et pour Delta P de référence (m3/h)   "
		/// </summary>
		public double Qv_rep_dep_ven_hyb { get; set; }

		/// <summary>
		/// "Débit de référence du(des) dispositif(s) d'entrée d'air dans le logement et pour Delta P de référence (m3/h)   "
		/// </summary>
		public double Qv_rep_fuite_ven_hyb { get; set; }

		/// <summary>
		/// "Type de bouche d'extraction (Hygro_A,  Hygro_B,  Auto_Reglable  ou  Autre)"
		/// </summary>
		public E_Type_Bouche_Extraction id_type_bouche { get; set; }

		/// <summary>
		/// "Coefficient de déperdition thermique linéique (W/m.K)   "
		/// </summary>
		public double Lambda_cond { get; set; }

		/// <summary>
		/// "Coefficient de surface du coude fonction du conduit propre   "
		/// </summary>
		public double X_coud { get; set; }

		/// <summary>
		/// "Vitesse de l'air dans le conduit pour différents débits d'extraction   "
		/// </summary>
		public double[] v_cond
		{
			// Eight entries at construction. A replacement array of another length is accepted.
			get { return m_v_cond; }
			set { m_v_cond = value; }
		}

		/// <summary>
		/// "Concentrations en COV   "
		/// </summary>
		public double[] C_extr
		{
			// Same eight-entry size as v_cond at construction, and the setter checks nothing
			// either.
			get { return m_C_extr; }
			set { m_C_extr = value; }
		}

		/// <summary>
		/// "Débit de ventilation de référence du groupe de logements"
		/// </summary>
		public double V_vent_ref { get; set; }
		/// <summary>
		/// Defaults to zero when the input does not set it.
		/// </summary>
		public double Epsilon_Extr { get; set; }



		/// <summary>
		/// constructeur  "
		/// </summary>
		public COMETH_Data_Conduit_Ventilation_Naturelle_Hybride()
		{
			// This name identifies conduit inputs. Every scalar stays at zero until the reader
			// assigns it.
			m_Name = "Conduits_VNat";
			// Arrays are allocated here so a new conduit never exposes null arrays.
			m_dP_bea = new double[6];
			m_Qv_bea = new double[6];
			m_v_cond = new double[8];
			m_C_extr = new double[8];
		}
	}
}
