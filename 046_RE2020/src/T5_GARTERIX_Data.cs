using RE2020.GARTARADecoration;
using System.Xml.Serialization;
using System.Runtime.Serialization;

namespace RE2020
{

	/// <summary>
	/// Electric (Joule-effect) generator serving heating only, written under the root element
	/// T5_GARTERIX_Gen_Effet_Joule.
	/// </summary>
	[XmlRoot("T5_GARTERIX_Gen_Effet_Joule")]
	public class T5_GARTERIX_Data : RT_Data_Generateur, IData_Service_Chauffage, NORBEMEX_Data_Generateur, IData_Generateur_Instantane_Extension, IRT_Data_Generateur_Instantane, IRT_Data_Generateur, IData_Extension
	{
		// Parente
		internal RT_Data_Generation generationParentData;

		// Constructeur
		public T5_GARTERIX_Data()
		{
		}
		// Destructeur ~T5_GARTERIX_Data
		~T5_GARTERIX_Data()
		{
		}

		//Variables internes uniquement serialisées en XML pour les services.

		[RentaRo_Property(Title = "Nom de l'objet")]
		public string Name { get; set; }

		[RentaRo_Property(Title = "Index")]
		public int Index { get; set; }


		// Champs modifiables dans l'UI

		[DataMember]
		[RentaRo_Property(Title = "Puissance maximale du générateur électrique", Unit = "kW", Value = "0", Min = "0")]
		public double Pmax { get { return m_Pmax; } set { m_Pmax = value; } }
		/// <summary>
		/// Protected so derived classes can read the backing value of Rdim directly.
		/// </summary>
		protected int m_Rdim;
		private double m_Pmax;

		// Nombre de générateurs identiques
		[DataMember]
		[RentaRo_Property(Title = "Nombre de générateurs identiques", Value = "1", Min = "1")]
		public override int Rdim { get { return m_Rdim; } set { m_Rdim = value; } }

		// Fonction du générateur

		[RentaRo_Group("Mode de fonctionnement")]
		[XmlIgnore]
		[RentaRo_Property(Title = "Fonction des Solerpac. Doit valoir Chauffage seul (1) ", Min = "1", Max = "1")]
		public RT_Types_Fonctionnements_Generateur Id_Fou_Gen
		{
			get
			{
				// Always heating. With no setter the value cannot change, and XmlIgnore keeps it
				// out of XML. The range 1 to 1 declared in the attribute mirrors this.
				return RT_Types_Fonctionnements_Generateur.Chauffage;
			}
		}


		// Indice de priorité en chauffage
		[DataMember]
		[RentaRo_Property(Title = "Indice de priorité en chauffage", Unit = "-", Value = "1", Min = "1")]
		public int Idpriorite_Ch { get { return m_Idpriorite_Ch; } set { m_Idpriorite_Ch = value; } }
		private int m_Idpriorite_Ch;

		// Indice de priorié en Ecs même si pas de génération ECS / association avec eau chaude instantanée
		[DataMember]
		[RentaRo_Property(Title = "Indice de priorité en Ecs", Value = "1", Min = "1")]
		public int Idpriorite_Ecs { get { return m_Idpriorite_Ecs; } set { m_Idpriorite_Ecs = value; } }
		private int m_Idpriorite_Ecs;


		private E_Existe_Valeur_Certifiee m_Statut_Donnee;

		// Statut de la donnée de rendement pivot
		private RT_Valeur_Declaree_Defaut m_Statut_Val_Pivot;

		private RT_Valeur_Declaree_Defaut m_Statut_Val_GUE_Pivot;

		private E_Temperatures_Aval_Air_Extrait_Air_Recycle m_Theta_Aval_Air_Exterieur_Air_Recycle;

		private E_Temperatures_Amont_Air_Extrait_Air_Recycle m_Theta_Amont_Air_Exterieur_Air_Recycle;

		private RT_Valeur_Declaree_Defaut m_Statut_Val_Paux_uext_Pivot;

		/// <summary>
		/// Constant, never stored or serialized.
		/// </summary>
		[XmlIgnore]
		public double Theta_max_av_IGen { get { return 90; } }

		[XmlIgnore]
		public E_Id_Fluide Id_Fl_Aval
		{
			get
			{
				// Always air downstream, whereas the gas variant reports Fluide.
				return E_Id_Fluide.Air;
			}
		}

		// Statut de la donnée du rendement de génération
		private E_Existe_Valeur_Certifiee m_Statut_Donnee_PC;

		private double m_Val_Cop;

		private double m_Val_Pabs;

		//donnée tabulée 2D
		private double[,] m_Pabs;

		private double[,] m_Performance;

		private double[,] m_COR;

		private double m_Val_Pabs_Pivot;

		private double m_Val_GUE_Pivot;

		private double m_Val_Paux_uext_Pivot;

		private double[,] m_Paux_uext;

		private double[,] m_Statut;

		private E_Temperatures_Amont_Air_Exterieur_Air_Recycle_Ch m_Theta_Amont_Air_Exterieur_Air_Recycle_Ch;

		private E_Temperatures_Aval_Air_Exterieur_Air_Recycle_Ch m_Theta_Aval_Air_Exterieur_Air_Recycle_Ch;

		internal RT_Id_Fl_Amont Id_Fl_Amont;
	}
}
