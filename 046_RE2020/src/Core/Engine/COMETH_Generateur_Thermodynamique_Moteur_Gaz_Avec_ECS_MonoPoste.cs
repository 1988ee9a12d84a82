using System;
using static System.Math;

namespace RE2020.Core.Engine
{
	/// <summary>
	/// Classe pamères d'un générateur gaz.
	/// </summary>
	abstract class COMETH_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_MonoPoste : COMETH_Generateur_Thermodynamique_MonoPoste
	{
		#region attributs prives
		/// <summary>
		/// Données sorties Thermodynamique classique monoposte (pour les moteurs gaz)
		/// </summary>
		public COMETH_Data_Sortie_Generateur m_Data_Sortie_Thermo_MonoPoste;

		/// <summary>
		/// Données sorties Thermodynamique de production d'ECS par préchauffage de l'eau froide
		/// </summary>
		public COMETH_Data_Sortie_Generateur m_Data_Sortie_Thermo_Production_Indirecte_ECS;

		/// <summary>
		/// Objet thermodynamique classique (pour les moteurs gaz)
		/// </summary>
		COMETH_Generateur_Thermodynamique_Moteur_Gaz_MonoPoste m_Generateur_Thermo_MonoPoste;

		/// <summary>
		/// Objet thermodynamique de production d'ECS par préchauffage de l'eau froide
		/// </summary>
		COMETH_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_Production_Indirecte_ECS m_Production_Indirecte_ECS;

		/// <summary>
		/// Reference vers le poste sur lequel un puisage a été réalisé en dernier
		/// </summary>
		COMETH_Generateur_Thermodynamique_Moteur_Gaz_MonoPoste m_Poste_Utilise_En_Dernier;
		/// <summary>
		/// Pertes
		/// </summary>
		private double m_Pertes;

		/// <summary>
		/// Nominal Generator Thermal Power Output
		/// </summary>
		protected double m_Pn_Gen;

		/// <summary>
		/// Matrice auxiliaire pleine charge (Température Aval, température amont).
		/// </summary>
		protected double[,] m_Matrice_Puissance_Auxi_Pleine_Charge;

		/// <summary>
		/// Matrice de puissance absorbée à pleine charge (Température Aval, température amont).
		/// </summary>
		protected double[,] m_Matrice_Puissance_Absorbee_Pleine_Charge;

		/// <summary>
		/// Matrice de  Matrice de rendements des Moteurs gazs sans ECS (Température Aval, température amont).
		/// </summary>
		protected double[,] m_Matrice_Performances;

		/// <summary>
		/// Matrice de  l'efficacité de récupération des pertes du 
		/// moteur à gaz dans le circuit échangeur secondaire de 
		/// production décentralisée d'eau chaude sanitaire 
		/// (Température Aval, température amont).
		/// </summary>
		public double[,] m_Matrice_Eff_ECS;

		/// <summary>
		/// Efficacité de récupération des pertes du 
		/// moteur à gaz dans le circuit échangeur secondaire de 
		/// production décentralisée d'eau chaude sanitaire.
		/// </summary>
		public double m_Eff_ECS_pivot;

		/// <summary>
		/// Type de fonctionnement du poele.
		/// </summary>
		protected E_Type_Lim_T m_Type_Lim_T;

		/// <summary>Type de fonctionnement du moteur</summary>
		protected E_Fonctionnement_Moteur m_Fonctionnement_Moteur;

		/// <summary>
		/// Temperature aval nominale du générateur uniquement en mode chauffage ou ECS (°C)
		/// </summary>
		protected double m_LRcontmin;
		protected double m_CCP_LRcontmin;

		/// <summary>
		/// Coefficient de déperdition à l'arret au-dessous de la charge minimale
		/// Initialisé en W/K et utilisé en W°C^-1
		/// </summary>
		protected double m_Deq;

		/// <summary>
		/// Durée d'arrêt à partir de laquelle les déperditions générées par un cycle marche-arrêt (Wh °C^-1) ne sont plus constantes (h)
		/// </summary>
		protected double m_Dfou0;

		/// <summary>
		/// Taux d'utilisation des consommations en mode tiéde pour la récupération de chaleur dans le bilan thermique (-)
		/// </summary>
		protected double m_Taux;

		/// <summary>
		/// Puissance calorifique absorbée nominale(W)
		/// </summary>
		protected double m_Pabs_Nom;

		/// <summary>
		/// Puissance auxiliaire à charge nulle (W)
		/// </summary>
		public double m_Paux0;

		/// <summary>
		/// Température aval nominale (°C)
		/// </summary>
		public double m_Taval_ecs_nom;

		/// <summary>
		/// Température de l'eau froide en entrée
		/// </summary>
		public double m_Tecs_max;

		/// <summary>
		/// Puissance absorbée pour la pompe ECS (W)
		/// </summary>
		public double m_Ppompe_ECS;

		/// <summary>
		/// Type de fonctionnement du poele.
		/// </summary>
		public int m_Is_Reversible;

		#endregion attributs prives

		/// <summary>
		/// Puissance absorbée à la charge courante (W)
		/// </summary>
		protected double m_Pgaz_pc;

		/// <summary>
		/// Puissance fournie enlevée des pertes récupérable brut (W)
		/// </summary>
		protected double m_Pfou_pc_Brut;

		/// <summary>
		/// Puissance fournie enlevée des pertes récupérable début (W)
		/// </summary>
		protected double m_Pfou_pc;

		/// <summary>
		/// Générateur efficacité utile à la charge courante (-)
		/// </summary>
		protected double m_GUE_pc;

		/// <summary>
		/// Puissance auxiliaire à la charge courante int le temps ext (W)
		/// </summary>
		protected double m_Paux_pc;

		/// <summary>
		/// Puissance auxiliaire à la charge courante ext le temps (W)
		/// </summary>
		protected double m_Paux_uext;

		/// <summary>
		/// Puissance auxiliaire à la charge courante int le temps (W)
		/// </summary>
		protected double m_Paux_uint;

		/// <summary>
		/// Générateur efficacité utile à charge partielle (-)
		/// </summary>
		protected double m_GUE_LR;

		/// <summary>
		/// Puissance fournie à charge partielle (W)
		/// </summary>
		protected double m_Pfou_LR;

		/// <summary>
		/// Rapport de charge à charge partielle (-)
		/// </summary>
		protected double m_LR;

		/// <summary>
		/// LR corrogé du CCP au-dessous de la charge minimale (-)
		/// </summary>
		protected double m_LR_cycl;

		/// <summary>
		/// Coefficient de sur-puissance à faible charge (-)
		/// </summary>
		protected double m_Ccp_LR;
		/// <summary>
		/// Coefficient de sur-puissance à la charge minimale (-)
		/// </summary>
		protected double m_Ccp_LRcontmin;

		/// <summary>
		/// Puissance auxiliaire à charge partielle (W)
		/// </summary>
		protected double m_Paux_LR;

		/// <summary>
		/// Puissance gaz consommée à charge partielle avec celle de maintien(W)
		/// </summary>
		protected double m_Pgaz_Cons_LR;

		/// <summary>
		/// Puissance gaz consommée à charge partielle avec celle de maintien(W)
		/// </summary>
		protected double m_Pgaz_LR;

		/// <summary>
		/// Puissance gaz consommée maintien(W)
		/// </summary>
		protected double m_Pgaz_ma_LR;

		/// <summary>
		/// Puissance gaz consommée à la charge minimale (W)
		/// </summary>
		protected double m_Pgaz_LRcontmin;

		/// <summary>
		/// Puissance gaz de maintien (W)
		/// </summary>
		protected double m_Pgazma;

		/// <summary>
		/// Durée du cycle marche-arrêt calculée après application de la charge en entrée (h)
		/// </summary>
		protected double m_Tcyc;

		/// <summary>
		/// Coefficient d'augmentation des pertes en charge nominale
		/// </summary>
		protected double m_Acont;

		/// <summary>
		/// Besoin demandé ramené à un générateur (W)
		/// </summary>
		internal double Qreqact { get; private set; }
		/// <summary>
		/// Type pour le calcul de performance lorsque la charge n'est pas nulle
		/// </summary>
		delegate void D_Calcul_Performance_Charge_Non_Nulle_Partielle(double aRat_puiDispo);
		/// <summary>
		/// Chosen once in the constructor from the engine operating mode. It is never reassigned.
		/// </summary>
		D_Calcul_Performance_Charge_Non_Nulle_Partielle m_Calcul_Performance_Charge_Non_Nulle_Partielle;
		#region Constructeur /destructeur

		/// <summary>
		/// Constructeur
		/// </summary>
		/// <param name="aGenerateur_Thermodynamique_Moteur_Gaz_Avec_ECS_MonoService"></param>
		/// <param name="aData_Sortie_Generateur"></param>
		/// <param name="aPos_Gen"></param>
		/// <param name="aId_raccord_gnr"></param>
		public COMETH_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_MonoPoste(COMETH_Data_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_MonoPoste aGenerateur_Thermodynamique_Moteur_Gaz_Avec_ECS_MonoService, COMETH_Data_Sortie_Generateur aData_Sortie_Generateur, int aPos_Gen, int aId_raccord_gnr) :
			base(aGenerateur_Thermodynamique_Moteur_Gaz_Avec_ECS_MonoService, aData_Sortie_Generateur, aPos_Gen, aId_raccord_gnr)
		{
			// Copy must run before the mode test because it is the step that reads
			// m_Fonctionnement_Moteur. Any mode other than the two handled makes construction
			// throw.
			Copy(aGenerateur_Thermodynamique_Moteur_Gaz_Avec_ECS_MonoService);
			if (m_Fonctionnement_Moteur == E_Fonctionnement_Moteur.Vitesse_variable)
				m_Calcul_Performance_Charge_Non_Nulle_Partielle = Calcul_Performance_Charge_Non_Nulle_Partielle_Mode_Continu;
			else if (m_Fonctionnement_Moteur == E_Fonctionnement_Moteur.Vitesse_variable)
				m_Calcul_Performance_Charge_Non_Nulle_Partielle = Calcul_Performance_Charge_Non_Nulle_Partielle_En_Fonctionnement_Cycle_Marche_Arret;
			else throw new System.NotSupportedException("Ce type de fonctionnement du moteur n'est pas supporté.");
		}
		#endregion Constructeur /destructeur

		#region methodes de copies

		/// <summary>
		/// Copiage du générateur
		/// </summary>
		/// <param name="aGenerateur_Thermodynamique_Moteur_Gaz_Avec_ECS">Générateur</param>
		private void Copy(COMETH_Data_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_MonoPoste aGenerateur_Thermodynamique_Moteur_Gaz_Avec_ECS)
		{
			m_Matrice_Puissance_Auxi_Pleine_Charge = aGenerateur_Thermodynamique_Moteur_Gaz_Avec_ECS.Matrice_Puissance_Auxi_Pleine_Charge;
			m_Matrice_Puissance_Absorbee_Pleine_Charge = aGenerateur_Thermodynamique_Moteur_Gaz_Avec_ECS.Matrice_Puissance_Absorbee_Pleine_Charge;
			m_Matrice_Performances = aGenerateur_Thermodynamique_Moteur_Gaz_Avec_ECS.Matrice_Performances;
			m_Matrice_Eff_ECS = aGenerateur_Thermodynamique_Moteur_Gaz_Avec_ECS.Matrice_Eff_ECS;
			m_Tecs_max = aGenerateur_Thermodynamique_Moteur_Gaz_Avec_ECS.Tecs_max;
			m_Taval_ecs_nom = aGenerateur_Thermodynamique_Moteur_Gaz_Avec_ECS.Taval_ecs_nom;
			m_Ppompe_ECS = aGenerateur_Thermodynamique_Moteur_Gaz_Avec_ECS.Ppompe_ECS;
			m_Eff_ECS_pivot = aGenerateur_Thermodynamique_Moteur_Gaz_Avec_ECS.Eff_ECS_pivot;
			m_Val_Theta_Aval = aGenerateur_Thermodynamique_Moteur_Gaz_Avec_ECS.Val_Temp_Aval;
			m_Val_Theta_Amont = aGenerateur_Thermodynamique_Moteur_Gaz_Avec_ECS.Val_Temp_Amont;
			m_CCP_LRcontmin = aGenerateur_Thermodynamique_Moteur_Gaz_Avec_ECS.CCP_LRcontmin;
			m_LRcontmin = aGenerateur_Thermodynamique_Moteur_Gaz_Avec_ECS.LRcontmin;
			m_Deq = aGenerateur_Thermodynamique_Moteur_Gaz_Avec_ECS.Deq;
			m_Dfou0 = aGenerateur_Thermodynamique_Moteur_Gaz_Avec_ECS.Dfou0;
			m_Fonctionnement_Moteur = aGenerateur_Thermodynamique_Moteur_Gaz_Avec_ECS.Fonct_Moteur;
			m_Paux0 = aGenerateur_Thermodynamique_Moteur_Gaz_Avec_ECS.Paux0;
			// The auxiliary power starts at the zero-load value until a part-load computation
			// replaces it.
			m_Paux = m_Paux0;
			m_Pabs_Nom = aGenerateur_Thermodynamique_Moteur_Gaz_Avec_ECS.Pabs_Nom;
			m_Pn_Gen = aGenerateur_Thermodynamique_Moteur_Gaz_Avec_ECS.Pn_Gen;

		}

		#endregion methodes de copies

		#region accesseurs/mutateurs
		/// <summary>
		/// Propriete
		/// </summary>
		public double Taval_ecs_nom
		{
			get { return m_Taval_ecs_nom; }
		}

		/// <summary>
		/// Propriete
		/// </summary>
		public double Tecs_max
		{
			get { return m_Tecs_max; }
		}

		/// <summary>
		/// Propriete
		/// </summary>
		public double Ppompe_ECS
		{
			get { return m_Ppompe_ECS; }
		}

		/// <summary>
		/// Propriete
		/// </summary>
		public double[,] Matrice_Puissance_Absorbee_Pleine_Charge
		{
			get { return m_Matrice_Puissance_Absorbee_Pleine_Charge; }
		}

		/// <summary>
		/// Propriete
		/// </summary>
		public double[,] Matrice_Performances
		{
			get { return m_Matrice_Performances; }
		}

		/// <summary>
		/// Propriete
		/// </summary>
		public double[,] Matrice_Eff_ECS
		{
			get { return m_Matrice_Eff_ECS; }
		}

		/// <summary>
		/// Propriete
		/// </summary>
		public double Pgaz_Cons_LR
		{
			get { return m_Pgaz_Cons_LR; }
		}

		/// <summary>
		/// Propriete
		/// </summary>
		public double Paux_LR
		{
			get { return m_Paux_LR; }
		}

		/// <summary>
		/// Propriete
		/// </summary>
		public E_Fonctionnement_Moteur Fonctionnement_Moteur
		{
			get { return m_Fonctionnement_Moteur; }
		}

		/// <summary>
		/// Propriete
		/// </summary>
		public double LRcontmin
		{
			get { return m_LRcontmin; }
			set { m_LRcontmin = value; }
		}

		/// <summary>
		/// Propriete
		/// </summary>
		public double CCP_LRcontmin
		{
			get { return m_CCP_LRcontmin; }
			set { m_CCP_LRcontmin = value; }
		}

		/// <summary>
		/// Propriete
		/// </summary>
		public double Deq
		{
			get { return m_Deq; }
			set { m_Deq = value; }
		}

		/// <summary>
		/// Propriete
		/// </summary>
		public double Dfou0
		{
			get { return m_Dfou0; }
			set { m_Dfou0 = value; }
		}

		/// <summary>
		/// Propriete
		/// </summary>
		public double Taux
		{
			get { return m_Taux; }
			set { m_Taux = value; }
		}

		/// <summary>
		/// Propriete
		/// </summary>
		public double Eff_ECS_pivot
		{
			get { return m_Eff_ECS_pivot; }
			set { m_Eff_ECS_pivot = value; }
		}

		/// <summary>
		/// Propriete
		/// </summary>
		public double Pabs_Nom
		{
			get { return m_Pabs_Nom; }
			set { m_Pabs_Nom = value; }
		}

		/// <summary>
		/// Propriete
		/// </summary>
		public double Pfou_LR
		{
			get { return m_Pfou_LR; }
		}

		/// <summary>
		/// Propriete
		/// </summary>
		public double Pfou_pc
		{
			get { return m_Pfou_pc; }
			set { m_Pfou_pc = value; }
		}
		#endregion accesseurs/mutateurs
		//DÉBUT DE LA SURCHARGE

		/// <summary>
		/// Calcul de la Puissance fournie à pleine charge
		/// </summary>
		protected virtual void Calcul_Puissance_Fournie_Pleine_Charge(double aQreq, double aTheta_aval, double aRat_puiDispo) { }


		/// <summary>
		/// Calcul du rejet lier au surrechauffage de l'ECS par préchauffage de l'eau froide
		/// </summary>
		protected virtual void Calcul_Rejet() { }

		/// <summary>
		/// Calcul le ratio de fonctionnement en génération d'Eau chaude sanitaire
		/// </summary>
		internal virtual void Calcul_Rat_Fonct_ECS()
		{

		}

		#region methodes de surcharge

		/// <summary>
		/// Initialisation des variables utilisees dans le calcul
		/// </summary>
		protected override void COMETH_Generateur_OnNewHour(object sender, EventArgs e)
		{
			base.COMETH_Generateur_OnNewHour(sender, e);
		}
		#endregion methodes de surcharge  

		/// <summary>
		/// Bilinear interpolation in a matrix indexed [downstream, upstream]. The four weights
		/// always sum to 1. With C_Av 0.25 and C_Am 0.5 the weights are 0.375, 0.375, 0.125 and
		/// 0.125.
		/// </summary>
		void Calcul_Performance_Pleine_Charge()
		{
			double b_Av = 1.00 - m_CTheta_Av;
			double b_Am = 1.00 - m_CTheta_Am;
			m_GUE_pc = b_Av * b_Am * m_Matrice_Performances[m_I_Theta_Av_1 - 1, m_I_Theta_Am_1 - 1]
				+ b_Av * m_CTheta_Am * m_Matrice_Performances[m_I_Theta_Av_1 - 1, m_I_Theta_Am_2 - 1]
				+ m_CTheta_Av * b_Am * m_Matrice_Performances[m_I_Theta_Av_2 - 1, m_I_Theta_Am_1 - 1]
				+ m_CTheta_Av * m_CTheta_Am * m_Matrice_Performances[m_I_Theta_Av_2 - 1, m_I_Theta_Am_2 - 1];
		}

		private void Calcul_Puissance_Absorbee_Pleine_Charge()
		{
			double b_Av = 1.00 - m_CTheta_Av;
			double b_Am = 1.00 - m_CTheta_Am;
			m_Pgaz_pc = b_Av * b_Am * m_Matrice_Puissance_Absorbee_Pleine_Charge[m_I_Theta_Av_1 - 1, m_I_Theta_Am_1 - 1]
				+ b_Av * m_CTheta_Am * m_Matrice_Puissance_Absorbee_Pleine_Charge[m_I_Theta_Av_1 - 1, m_I_Theta_Am_2 - 1]
				+ m_CTheta_Av * b_Am * m_Matrice_Puissance_Absorbee_Pleine_Charge[m_I_Theta_Av_2 - 1, m_I_Theta_Am_1 - 1]
				+ m_CTheta_Av * m_CTheta_Am * m_Matrice_Puissance_Absorbee_Pleine_Charge[m_I_Theta_Av_2 - 1, m_I_Theta_Am_2 - 1];
		}

		private void Calcul_Puissance_Auxiliaire_Pleine_Charge()
		{
			double b_Av = 1.00 - m_CTheta_Av;
			double b_Am = 1.00 - m_CTheta_Am;
			m_Paux_uext = b_Av * b_Am * m_Matrice_Puissance_Auxi_Pleine_Charge[m_I_Theta_Av_1 - 1, m_I_Theta_Am_1 - 1]
				+ b_Av * m_CTheta_Am * m_Matrice_Puissance_Auxi_Pleine_Charge[m_I_Theta_Av_1 - 1, m_I_Theta_Am_2 - 1]
				+ m_CTheta_Av * b_Am * m_Matrice_Puissance_Auxi_Pleine_Charge[m_I_Theta_Av_2 - 1, m_I_Theta_Am_1 - 1]
				+ m_CTheta_Av * m_CTheta_Am * m_Matrice_Puissance_Auxi_Pleine_Charge[m_I_Theta_Av_2 - 1, m_I_Theta_Am_2 - 1];
		}

		/// <summary>
		/// Continuous mode has three regimes: full load, load down to LRcontmin with a linear
		/// over-power coefficient, and below LRcontmin on/off cycling at minimum load.
		/// </summary>
		private void Calcul_Performance_Charge_Non_Nulle_Partielle_Mode_Continu(double aRat_puiDispo)
		{
			Init_Calcul_Performance_Charge_Non_Nulle_Partielle(aRat_puiDispo);

			if (m_LR == 1.0)
			{
				m_Pgaz_LR = m_Pfou_LR / m_GUE_pc;
				m_Pgaz_ma_LR = 0.0;
			}

			else if (m_LR >= LRcontmin)
			{
				// m_GUE_pc cancels in m_Ccp_LR. Ccp is 1 at LR 1 and CCP_LRcontmin at LR =
				// LRcontmin. With LRcontmin 0.3, CCP 1.1 and LR 0.65, Ccp = 1 + 0.1*0.35/0.7 =
				// 1.05.
				m_Acont = m_GUE_pc * (CCP_LRcontmin - 1.0) / (1.0 - LRcontmin);
				m_Ccp_LR = 1.0 + m_Acont * (1.0 - m_LR) / m_GUE_pc;
				m_Pgaz_LR = m_Pfou_LR / (m_Ccp_LR * m_GUE_pc);
				m_Pgaz_ma_LR = 0.0;
			}

			else
			{
				// Gas use at minimum continuous load is scaled by the cycling fraction m_LR_cycl,
				// and a standby term is added for each on/off cycle.
				m_Pgaz_LRcontmin = (m_Pfou_pc * LRcontmin) / (m_GUE_pc * CCP_LRcontmin);
				m_Pgaz_LR = m_Pgaz_LRcontmin * m_LR_cycl;
				//Attention division par zéro non vérifié pour la VB Matlab
				m_Tcyc = Dfou0 / (m_LR_cycl * (1.0 - m_LR_cycl));
				m_Pgaz_ma_LR = (m_Pgaz_LRcontmin * Deq) / m_Tcyc;
			}
			m_Pgaz_Cons_LR = m_Pgaz_ma_LR + m_Pgaz_LR;
			//Attention division par zéro non vérifié pour la VB Matlab
			m_GUE_LR = m_Pfou_LR / m_Pgaz_Cons_LR;
			Calcul_Puissance_Auxiliaire_Charge_Partielle(aRat_puiDispo);
		}

		/// <summary>
		/// Always applies the below-minimum cycling formulas, whatever the load ratio. The default
		/// argument has no effect when called through the delegate, which always passes one.
		/// </summary>
		private void Calcul_Performance_Charge_Non_Nulle_Partielle_En_Fonctionnement_Cycle_Marche_Arret(double aRat_puiDispo = 1.0)
		{
			Init_Calcul_Performance_Charge_Non_Nulle_Partielle(aRat_puiDispo);
			m_Pgaz_LRcontmin = (m_Pfou_pc * LRcontmin) / (m_GUE_pc * CCP_LRcontmin);
			m_Pgaz_LR = m_Pgaz_LRcontmin * m_LR_cycl;
			//Attention division par zéro non vérifié pour la VB Matlab
			m_Tcyc = Dfou0 / (m_LR_cycl * (1.0 - m_LR_cycl));
			m_Pgaz_ma_LR = (m_Pgaz_LRcontmin * Deq) / m_Tcyc;
			m_Pgaz_Cons_LR = m_Pgaz_ma_LR + m_Pgaz_LR;
			m_GUE_LR = m_Pfou_LR / m_Pgaz_Cons_LR;
			Calcul_Puissance_Auxiliaire_Charge_Partielle(aRat_puiDispo);
		}

		/// <summary>
		/// Initialisation 
		/// </summary>
		public override void Init_Variables()
		{
			base.Init_Variables();
			// Clears the hourly values so that the zero-load path and the outputs do not reuse
			// values from the previous hour.
			m_Pfou_LR = 0;
			m_LR = 0;
			m_Pfou_pc = 0;
			Qreqact = 0;
			m_Pgaz_LR = 0;
			m_Pgaz_Cons_LR = 0;
			m_Phi_Rejet = 0;
		}

		private void Init_Calcul_Performance_Charge_Non_Nulle_Partielle(double aRat_puiDispo)
		{
			// Delivered power is the demand capped by the available share of net full-load output.
			// The load ratio, however, is taken against the gross output m_Pfou_pc_Brut. Example:
			// demand 6000, share 1, Pfou_pc 10000 and Brut 12000 give Pfou_LR 6000 and LR 0.5.
			// With LRcontmin 0.3 this gives LR_cycl 1.67.
			m_Pfou_LR = Min(Qreqact, aRat_puiDispo * m_Pfou_pc);
			//Attention division par zéro non vérifié pour la VB Matlab
			m_LR = m_Pfou_LR / (aRat_puiDispo * m_Pfou_pc_Brut);
			// m_LR_cycl exceeds 1 whenever the load is above the minimum continuous load.
			m_LR_cycl = m_LR / LRcontmin;
		}
		void Calcul_Performance_Charge_Nulle(double aRat_puiDispo)
		{
			Calcul_Puissance_Auxiliaire_Charge_Partielle(aRat_puiDispo);
		}

		private void Calcul_Puissance_Auxiliaire_Charge_Partielle(double aRat_puiDispo)
		{
			m_Paux_pc = m_Paux_uext + m_Paux_uint;
			// Auxiliary power rises linearly from m_Paux0 at zero load to m_Paux_pc at LRcontmin
			// and is capped at m_Paux_pc, then scaled by the available share. With Paux0 50,
			// Paux_pc 200, LRcontmin 0.4 and LR 0.2 the result is 125.
			m_Paux = aRat_puiDispo * Min(m_Paux_pc, m_Paux0 + (m_Paux_pc - m_Paux0) * m_LR / m_LRcontmin);
		}

		/// <summary>
		/// Calcul des performances à charge partielle
		/// </summary>
		protected virtual void Calcul_Performance_Charge_Partielle(double aRat_puiDispo = 1.0)
		{
			// A zero full-load output would make the ratio divide by zero, so both values are
			// forced to 0.
			if (m_Pfou_pc == 0)
			{
				m_Taux_Charge = 0;
				m_Pmax = 0;
			}
			else
			{
				m_Taux_Charge = m_Pfou_LR / (aRat_puiDispo * m_Pfou_pc);
				m_Pmax = aRat_puiDispo * m_Pfou_pc;
			}

			// The load computations run only when there is both an output and a demand. Otherwise
			// only the auxiliary power is computed, using the current m_LR.
			if (m_Pfou_pc != 0 && Qreqact != 0)
			{
				m_Calcul_Performance_Charge_Non_Nulle_Partielle(aRat_puiDispo);
			}
			else
			{
				Calcul_Performance_Charge_Nulle(aRat_puiDispo);
			}
		}

		/// <summary>
		/// Calcul des donnees de Sortie
		/// </summary>
		protected override void Calcul_Final_Donnees_Sortie(double aQreq)
		{
			// This ratio overwrites the one from Calcul_Performance_Charge_Partielle and ignores
			// the available share.
			if (m_Pfou_pc == 0) m_Taux_Charge = 0;
			else m_Taux_Charge = m_Pfou_LR / m_Pfou_pc;
			// Quantities are computed per unit and multiplied back by Data.Rdim here, matching the
			// division done in Calcul_Differencie.
			m_Q_fou = Data.Rdim * m_Pfou_LR;
			// The part of the demand not delivered by this generator.
			m_Q_rest = Data.Rdim * (Qreqact - m_Pfou_LR);
			m_Q_cons = Data.Rdim * m_Pgaz_Cons_LR;
			//Attention division par zéro non vérifié pour la VB Matlab
			m_Eta_eff = m_Q_fou / m_Q_cons;
			m_Pmax = m_Pfou_pc;

			gk = Data.Rdim * m_Paux;
			// Only gas use below delivered output produces a value. Otherwise the rejet is 0, and
			// it is never positive.
			m_Phi_Rejet = Min(0.0, m_Pgaz_Cons_LR - m_Pfou_LR) * Data.Rdim;
			Calcul_Rat_Fonct_ECS();
			return;
		}
		/// <summary>
		/// The order is fixed: bracketing indices, coefficients, interpolated full-load values,
		/// full-load output, part-load, rejet. Each step reads the fields written by the step
		/// before it. m_Theta_amont must be set before the call.
		/// </summary>
		internal void Calcul_Differencie(double aQreq, double aTheta_aval, double aRat_puiDispo = 1.0)
		{
			// Demand is converted to a per-unit value. For example, aQreq 30000 with Rdim 3 gives
			// Qreqact 10000.
			Qreqact = aQreq / Data.Rdim;
			Calcul_Theta_Amont();
			Calcul_Theta_Aval(aTheta_aval);
			Calcul_Coefficients_interpolation(aTheta_aval);
			Calcul_Performance_Pleine_Charge();
			Calcul_Puissance_Absorbee_Pleine_Charge();
			Calcul_Puissance_Auxiliaire_Pleine_Charge();
			// The part-load step reads m_Pfou_pc and m_Pfou_pc_Brut. This virtual step is the only
			// one between the interpolation and that read.
			Calcul_Puissance_Fournie_Pleine_Charge(aQreq, aTheta_aval, aRat_puiDispo);
			Calcul_Performance_Charge_Partielle(aRat_puiDispo);
			Calcul_Rejet();
		}
	}
}
