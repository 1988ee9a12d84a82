using RE2020.GARTARADecoration;
using System.Xml.Serialization;
using System.Runtime.Serialization;

namespace RE2020
{

	/// <summary>
	/// Gas heating generator, written under the root element T5_GARTERIX_Gen_Gaz. Besides the gas
	/// data it exposes the full set of combustion generator fields, including wood boiler and
	/// cogeneration entries, and all of them are serialized.
	/// </summary>
	[XmlRoot("T5_GARTERIX_Gen_Gaz")]
	public class T5_GARTERIX_Gaz_Data : RT_Data_Generateur, IData_Service_Chauffage, NORBEMEX_Data_Generateur, IData_Generateur_Instantane_Extension, IRT_Data_Generateur_Instantane, IRT_Data_Generateur, IData_Extension
	{
		// Parente
		internal RT_Data_Generation generationParentData;

		// Constructeur
		public T5_GARTERIX_Gaz_Data()
		{
		}
		// Destructeur ~T5_GARTERIX_Gaz_Data
		~T5_GARTERIX_Gaz_Data()
		{
		}

		//Variables internes uniquement serialisées en XML pour les services.

		[RentaRo_Property(Title = "Nom de l'objet")]
		public string Name { get; set; }

		[RentaRo_Property(Title = "Index")]
		public int Index { get; set; }


		// Champs modifiables dans l'UI

		protected int m_Rdim;

		// Fonction du générateur

		[RentaRo_Group("Mode de fonctionnement")]
		[XmlIgnore]
		[RentaRo_Property(Title = "Fonction des Solerpac. Doit valoir Chauffage seul (1) ", Min = "1", Max = "1")]
		public RT_Types_Fonctionnements_Generateur Id_Fou_Gen
		{
			get
			{
				// Always heating, as in the electric variant. Id_Fou_Gen_1, Id_Fou_Gen_4 and
				// Id_Fou_Gen_5 below are separate settable fields and are not derived from this
				// value.
				return RT_Types_Fonctionnements_Generateur.Chauffage;
			}
		}


		// Indice de priorité en chauffage
		[DataMember]
		[RentaRo_Property(Title = "Indice de priorité en chauffage", Unit = "-", Value = "1", Min = "1")]
		public int Idpriorite_Ch { get { return m_Idpriorite_Ch; } set { m_Idpriorite_Ch = value; } }
		private int m_Idpriorite_Ch;

		/// <summary>
		/// Same constant as the electric variant, never stored or serialized.
		/// </summary>
		[XmlIgnore]
		public double Theta_max_av_IGen { get { return 90; } }

		[XmlIgnore]
		public E_Id_Fluide Id_Fl_Aval
		{
			get
			{
				// Downstream fluid is Fluide here, while the electric variant reports Air.
				return E_Id_Fluide.Fluide;
			}
		}

		/// <summary>
		/// Always a condensing gas boiler unless a derived class overrides it. With no setter,
		/// XmlSerializer leaves it out of the XML.
		/// </summary>
		[DataMember]
		[RentaRo_Property(Title = "Catégorie du générateur", Value = "0")]
		public virtual E_Mode_Generateur_Combustion Generateur { get { return E_Mode_Generateur_Combustion.Chaudiere_gaz_condensation; } }
		// Nombre de générateurs identiques
		[DataMember]
		[RentaRo_Property(Title = "Nombre de générateurs identiques", Value = "1", Min = "1")]
		public override int Rdim { get { return m_Rdim; } set { m_Rdim = value; } }

		// Ventilation dépendant du type de chaudière
		[DataMember]
		[RentaRo_Property(Title = "Propriétés de la ventilation du générateur", Value = "0")]
		public E_Ventilation_Generateur_Combustion Ventilation { get; set; }

		/// <summary>
		/// Value in each attribute is a declared default only. The constructor is empty, so a new
		/// instance holds 0 in every number and enum. This includes Rdim, Theta_Fonc_Min and the
		/// fields whose declared default is 1 or 3. Those defaults apply only where something
		/// assigns them.
		/// </summary>
		[DataMember]
		[RentaRo_Property(Title = "Type d'évacuation des fumées", Value = "0")]
		public E_Evac_Fumee Evac_Fumee { get; set; }
		// Type de gaz utilisé dans le générateur
		[DataMember]
		[RentaRo_Property(Title = "Type de combustible gaz", Value = "0")]
		public E_Combustible_Gaz Combustible_Gaz { get; set; }

		// Fonction du mode 1
		[DataMember]
		[RentaRo_Property(Title = "Service du générateur", Value = "1")]
		public virtual RT_Id_FouGen_Mode1 Id_Fou_Gen_1 { get; set; }

		// Fonction du mode 4
		[DataMember]
		[RentaRo_Property(Title = "Service du générateur", Value = "1")]
		public E_Id_FouGen_Mode4 Id_Fou_Gen_4 { get; set; }

		// Fonction du mode 5
		[DataMember]
		[RentaRo_Property(Title = "Service du générateur", Value = "3")]
		public virtual E_Id_FouGen_Mode5 Id_Fou_Gen_5 { get; set; }

		// Statut de la donnée de température minimale de fonctionnement
		[DataMember]
		[RentaRo_Property(Title = "Statut de la donnée de température minimale de fonctionnement", Value = "1")]
		public E_Valeur_Mesuree_Defaut Valeur_Mesuree_Defaut_Theta_Min { get; set; }

		// Température minimale de fonctionnement
		[DataMember]
		[RentaRo_Property(Title = "Température minimale de fonctionnement", Unit = "°C", Value = "20", Min = "20", Max = "100")]
		public double Theta_Fonc_Min { get; set; }

		// Classe de chaudière bois - uniquement si chaudière bois et avec cale manuelle
		[DataMember]
		[RentaRo_Group("Performances du générateur")]
		[RentaRo_Property(Title = "Classe de chaudière bois (utilisée uniquement si un des rendements est par défaut)", Value = "1")]
		public E_Classe_Chaudiere_Bois Class_Chaud_Bois { get; set; }

		// Puissance fournie en fonctionnement nominal
		[DataMember]
		[RentaRo_Property(Title = "Puissance fournie en fonctionnement nominal", Unit = "kW", Value = "0", Min = "0")]
		public double Pn_gen { get; set; }
		// Statut de la donnée de rendement à puissance nominale
		[DataMember]
		[RentaRo_Property(Title = "Statut de la donnée de rendement PCI à la puissance nominale", Value = "0")]
		public E_Valeur_Declaree_Justifiee_Certifiee_Defaut Valeur_Certifiee_Defaut_R_pn { get; set; }
		// Rendement PCI à puissance nominale
		[DataMember]
		[RentaRo_Property(Title = "Rendement PCI à puissance nominale", Unit = "%", Value = "0", Min = "0", Max = "150")]
		public double R_pn { get; set; }

		// Puissance utile intermédiaire
		[DataMember]
		[RentaRo_Property(Title = "Puissance utile intermédiaire utile du générateur", Unit = "kW", Value = "0", Min = "0")]
		public double Pint { get; set; }
		// Statut de la donnée de rendement à puissance intermédiaire
		[DataMember]
		[RentaRo_Property(Title = "Statut de la donnée de rendement PCI à puissance intermédiaire", Value = "0")]
		public E_Valeur_Declaree_Justifiee_Certifiee_Defaut Valeur_Certifiee_Defaut_R_Pint { get; set; }
		// Rendement PCI à puissance intermédiaire
		[DataMember]
		[RentaRo_Property(Title = "Rendement PCI à puissance intermédiaire", Unit = "%", Value = "0", Min = "0", Max = "150")]
		public double R_Pint { get; set; }

		// Statut de la donnée des pertes à l'arrêt
		[DataMember]
		[RentaRo_Property(Title = "Statut de la donnée des pertes à l'arrêt", Value = "0")]
		public E_Valeur_Mesuree_Defaut Valeur_Mesuree_Defaut_Q_po_30 { get; set; }
		// Pertes à l'arrêt.
		[DataMember]
		[RentaRo_Property(Title = "Pertes à l'arrêt mesurées par défaut", Unit = "W", Value = "0", Min = "0")]
		public double Q_po_30 { get; set; }

		// Type de chaudière bois - pour connaître la propriété du circulateur et les kWhelec. consommés
		[DataMember]
		[RentaRo_Property(Title = "Type de chaudière bois", Value = "1")]
		public E_Chargement_Chaudiere_Bois Chargement_Chaudiere_Bois { get; set; }

		// Type d'accumulateur gaz - nécessaire pour calculer les kWhélec.consommés
		[DataMember]
		[RentaRo_Property(Title = "Type d'accumulateur gaz", Value = "1")]
		public E_Accumulateur_Gaz Accumulateur_Gaz { get; set; }

		// Puissance électrique à charge nulle
		[DataMember]
		[RentaRo_Group("Auxiliaires du générateur")]
		[RentaRo_Property(Title = "Puissance électrique à charge nulle", Unit = "W", Value = "0", Min = "0")]
		public double Q_veille { get; set; }

		// Statut de la donnée de puissance électrique nominale
		[DataMember]
		[RentaRo_Property(Title = "Statut de la donnée de consommation électrique à la puissance nominale", Value = "0")]
		public E_Valeur_Mesuree_Defaut Valeur_Mesuree_Defaut_Q_aux_nom { get; set; }
		// Puissance électrique à puissance nominale
		[DataMember]
		[RentaRo_Property(Title = "ModeConso électrique à la puissance nominale", Unit = "W", Value = "0", Min = "0")]
		public double Q_aux_nom { get; set; }

		// Type d'alimentation de chaudière bois - pour connaître la propriété du circulateur et les kWhelec. consommés
		[DataMember]
		[RentaRo_Property(Title = "Type d'alimentation de chaudière bois", Value = "1")]
		public E_Chaudiere_Bois Alim_Chaudiere_Bois { get; set; }

		// Ventilateur côté émission - nécessaire pour calculer les kWhélec.consommés
		[DataMember]
		[RentaRo_Property(Title = "Ventilateur côté émission", Value = "1")]
		public E_Ventil_Emission Ventil_Emission { get; set; }

		// Caractéristiques cogénération
		// Y a-t-il un module de cogénération ?
		[DataMember]
		[RentaRo_Group("Module de cogénération")]
		[RentaRo_Property(Title = "Y-a-t'il un module de cogénération ?", Value = "0")]
		public RT_Oui_Non Is_Cogeneration { get; set; }

		/// <summary>
		/// Id_app_inte, Pn_th_coge, Pn_Prelec, R_Prelec and R_activ_Prelec are plain properties.
		/// They keep and serialize whatever was assigned, whatever Is_Cogeneration says.
		/// </summary>
		[DataMember]
		[RentaRo_Property(Title = "Type d'apopoint d'un cogénérateur", Value = "0")]
		public E_Cogeneration_Appoint_Separe_Integre Id_app_inte { get; set; }
		// Caractéristiques cogénération
		// Puissance nominale du module de cogénération (hors appoint intégré)
		[DataMember]
		[RentaRo_Property(Title = "Puissance nominale du module de cogénération (hors appoint intégré)", Unit = "kW", Value = "0", Min = "0")]
		public double Pn_th_coge { get; set; }

		// Puissance électrique produite nominale
		[DataMember]
		[RentaRo_Property(Title = "Puissance électrique produite nominale", Unit = "kW", Value = "0", Min = "0")]
		public double Pn_Prelec { get; set; }

		// Rendement de la production électrique
		[DataMember]
		[RentaRo_Property(Title = "Rendement de la production électrique pour un cycle de 30 mn", Unit = "%", Value = "0", Min = "0", Max = "100")]
		public double R_Prelec { get; set; }

		// Temps nécessaire pour atteindre le régime stationnaire de production électrique
		[DataMember]
		[RentaRo_Property(Title = "Temps nécessaire pour atteindre le régime stationnaire de production électrique", Unit = "-", Value = "0", Min = "0", Max = "1")]
		public double R_activ_Prelec { get; set; }

		// Type de combustible bois
		[DataMember]
		[RentaRo_Property(Title = "Type de combustible bois principal  (0 - Sans objet, 1 - Bois granulés, 2 - Bois bûches, 3 - Bois plaquettes)", Unit = "-", Value = "0")]
		public RT_TypesCombustiblesBois TypeCombustibleBois { get; set; }
	}
}
