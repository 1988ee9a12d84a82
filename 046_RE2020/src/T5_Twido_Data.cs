using RE2020.GARTARADecoration;
using System.Xml.Serialization;
using System;
using System.ComponentModel;
using System.Runtime.Serialization;

namespace RE2020
{

	// Capteur PV
	[XmlRoot("T5_TWIDO")]
	public class T5_Twido_Data : RT_Data_Generateur, IData_Generateur_Instantane_Extension, NORBEMEX_Data_Generateur, IRT_Data_Generateur_Instantane, IRT_Data_Generateur, IData_Extension, IData_Source_Ballon_Base_Extension, IRT_Data_Source_Ballon_Base, IData_Boucle_Solaire, IRT_Data_Boucle_Solaire, NORBEMEX_Data_Boucle_Solaire, IData_Service_ECS, IData_PV_Extension, IRT_Data_PV, NORBEMEX_Data_PV
	{
		// Parente
		internal RT_Data_Generation generationParentData;

		// Nombre de capteurs de ce type
		[DataMember]
		[RentaRo_Property(Title = "Nombre de capteurs identiques à celui-ci", Value = "1", Min = "1")]
		public int Nb_capteurs_PV { get; set; }

		// Type de techno capteur
		[DataMember]
		[RentaRo_Group("Technologie Capteur PV")]
		[RentaRo_Property(Title = "Le type de technologie utilisé pour les capteurs", Value = "0")]
		public E_Type_Techno_Capteur Type_Techno_Capteur { get; set; }

		// Valeur déclarée/récupérée depuis les défauts en fonction de la techno, Le Coefficient de correction de lumière basse n'existe pas dans le référentiel. : Rdu= 97%
		[DataMember]
		[RentaRo_Property(Title = "Valeurs déclarées et par défaut en fonction de la technologie", Value = "0")]
		public E_Valeur_Declaree_Justifiee_Certifiee_Defaut_Pv Valeur_Declaree_Defaut { get; set; }

		// Puissance nominale crête
		[DataMember]
		[RentaRo_Group("Propriété Electrique")]
		[RentaRo_Property(Title = "Pc (puissance crête nominale garantie d’un module en condition STC)", Unit = "W", Value = "0", Min = "0")]
		public double Pc { get; set; }

		// Coefficient de température de la puissance crête
		[DataMember]
		[RentaRo_Property(Title = "Coefficient de température de la puissance crête telle que définie dans CEI61215 et CEI61646", Unit = "1/°C", Value = "0", Min = "0", Max = "0.006")]
		public double Mu { get; set; }

		// Température d’équilibre thermique du module
		[DataMember]
		[RentaRo_Property(Title = "Température d’équilibre thermique du module telle que définie dans CEI61215 et CEI61646", Unit = "°C", Value = "40", Min = "40", Max = "90")]
		public double NOCT { get; set; }

		[DataMember]
		[RentaRo_Property(Title = "Type de confinement thermique de la face arrière", Value = "0")]
		public E_Coef_Confinement Type_Confinement { get; set; }

		// Orientation de la totalité des capteurs. Azimut compté positif vers l’ouest de 0° (orientation Sud) à 180° (orientation Nord)
		[DataMember]
		[RentaRo_Group("Orientation considérée")]
		[RentaRo_Property(Title = "Azimut (0° : Sud ; 90° : Ouest ; 180° : Nord ; 270° : Est)", Unit = "°", Value = "0", Min = "0", Max = "360")]
		public double Alpha { get { return Math.Round(m_Alpha / 5) * 5; } set { m_Alpha = Math.Round(value / 5) * 5; } }

		// Inclinaison de la totalité des capteurs. Varie de 0 °(horizontale vers le haut) à 90° (verticale).
		[DataMember]
		[RentaRo_Property(Title = "Inclinaison  de 0° ( horizontale vers le haut ) à  90° ( verticale)", Unit = "°", Value = "0", Min = "0", Max = "90")]
		public double Beta { get { return Math.Round(m_Beta / 5) * 5; } set { m_Beta = Math.Round(value / 5) * 5; } }

		// Surface captable des capteurs
		[DataMember]
		[RentaRo_Property(Title = "Surface ensoleillée du module en œuvre", Unit = "m2", Value = "0", Min = "0")]
		public double S { get; set; }

		// Variables internes -> Résultats des calculs.
		[XmlIgnore]
		internal double delta_theta_reg { get; set; }

		private double m_A;

		// Performance des capteurs 
		internal double Ppv;

		/// <summary>
		/// Fixed to a single unit. Assigning 1 is accepted and ignored, and any other value throws
		/// NotImplementedException. XmlIgnore keeps it out of XML, so deserialization never reaches
		/// this setter.
		/// </summary>
		[XmlIgnore]
		[EditorBrowsable(EditorBrowsableState.Never)]
		public override int Rdim
		{
			get { return 1; }
			set
			{
				if (value != 1)
				{
					throw new NotImplementedException("Impossible de setter Rdim pour les boucles solaires. Celui-ci est figé à 1");
				}
			}
		}
		// Pour alimenter COMETH.
		[XmlIgnore]
		public double Fm { get; set; }

		// identifiant de fonction du générateur, doit valoir 1 Chauffage 3 Ecs
		[RentaRo_Property(Title = "Fonction du générateur. Doit valoir ECS (3)", Min = "3", Max = "3")]
		[XmlIgnore]
		public RT_Types_Fonctionnements_Generateur Id_Fou_Gen
		{
			get
			{
				// Always ECS, matching the range 3 to 3 declared in the attribute.
				return RT_Types_Fonctionnements_Generateur.ECS;
			}
		}

		// pour l'algo de calcul
		[XmlIgnore]
		public bool Is_regulateur_temperature { get; set; }

		// Pour connecter les objets dans COMETH

		[RentaRo_Property(Title = "Identificateur du fluide aval. Doit valoir Eau(1)", Min = "1", Max = "1")]
		[XmlIgnore]
		public E_Id_Fluide Id_Fl_Aval
		{
			get
			{
				// Always water, matching the range 1 to 1 declared in the attribute.
				return E_Id_Fluide.Eau;
			}
		}

		[XmlIgnore]
		public NORBEMEX_Data_Masque_Collection COMETH_Masque_Collection { get; set; }

		// Pour connecter les objets dans COMETH

		[XmlIgnore]
		public int[] Id_Mas { get; set; }

		[XmlIgnore]
		public int Id_Ori { get; set; }

		/// <summary>
		/// Always reads 1, whatever is assigned.
		/// </summary>
		[XmlIgnore]
		public int Idpriorite_Ecs
		{
			get
			{
				return 1;
			}
			set
			{
				value = 1;
			}
		}

		/// <summary>
		/// Always reads Annuel.
		/// </summary>
		[XmlIgnore]
		public E_Id_Saisonnier_ECS Id_Saisonnier_ECS
		{
			get
			{
				return E_Id_Saisonnier_ECS.Annuel;
			}
			private set
			{
				Id_Saisonnier_ECS = value;
			}
		}

		/// <summary>
		/// CorBasseLumiere, CoefReducSolaire, U1, U2 and F are not serialized. After
		/// deserialization they hold 0 until assigned.
		/// </summary>
		[XmlIgnore]
		public double CorBasseLumiere { get; set; }

		[XmlIgnore]
		public double CoefReducSolaire { get; set; }

		[XmlIgnore]
		public double U1 { get; set; }

		[XmlIgnore]
		public double U2 { get; set; }
		[XmlIgnore]
		public double F { get; set; }

		public T5_Twido_Data()
		{
			// Created here so Masque_Collection is not null on a new instance, although the public
			// setter still accepts null. Masque_Collection has no XmlIgnore, so it is written to
			// XML.
			m_Masque_Collection = new Data_Masque_Collection();
		}
		~T5_Twido_Data()
		{
			m_Masque_Collection = null;
		}

		// orientation composé d'un angle alpha/beta x tableau de mas physique (maxi 2) composée d'un satuséphasor ou horizonal + type de masque datacontract
		public Data_Masque_Collection Masque_Collection { get { return m_Masque_Collection; } set { m_Masque_Collection = value; } }


		[XmlIgnore]
		internal NORBEMEX_Data_Masque_Collection aCollect_COMETH_Data_Masque_Collection;

		[XmlIgnore]
		internal System.Collections.Generic.List<double> aCollect_Ori_Alpha;

		[XmlIgnore]
		internal System.Collections.Generic.List<double> aCollect_Ori_Beta;

		[XmlIgnore]
		internal E_Mode_de_calcul aMode;

		// Inclinaison de la totalité des capteurs.
		protected double m_Alpha;
		/// <summary>
		/// The Alpha and Beta setters store values rounded to the nearest multiple of 5. The
		/// getters round again, so direct writes to these fields are also rounded on read. Example:
		/// 47 gives 45 and 48 gives 50. Math.Round sends halves to the even step, so 12.5 (2.5
		/// steps) gives 10 and 17.5 (3.5 steps) gives 20.
		/// </summary>
		protected double m_Beta;



		private E_Presence_Echangeur m_Is_avec_echangeur;

		// Mode de regulation.
		private E_Mode_Regulation_Boucle_Solaire m_Mode_Regul_BS;

		// Rendement généralement fixé pour ce type d'objet
		private double m_Eta;

		// Valeur certifiée ou non du rendement pivot
		private E_Valeur_Certifiee_Defaut_Boucle_Solaire m_Valeur_Certifiee_Defaut_Boucle_Solaire;

		// Type de capteur (plan, tube à vide à échangeur calorifugé ou non)
		private E_Type_Capteur_Boucle_Solaire m_Type_Capteur_Boucle_Solaire;



		// Coefficient de déperdition linéïque vers l'extérieur
		private double m_a1;

		// Coefficient de température
		private double m_a2;


		// Coeficient de déperdition du tube en pW/m/K
		private double m_UA_te;

		private double m_UA_ti;

		private double m_K_theta;

		// Puissance nominale crête
		private double m_P_np;

		private Data_Masque_Collection m_Masque_Collection;

		/// <summary>
		/// XmlSerializer skips internal fields, so these results are not kept across an XML round
		/// trip.
		/// </summary>
		internal double RendStc;

		internal double Ct;

		internal double DeltaThetaCR;

		internal double Fr;
	}
}
