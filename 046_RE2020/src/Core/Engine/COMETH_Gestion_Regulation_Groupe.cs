using System;

namespace RE2020.Core.Engine
{
	// خصائص مميزة لقسم من التدفئة / التبريد / ECS
	internal abstract class COMETH_Gestion_Regulation_Groupe : COMETH_Objet
	{
		#region "Déléguées"
		// Delegue pour le calcul des débits
		protected delegate void D_Calcul_Debit_Requis();
		protected D_Calcul_Debit_Requis Calcul_Debit_Requis;

		// Delegue pour le calcul de la température depart
		protected delegate void D_Calcul_T_Depart();
		protected D_Calcul_T_Depart Calcul_Temperature_Depart;

		// Delegue pour la gestion du circulateur
		private delegate void D_Calcul_Gestion_Circulateur();
		private D_Calcul_Gestion_Circulateur Gestion_Circulateur;
		#endregion

		#region "Membres privées"
		// Description du second d'un générateur ou du sous système de régulation d'un groupe
		protected COMETH_Groupe m_Groupe;
		protected COMETH_Emetteur m_Emetteur;

		private RT_Type_2nd m_Type_2nd;
		private RT_Gest_Circ_2nd m_Gest_Circ_2nd;
		private RT_Mode_Reg_Debit m_Mode_Reg_Debit;

		private double m_Q2nd_Resid; // Débit de fluide caloporteur minimal (kg/s) du second
		private double m_Qnom; // Débit fluide caloporteur nominal (kg/s)
		protected double m_Delta_Theta_Em_Dim; // Différence de température aux bornes de l'émetteur unique dimensionnement

		//Température de sortie de fluide du sous système (générateur ou sous système de régulation) dimensionnement
		protected double m_Theta_Dep_Dim;

		//Température de retour du sous système (générateur ou sous système de régulation) dimensionnement
		private double m_Theta_Ret_Dim;

		//Différence de température aux bornes de l'émetteur
		protected double m_Delta_Theta_Em;
		private double m_Q2nd_Req; // Débit requis du second (kg/s)
		private double m_Qeff; // Debit effectif (kg/s)
		private double m_Mod_pertes;

		// Température de départ du sous système (générateur ou sous système de régulation)
		protected double m_Theta_Depart_2nd;
		// Température de retour du sous système (générateur ou sous système de régulation)
		protected double m_Theta_Retour_2nd;

		// Modulation de circulation
		private double m_Mod_Circ;

		//Indicateurs des équipements en fonctionnemet: Delta_fonc=1 en fonctionnement Delta_fonc=0 à l'arrêt
		protected int m_Delta_Fonc;
		#endregion

		// Indicateur de fonctionnement, défini par les classes filles
		public abstract void Indicateur_Fonctionnement();

		#region "Constructeurs"
		// ALGORITHME
		protected COMETH_Gestion_Regulation_Groupe(NORBEMEX_Gestion_Regulation_Groupe aCOMETH_Gestion_Regulation)
		{
			// Copy must run before the delegate selection below, because the selection reads
			// m_Mode_Reg_Debit and m_Gest_Circ_2nd, which Copy fills.
			Copy(aCOMETH_Gestion_Regulation);

			// The mode must be one of these three values. Any other value leaves
			// Calcul_Debit_Requis null, and invoking it then throws.
			if (m_Mode_Reg_Debit == RT_Mode_Reg_Debit.Regulation_Debit_Variable)
			{
				Calcul_Debit_Requis = Debit_Requis_Regulation_Debit_Variable;
			}
			else if (m_Mode_Reg_Debit == RT_Mode_Reg_Debit.Regulation_Debit_Constant_et_Fonctionnement_Intermittent)
			{
				Calcul_Debit_Requis = Debit_Requis_Regulation_Debit_Constant_Fonctionnement_Intermittent;
			}
			else if (m_Mode_Reg_Debit == RT_Mode_Reg_Debit.Regulation_Debit_Constant_et_Fonctionnement_Continu)
			{
				Calcul_Debit_Requis = Debit_Requis_Regulation_Debit_Constant_Fonctionnement_Continu;
			}

			// The same precondition applies here: a value outside these four leaves
			// Gestion_Circulateur null.
			if (m_Gest_Circ_2nd == RT_Gest_Circ_2nd.Pas_De_Circulateurs)
			{
				Gestion_Circulateur = Gestion_Circ_Pas_De_Circulateurs;
			}
			else if (m_Gest_Circ_2nd == RT_Gest_Circ_2nd.Vitesse_Constante)
			{
				Gestion_Circulateur = Gestion_Circ_Vitesse_Constante;
			}
			else if (m_Gest_Circ_2nd == RT_Gest_Circ_2nd.Vitesse_Variable_Et_Maintien_Du_Reseau_Pression_Differentielle_constante)
			{
				Gestion_Circulateur = Gestion_Circ_Vitesse_Variable_Et_Maintien_Du_Reseau_Pression_Differentielle_constante;
			}
			else if (m_Gest_Circ_2nd == RT_Gest_Circ_2nd.Vitesse_Variable_Et_Variation_Du_Pression_Differentielle)
			{
				Gestion_Circulateur = Gestion_Circ_Vitesse_Variable_Et_Variation_Du_Pression_Differentielle;
			}
		}

		#endregion

		#region "Accesseurs"
		// Type de technologie du générateur Chaud/Froid
		public RT_Type_2nd Type_2nd
		{
			get { return m_Type_2nd; }
			set { m_Type_2nd = value; }
		}

		// type de gestion des circulateurs: Vitesse constante, Vitesse Variable / maintien pression differentielle, Vitesse Variable / variation pression différentielle
		public RT_Gest_Circ_2nd Gest_Circ_2nd
		{
			get { return m_Gest_Circ_2nd; }
			set { m_Gest_Circ_2nd = value; }
		}

		// mode de régulation du débit
		public RT_Mode_Reg_Debit Mode_Reg_Debit
		{
			get { return m_Mode_Reg_Debit; }
			set { m_Mode_Reg_Debit = value; }
		}

		// Débit résiduel
		public double Q2nd_Resid
		{
			get { return m_Q2nd_Resid; }
			set { m_Q2nd_Resid = value; }
		}

		// Débit de fluide caloporteur nominal
		public double Qnom
		{
			get { return m_Qnom; }
			set { m_Qnom = value; }
		}

		// Différence de température aux bornes de l'émetteur en dimensionnement
		public double Delta_Theta_Em_Dim
		{
			get { return m_Delta_Theta_Em_Dim; }
			set { m_Delta_Theta_Em_Dim = value; }
		}

		// Température de départ du sous système (générateur ou sous système de régulation) en dimensionnement
		public double Theta_Dep_Dim
		{
			get { return m_Theta_Dep_Dim; }
			set { m_Theta_Dep_Dim = value; }
		}

		// Température de retour du sous système (générateur ou sous système de régulation) en dimensionnement
		public double Theta_Ret_Dim
		{
			get { return m_Theta_Ret_Dim; }
			set { m_Theta_Ret_Dim = value; }
		}

		// Groupe parent unique
		public COMETH_Groupe Groupe
		{
			get { return m_Groupe; }
			set { m_Groupe = value; }
		}

		// Emetteur unique
		public COMETH_Emetteur Emetteur
		{
			get { return m_Emetteur; }
			set { m_Emetteur = value; }
		}

		// Debit effectif (kg/s)
		public double Qeff
		{
			get { return m_Qeff; }
		}

		// Modulation de pertes
		public double Mod_pertes
		{
			get { return m_Mod_pertes; }
		}

		// Indicateur de relance
		public bool Irelance
		{
			get { return m_Groupe.Relance.Irelance; }
		}

		// Température de départ du second
		public double Theta_Depart_2nd
		{
			get { return m_Theta_Depart_2nd; }
		}

		// Température de retour du second
		public double Theta_Retour_2nd
		{
			get { return m_Theta_Retour_2nd; }
		}

		// Modulation de circulation
		public double Mod_Circ
		{
			get { return m_Mod_Circ; }
		}

		// Démarrage fonctionnement <-> arrêt
		public int Delta_Fonc
		{
			get { return m_Delta_Fonc; }
		}
		#endregion

		#region "Méthodes publiques"
		public void Copy(NORBEMEX_Gestion_Regulation_Groupe aGestion_Regulation)
		{
			m_Type_2nd = aGestion_Regulation.Type_2nd;
			m_Gest_Circ_2nd = aGestion_Regulation.Gest_Circ_2nd;
			m_Qnom = aGestion_Regulation.Qnom;
			m_Q2nd_Resid = aGestion_Regulation.Q2nd_Resid;
			m_Delta_Theta_Em_Dim = aGestion_Regulation.Delta_Theta_Em_Dim;
			m_Theta_Dep_Dim = aGestion_Regulation.Theta_Dep_Dim;
			m_Mode_Reg_Debit = aGestion_Regulation.Mode_Reg_Debit;
			m_Theta_Ret_Dim = aGestion_Regulation.Theta_Ret_Dim;
		}

		// Calcul du débit

		// Calcul des débits suivant la diminution de la température du fluide caloporteur avec émetteurs standards
		public void Debit_Requis_Diminution_Theta_Fluide()
		{
			if (m_Delta_Fonc == 1)
			{
				// Requires Indicateur_Fonctionnement to have set m_Delta_Fonc earlier in the same
				// hour. When stopped, every flow quantity is reset to zero instead.
				Calcul_Debit_Requis();
			}
			else
			{
				m_Delta_Theta_Em = 0;
				m_Q2nd_Req = 0;
				m_Qeff = 0;
				m_Mod_pertes = 0;
			}
		}
		#endregion

		#region "Méthodes privées"
		// Calcul du débit en régulation à débit variable
		private void Debit_Requis_Regulation_Debit_Variable()
		{
			// Différence de température aux bornes de l'émetteur

			m_Q2nd_Req = m_Emetteur.Psys / (1160.674 * m_Delta_Theta_Em_Dim);

			m_Qeff = Math.Max(m_Q2nd_Req, m_Q2nd_Resid);

			m_Mod_pertes = 1;

			m_Delta_Theta_Em = m_Emetteur.Psys / (1160.674 * m_Qeff);
		}

		// Calcul des débits suivant une regulation à débit constant et fonctionnement intermittent
		private void Debit_Requis_Regulation_Debit_Constant_Fonctionnement_Intermittent()
		{

			// Différence de température aux bornes de l'émetteur

			// ALGORITHME CORRESPOND A DU QUATOR (QTRW)
			m_Delta_Theta_Em = m_Delta_Theta_Em_Dim;
			m_Q2nd_Req = m_Qnom;
			m_Qeff = m_Qnom;
			// Share of nominal capacity actually used, capped at 1. Example: Psys 11606.74, Qnom 2
			// and a difference of 10 give 0.5. Qnom must be non-zero.
			m_Mod_pertes = Math.Min(1, m_Emetteur.Psys / (1160.674 * m_Qnom * m_Delta_Theta_Em));
		}

		// Calcul des débits suivant une regulation à débit constant et fonctionnement continu
		private void Debit_Requis_Regulation_Debit_Constant_Fonctionnement_Continu()
		{
			// Différence de température aux bornes de l'émetteur

			m_Delta_Theta_Em = m_Emetteur.Psys / (1160.674 * m_Qnom);
			m_Q2nd_Req = m_Qnom;
			m_Qeff = m_Qnom;

			m_Mod_pertes = 1;
		}
		#endregion

		#region "Méthodes Calcul des température de départ du second "
		/// <summary>
		/// Forces nominal flow and full circulation. The loss modulation is taken from the group's
		/// Aut_Ch_Eff, not from the load.
		/// </summary>
		protected void Debit_Requis_Nominal()
		{
			m_Qeff = m_Qnom;
			m_Mod_pertes = Groupe.Aut_Ch_Eff;
			m_Mod_Circ = 1;
		}

		// Température de depart du sous système (générateur ou sous système de régulation) constante
		protected void Calcul_T_Depart_Temperature_Depart_Constante()
		{
			// m_Delta_Fonc is 0 or 1, so this selects between two values. When stopped, the supply
			// temperature falls to the group's mean air temperature.
			m_Theta_Depart_2nd = m_Delta_Fonc * m_Theta_Dep_Dim + (1 - m_Delta_Fonc) * m_Groupe.Temp_air_moy;
		}

		// Température de retour du sous système (générateur ou sous système de régulation) constante
		protected void Calcul_T_Depart_Temperature_Retour_Constante()
		{
			// The return is held at its dimensioning value, so supply is that return plus the
			// current temperature difference. This needs m_Delta_Theta_Em from the flow step.
			m_Theta_Depart_2nd = m_Delta_Fonc * (m_Theta_Ret_Dim + m_Delta_Theta_Em) + (1 - m_Delta_Fonc) * m_Groupe.Temp_air_moy;
		}

		public void Calcul_Temperature_Retour()
		{
			// A stopped circuit has no temperature drop, so return equals supply. This must run
			// after the supply temperature step.
			if (m_Delta_Fonc == 0)
			{
				m_Theta_Retour_2nd = m_Theta_Depart_2nd;
			}
			else
			{
				m_Theta_Retour_2nd = m_Theta_Depart_2nd - m_Delta_Theta_Em;
			}
		}
		#endregion

		#region "Méthode reflet gestion Circulateur"
		// Pas de circulateur
		private void Gestion_Circ_Pas_De_Circulateurs()
		{
			//aucune distribution d'eau entre le générateur et l'émetteur
			m_Mod_Circ = 0d;
		}

		// Gestion du circulateur à vitesse constante
		private void Gestion_Circ_Vitesse_Constante()
		{
			// Full circulation while running and zero when stopped, whatever the flow.
			m_Mod_Circ = m_Delta_Fonc;
		}


		// Gestion du circulateur à vitesse variable avec maintien du réseau à pression différentielle constante
		private void Gestion_Circ_Vitesse_Variable_Et_Maintien_Du_Reseau_Pression_Differentielle_constante()
		{
			// Reads Qeff from the flow step, so it must run after it. Example: Qeff/Qnom 0.125
			// gives 0.25.
			m_Mod_Circ = m_Delta_Fonc * Math.Pow(m_Qeff / m_Qnom, 2d / 3d);

			// Qeff can exceed Qnom through the residual flow floor, so the result is capped at 1.
			m_Mod_Circ = Math.Min(m_Mod_Circ, 1);
		}


		// Gestion du circulateur à vitesse variable avec variation de la pression différentielle
		private void Gestion_Circ_Vitesse_Variable_Et_Variation_Du_Pression_Differentielle()
		{
			// Example: Qeff/Qnom 0.5 gives (0.25 + 0.125)^(2/3), about 0.52. A ratio of 1 gives
			// exactly 1.
			m_Mod_Circ = m_Delta_Fonc * Math.Pow((0.5d * (m_Qeff / m_Qnom)) + (0.5d * Math.Pow(m_Qeff / m_Qnom, 2)), 2d / 3d);

			m_Mod_Circ = Math.Min(m_Mod_Circ, 1d);
		}
		#endregion

		#region "Calcul des Grandeurs"
		// Reproduction de l'algorithme équivalence
		// 3 Modes de fonctionnement: Arrêt, Chauffage, Refroidissement
		// Pour chaque Mode de Fonctionnement on distingue pour le problème direct:
		// 1 - modulation à 100 %
		// 2 - modulation variable

		// Pour la modélisation d'un générateur chaud ou froid à l'échelle horaire simulation dynamique h/h
		public void Calcul_Reseau_Hydraulique()
		{
			// Etape 1 : Identifier le fonctionnement
			// Ici les routines implémentées dans les classes filles doivent être exécutées SVP
			// Ne pas changer cet ordre
			Indicateur_Fonctionnement();

			//Etape 2 : Déterminer le débit requis du second
			Debit_Requis_Diminution_Theta_Fluide();

			//Etape 3 : Calculer les températures de départ du second
			Calcul_Temperature_Depart();

			//Etape 4 : Calculer les températures de retour du second
			Calcul_Temperature_Retour();

			//Etape 5 : Calculer le gestion du circulateur
			Gestion_Circulateur();
		}

		//Pour la modélisation d’un générateur chaud ou froid de façon fictive (après le calcul des systèmes de régulation, pour vérifier si requis ou non)
		public void Calcul_Reseau_Fictif()
		{
			// Zeroes every output read downstream so the circuit appears stopped. m_Delta_Theta_Em
			// and m_Q2nd_Req keep their last values.
			m_Theta_Depart_2nd = 0;
			m_Theta_Retour_2nd = 0;
			m_Mod_Circ = 0;
			m_Mod_pertes = 0;
			m_Delta_Fonc = 0;
			m_Qeff = 0;
		}
		#endregion
	}

	// proprietes issues de donnees base génération chaud
	internal class COMETH_Gestion_Regulation_Chaud : COMETH_Gestion_Regulation_Groupe, IMoteur_Gestion_Regulation_Groupe_Chaud
	{
		private RT_Gest_2nd_Ch m_Gest_2nd_Ch;
		// type de gestion de second circuit
		// * Temperature_Depart_Constante
		// * Temperature_Retour_Constante
		// * Modulations_En_Fonction_Temperature_Exterieure

		private double m_Theta_Ext_Reg_Sup;
		private double m_Theta_Dep_2nd_Ch_Min;

		#region "Constructeurs"
		// algorithme
		public COMETH_Gestion_Regulation_Chaud(COMETH_Data_Gestion_Regulation_Groupe_Chaud aGestion_Regulation_Chaud): base(aGestion_Regulation_Chaud)
		{
			// The base constructor has already loaded the common fields. This loads the heating
			// fields that the supply-temperature selection below depends on.
			Copy(aGestion_Regulation_Chaud);

			// If none of the three values match, Calcul_Temperature_Depart stays null and invoking
			// it throws.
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
			// Only a strictly positive demand counts as heating operation. Zero or negative demand
			// means stopped.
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
			// When stopped, this mode leaves m_Theta_Depart_2nd at its previous value rather than
			// setting it to air temperature.
			if (m_Delta_Fonc == 1)
			{
				// The three tests run in sequence, so a later match overwrites an earlier one.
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
					// Linear slide from Theta_Dep_Dim at base temperature towards the minimum at
					// Theta_Ext_Reg_Sup. Example: base -7, Reg_Sup 18, Dep_Dim 60, minimum 30 and
					// outdoor 3 give 60 - 30·10/25 = 48. Theta_Ext_Reg_Sup must differ from the
					// base temperature.
					m_Theta_Depart_2nd = Math.Max(m_Groupe.Temp_air_moy + m_Delta_Theta_Em, Theta_Dep_Dim + (m_Theta_Dep_2nd_Ch_Min - Theta_Dep_Dim) * (Climat.Theta_ext.Valeur - Climat.Temp_Base.Valeur) / (m_Theta_Ext_Reg_Sup - Climat.Temp_Base.Valeur));
				}
			}
		}
		#endregion
	}

	// proprietes issues de donn?es base génération froid
	internal class COMETH_Gestion_Regulation_Groupe_Froid : COMETH_Gestion_Regulation_Groupe, IMoteur_Gestion_Regulation_Groupe_Froid
	{
		#region "Membres privées"
		// type de gestion de second circuit
		// * Temperature_Depart_Constante
		// * Temperature_Retour_Constante
		private RT_Gest_2nd_Fr m_Gest_2nd_Fr;

		#endregion

		#region "Constructeurs"
		public COMETH_Gestion_Regulation_Groupe_Froid(NORBEMEX_Gestion_Regulation_Groupe_Froid aCOMETH_Gestion_Regulation_Froid) : base(aCOMETH_Gestion_Regulation_Froid)
		{
			// The base constructor has already run. This loads Gest_2nd_Fr before the selection
			// below; a value outside the two leaves the delegate null.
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
			// Cooling demand is negative, so only a strictly negative demand counts as running.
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
