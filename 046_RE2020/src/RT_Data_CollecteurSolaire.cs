using System;
using System.Collections.Generic;
using RE2020.GARTARADecoration;

namespace RE2020
{
    #region Data
    /// <summary>
    /// Masque_Collection carries no DataMember, so a DataContract serialiser omits the masks. Mu is
    /// stored as a positive magnitude in 1/°C, with a range of 0 to 0.006: 0.004 means 0.4 % of Pc
    /// per °C. Alpha is an azimuth in degrees, where 0 is south and 90 is west; 360 is the same
    /// direction as 0.
    /// </summary>
    [System.Runtime.Serialization.DataContract]
	[System.Runtime.Serialization.KnownType(typeof(RT_Data_Capteur_PV))]
	public  class RT_Data_Capteur_PV :  RT_Data_Objet_Base
	{
		#region Attributes Generaux
		/// <summary>
		/// Counts the identical modules described by this one entry, with a Min of 1. The
		/// auto-property starts at 0 until it is set.
		/// </summary>
		[System.Runtime.Serialization.DataMember()]
		[RentaRo_Property(Title = "Nombre de capteurs identiques à celui-ci", Value = "1", Min = "1")]
		public int Nb_capteurs_PV { get; set; }
		#endregion

		#region Données Technologie Capteur
		/// <summary>
		/// [c-Si = 0,CZTS = 1,a-Si = 2,CIS = 3,CdTe = 4,CIGS = 5,TripleJunction = 6, HybridPV = 7, OPV = 8, VALRIVIA = 9,  Autre];
		/// </summary>
		[System.Runtime.Serialization.DataMember()]
		[RentaRo_Group("Technologie Capteur PV")]
		[RentaRo_Property(Title = "Le type de technologie utilisé pour les capteurs", Value = "0")]
		public E_Type_Techno_Capteur Type_Techno_Capteur { get; set; }
		/// <summary>
		/// 0 Valeur Declaree, 1 Valeur Justifiee,2 Valeur Certifiee,100  valeur par defaut Technologie cSI, 101 valeur par defaut Technologie CZTS,102 valeur par defaut Technologie a-Si,103 valeur par defaut Technologie CIS, 104 valeur par defaut Technologie CdTe,105 valeur par defaut Technologie CIGS,106 valeur par defaut Technologie ...
		/// </summary>
		[System.Runtime.Serialization.DataMember()]
		[RentaRo_Property(Title = "Valeurs déclarées et par défaut en fonction de la technologie", Value = "0")]
		public E_Valeur_Declaree_Justifiee_Certifiee_Defaut_Pv Valeur_Declaree_Defaut { get; set; }
		#endregion

		#region Données électriques capteur
		/// <summary>
		/// puissance crête nominale garantie d’un module en condition STC
		/// </summary>
		[System.Runtime.Serialization.DataMember()]
		[RentaRo_Group("Propriété Electrique")]
		[RentaRo_Property(Title = "Pc (puissance crête nominale garantie d’un module en condition STC)", Unit = "W", Value = "0", Min = "0")]
		public double Pc { get; set; }
		/// <summary>
		/// Coefficient de température de la puissance crête tel que défini dans CEI61215 et CEI61646
		/// </summary>
		[System.Runtime.Serialization.DataMember()]
		[RentaRo_Property(Title = "Coefficient de température de la puissance crête telle que définie dans CEI61215 et CEI61646", Unit = "1/°C", Value = "0", Min = "0", Max = "0.006")]
		public double Mu { get; set; }
		/// <summary>
		/// Température d’équilibre thermique tel que définie dans CEI61215 et CEI61646
		/// </summary>
		[System.Runtime.Serialization.DataMember()]
		[RentaRo_Property(Title = "Température d’équilibre thermique du module telle que définie dans CEI61215 et CEI61646", Unit = "°C",Value="40",Min="40",Max="90")]
		public double NOCT { get; set; }
		/// <summary>
		/// Type de confinement Thermique (NOCT) sur la face arrière des PV
        /// [Module integré au bâti=0, Intégration Surimposée/parallèle ventilé en allège, en bandeaux=10, Module intégré en toiture inclinée = 20, Module intégré en toiture terrasse=30, Module en toiture terrasse ventilé=31, Module gravillonné en toiture terrasse = 32, Module avec ballast en toiture terrasse=33, Module sur piétement en toiture terrasse=34, Module intégré en ombrière de parking=40,Module non intégré/parallèle=50]
		/// </summary>
		[System.Runtime.Serialization.DataMember()]
		[RentaRo_Property(Title = "Type de confinement thermique de la face arrière", Value = "0")]
		public E_Coef_Confinement Type_Confinement { get; set; }

        #endregion

        #region Mode d'orientation et inclinaison
		/// <summary>
		/// Azimut de l'orientation  (0.0 = sud, 180.0 = nord). Cet élément ne devrait pas être utilisé pour les orientation libres
		/// </summary>
		[System.Runtime.Serialization.DataMember()]
		[RentaRo_Group("Orientation considérée")]
		[RentaRo_Property(Title = "Azimut de l'orientation considérée (0° : Sud ; 90° : Ouest ; 180° : Nord ; 270° : Est)", Unit = "°", Value = "0", Min = "0", Max = "360")]
		public double Alpha { get; set; }
		/// <summary>
		/// Inclinaison de l'orientation de 0° (horizontale vers le haut) à  90° (verticale)
		/// </summary>
		[System.Runtime.Serialization.DataMember()]
		[RentaRo_Property(Title = "Inclinaison de l'orientation considérée de 0° (horizontale vers le haut) à  90° (verticale)", Unit = "°", Value = "0", Min = "0", Max = "90")]
		public double Beta { get; set; }
		#endregion

		#region Surface du capteur
		/// <summary>
		/// Surface ensoleillée du module
		/// </summary>
		[System.Runtime.Serialization.DataMember()]
		[RentaRo_Property(Title = "Surface ensoleillée du module en œuvre", Unit = "m2", Value = "0", Min = "0")]
		public double S { get; set; }
		#endregion
		#region Accesseurs Masque
		/// <summary>
		/// collection de masques
		/// </summary>
		public Data_Masque_Collection Masque_Collection { get; set; }
		#endregion
		#region Constructeur Data collector
		/// <summary>
		/// Creating the mask collection here keeps Masque_Collection non-null for a new object.
		/// </summary>
		public RT_Data_Capteur_PV()
		{
			Masque_Collection = new Data_Masque_Collection();
		}
		#endregion

	}

	#endregion
	#region Data collection

	/// <summary>
	/// Collection de capteurs PhotoVoltaiques
	/// </summary>
	public class RT_Data_Capteur_PV_Collection : RT_Data_Base_Collection
	{
		#region Constructeurs
		public RT_Data_Capteur_PV_Collection()
		{
		}
		#endregion

		#region Destructeurs

		~RT_Data_Capteur_PV_Collection()  // finalizer
		{
		}

		#endregion

		#region Accesseurs

		/// <summary>
		/// Accès à l'élément s'il existe dans la collection
		/// </summary>
		///
		public RT_Data_Capteur_PV this[int aIndice]
		{
			// aIndice is a position in the list.
			get { return (RT_Data_Capteur_PV)this.List[aIndice]; }
		}
		#endregion

		#region Methodes
		public void Add(RT_Data_Capteur_PV aCapteurPV)
		{
			// There is no null or duplicate check; the same module object can be added twice.
			List.Add(aCapteurPV);
		}
		#endregion
	}
	#endregion Data collection
	#region Data
	/// <summary>
	/// Onduleur PV
	/// </summary>
	public class RT_Data_Onduleur_PV : RT_Data_Objet_Base
	{
		#region Constructeurs

		public RT_Data_Onduleur_PV()
		{
			// Creating the collection here lets modules be added to a new inverter right away.
			m_Capteur_PV_Collection = new RT_Data_Capteur_PV_Collection();
		}

		#endregion

		#region Destructeur

		~RT_Data_Onduleur_PV()  // finalizer
		{
			m_Capteur_PV_Collection = null;
		}

		#endregion
		#region Attributes
		#region m_Type_CourbeRend
		/// <summary>
		///[Rendement de conversion=0 ,Courbe_de_rendement=1]
		/// </summary>
		private E_choix_Courbe_Rend m_Type_CourbeRend;
		/// <summary>
		/// Per the member comments, 0 uses n_EU and Pac_Onduleur, and 1 uses the reference curve
		/// values.
		/// </summary>
		[System.Runtime.Serialization.DataMember()]
		[RentaRo_Property(Title = "Choix de la courbe rendement de l'onduleur en fonction des informations disponibles", Value = "0")]
		public E_choix_Courbe_Rend Type_CourbeRend { get { return m_Type_CourbeRend; } set { m_Type_CourbeRend = value; } }
		#endregion
		#region m_n_EU
		/// <summary>
		/// The value is a fraction from 0 to 1, so 0.9 means 90 %.
		/// </summary>
		private double m_n_EU;
		/// <summary>
		/// Rendement européen de l'onduleur (en cas de rendement de conversion)
		/// </summary>
		[System.Runtime.Serialization.DataMember()]
		[RentaRo_Property(Title = "Rendement européen de l'onduleur", Value = "0.9", Min = "0", Max = "1")]
		public double n_EU { get { return m_n_EU; } set { m_n_EU = value; } }
		#endregion
		#region m_ValeurRefCourbe
		/// <summary>
		/// Starts as 7 zero entries. The setter accepts an array of any length, or null, so readers
		/// cannot rely on its size.
		/// </summary>
		private double[] m_ValeurRefCourbe = new double[7];
		/// <summary>
		/// XmlIgnore hides the array from XmlSerializer, which writes it through ValeurRefCourbeDTO
		/// as a single "ValeurRefCourbe" string element.
		/// </summary>
		[System.Xml.Serialization.XmlIgnore]
		[System.Runtime.Serialization.DataMember()]
		[RentaRo_Property(Title = "Valeurs de référence", Value = "0", Min = "0", Max = "1")]
		[RentaRo_Matrix(RowsNumber = 6)]
		public double[] ValeurRefCourbe { get { return m_ValeurRefCourbe; } set { m_ValeurRefCourbe = value; } }

		/// <summary>
		/// The XML form of ValeurRefCourbe. Each read builds the string from the current array, and
		/// each write replaces the whole array with the parsed values. The text format is whatever
		/// Outils_Data produces and parses.
		/// </summary>
		[System.Xml.Serialization.XmlElement("ValeurRefCourbe")]
		[System.ComponentModel.Browsable(false)]
		[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
		public String ValeurRefCourbeDTO
		{
		    get { return new Outils_Data().ConvertDoubleArrayToString(ValeurRefCourbe); }
		    set { ValeurRefCourbe = new Outils_Data().ConvertStringToDoubleArray(value); }
		}
		#endregion

		#region m_Valeur_Declaree_Defaut_Pac_Onduleur
		private RT_Valeur_Declaree_Defaut m_Valeur_Declaree_Defaut_Pac_Onduleur;
		[System.Runtime.Serialization.DataMember()]
		[RentaRo_Property(Title = "Valeurs déclarées et par défaut de la Puissance nominale AC de sortie de l'onduleur", Value = "1")]
		public RT_Valeur_Declaree_Defaut Valeur_Declaree_Defaut_Pac_Onduleur { get { return m_Valeur_Declaree_Defaut_Pac_Onduleur; } set { m_Valeur_Declaree_Defaut_Pac_Onduleur = value; } }
		#endregion
		#region m_Pac_Onduleur
		/// <summary>
		/// Puissance nominale AC de sortie de l'onduleur (en cas de rendement de conversion)
		/// </summary>
		private double m_Pac_Onduleur;
		[System.Runtime.Serialization.DataMember()]
		[RentaRo_Property(Title = "Puissance nominale AC de sortie de l'onduleur", Unit = "W", Value = "0", Min = "0")]
		public double Pac_Onduleur { get { return m_Pac_Onduleur; } set { m_Pac_Onduleur = value; } }
		#endregion
		#region m_Capteur_PV_Collection
		private RT_Data_Capteur_PV_Collection m_Capteur_PV_Collection;
		/// <summary>
		/// XmlSerializer reads each "Capteur_PV" item as RT_Data_Capteur_PV and adds it through the
		/// collection's public Add and int indexer. Changing those members changes how inverters
		/// load.
		/// </summary>
		[System.Xml.Serialization.XmlArrayItem(ElementName = "Capteur_PV", Type = typeof(RT_Data_Capteur_PV))]
		[System.Xml.Serialization.XmlArray()]
		public RT_Data_Capteur_PV_Collection Capteur_PV_Collection { get { return m_Capteur_PV_Collection; } set { m_Capteur_PV_Collection = value; } }
        #endregion
        #endregion
    }
	#endregion
}
