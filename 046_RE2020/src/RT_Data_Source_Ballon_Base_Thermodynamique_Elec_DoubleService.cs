/*
 * Presents one double-service electric thermodynamic generator (heating plus hot water, Ch and
 * Ecs) as a tank source, and holds almost no state of its own. The constructor creates the
 * generator in m_generateur, and nearly every property reads and writes straight through to it via
 * Generateur_Thermo_DS. Name is the exception: it also pushes the same value down to the
 * generator's heating and hot-water sub-generators. Two-dimensional matrices are kept out of XML,
 * and each is persisted through a paired string property converted by Outils_Data.
 */
using System.ComponentModel;
using System.Runtime.Serialization;
using System.Xml.Serialization;//Nécessaire pour utiliser [XmlIgnore] pour les Data_Property

using RE2020.GARTARADecoration;

namespace RE2020
{
	/// <summary>
	/// XmlRoot fixes the element name used when this class is the root of an XmlSerializer
	/// document. DataContract makes data-contract serialization opt-in, so that serializer writes
	/// only members marked DataMember.
	/// </summary>
	[XmlRoot("Source_Ballon_Base_Thermodynamique_Elec_DoubleService")]
	[KnownType(typeof(RT_Data_Source_Ballon_Base_Thermodynamique_Elec_DoubleService))]
	[DataContract]
	public class RT_Data_Source_Ballon_Base_Thermodynamique_Elec_DoubleService : RT_Data_Source_Ballon_Base_Thermodynamique
	{
		/// <summary>
		/// Every accessor below casts m_generateur to the double-service generator, so the
		/// generator must exist before any property is touched. If it is later replaced with
		/// another generator type, the cast yields null and each accessor throws
		/// NullReferenceException.
		/// </summary>
		public RT_Data_Source_Ballon_Base_Thermodynamique_Elec_DoubleService()
		{
			m_generateur = new RT_Data_Generateur_Thermodynamique_Elec_DoubleService();
		}
		
		/// <summary>
		/// The name is held by the generator, not by this source. The getter reads only the outer
		/// generator. The setter writes the same value to the outer generator and to both its
		/// heating and hot-water sub-generators, so the three names stay equal.
		/// </summary>
		public override string Name
		{
			get
			{
				return m_generateur.Name;
			}
			set
			{
				m_generateur.Name = value;
				(m_generateur as RT_Data_Generateur_Thermodynamique_Elec_DoubleService).Generateur_Thermo_Chauffage.Name = value;
				(m_generateur as RT_Data_Generateur_Thermodynamique_Elec_DoubleService).Generateur_Thermo_Ecs.Name = value;
			}
		}

		/// <summary>
		/// Typed view of m_generateur used by every pass-through member below. The as cast returns
		/// null instead of throwing when the stored generator has another type, so the error only
		/// surfaces at the first member access.
		/// </summary>
		RT_Data_Generateur_Thermodynamique_Elec_DoubleService Generateur_Thermo_DS { get { return m_generateur as RT_Data_Generateur_Thermodynamique_Elec_DoubleService; } }

		/// <summary>
		/// Rdim, the two priority indices and Id_Source_Amont are the only properties of this class
		/// marked DataMember. All the others, matrices included, are left out by a data-contract
		/// serializer.
		/// </summary>
		[DataMember]
		[RentaRo_Property(Title="Nombre de générateurs identiques", Value ="1", Min="1")]
		public override int Rdim
		{
			get { return Generateur_Thermo_DS.Rdim; }
			set { Generateur_Thermo_DS.Rdim = value; }
		}
		/// <summary>
		/// Heating and hot-water priorities are stored as separate values on the generator, so the
		/// one machine can rank differently in each of its two uses.
		/// </summary>
		[DataMember]
		[RentaRo_Property(Title="Indice de priorité en Chauffage", Value ="1", Min="1")]
		public int Idpriorite_Ch
		{
			get { return Generateur_Thermo_DS.Idpriorite_Ch; }
			set { Generateur_Thermo_DS.Idpriorite_Ch = value; }
		}
		[DataMember]
		[RentaRo_Property(Title="Indice de priorité en Ecs", Value ="1", Min="1")]
		public int Idpriorite_Ecs
		{
			get { return Generateur_Thermo_DS.Idpriorite_Ecs; }
			set { Generateur_Thermo_DS.Idpriorite_Ecs = value; }
		}
		/// <summary>
		/// Because this member overrides, code that reads Id_Source_Amont through the base type
		/// also reaches the value stored on the generator. The same holds for Rdim above.
		/// </summary>
		[DataMember]
		[RentaRo_Link(Title="Identifiant de la source amont", Link="projet/generation/source_amont")]
		public override int Id_Source_Amont
		{
			get { return Generateur_Thermo_DS.Id_Source_Amont; }
			set { Generateur_Thermo_DS.Id_Source_Amont = value; }
		}
		
		/// <summary>
		/// This property has no DataMember, like every property after it. XmlSerializer still
		/// writes it, since that serializer handles public read/write properties unless they are
		/// marked XmlIgnore.
		/// </summary>
		[RentaRo_Property(Title="Liste des systèmes themodynamiques en fonctionnement double service", Value ="1")]
		public E_Systeme_Thermodynamique_Electrique_DoubleService Sys_Thermo_ds
		{
			get { return Generateur_Thermo_DS.Sys_Thermo_ds; }
			set { Generateur_Thermo_DS.Sys_Thermo_ds = value; }
		}
		/// <summary>
		/// This heating block is mirrored by the hot-water block further down, property for
		/// property. Each one forwards to the Ch or Ecs member of the same name on the generator.
		/// </summary>
		[RentaRo_Group("Performances à pleine charge")]
		[RentaRo_Property(Title="Statut des données concernant l'existance des valeurs de performance certifiées ou mesurées en Chauffage", Value ="1")]
		public E_Existe_Valeur_Certifiee Statut_Donnee_Ch 
		{
			get {return Generateur_Thermo_DS.Statut_Donnee_Ch ; }
			set { Generateur_Thermo_DS.Statut_Donnee_Ch  = value ; }
		}

		[RentaRo_Property(Title="Valeurs des températures aval pour la machine air/eau en fonctionnement chauffage", Value ="1")]
		public E_Temperatures_Aval_Air_Eau_Ch Theta_Aval_Air_Eau_Ch
		{
			get { return Generateur_Thermo_DS.Theta_Aval_Air_Eau_Ch; }
			set { Generateur_Thermo_DS.Theta_Aval_Air_Eau_Ch = value; }
		}
		[RentaRo_Property(Title="Valeurs des températures amont pour la machine air/eau en fonctionnement chauffage", Value ="1")]
		public E_Temperatures_Amont_Air_Eau_Ch Theta_Amont_Air_Eau_Ch
		{
			get { return Generateur_Thermo_DS.Theta_Amont_Air_Eau_Ch; }
			set { Generateur_Thermo_DS.Theta_Amont_Air_Eau_Ch = value; }
		}
		[RentaRo_Property(Title="Valeurs des températures aval pour la machine air extérieur / air extérieur en fonctionnement chauffage", Value ="1")]
		public E_Temperatures_Aval_Air_Extrait_Air_Recycle Theta_Aval_Air_Extrait_Air_Recycle_Ch
		{
			get { return Generateur_Thermo_DS.Theta_Aval_Air_Extrait_Air_Recycle_Ch; }
			set { Generateur_Thermo_DS.Theta_Aval_Air_Extrait_Air_Recycle_Ch = value; }
		}
		[RentaRo_Property(Title="Valeurs des températures amont pour la machine air extérieur / air avec production ECS en fonctionnement chauffage", Value ="1")]
		public E_Temperatures_Amont_Air_Extrait_Air_Recycle Theta_Amont_Air_Extrait_Air_Recycle_Ch
		{
			get { return Generateur_Thermo_DS.Theta_Amont_Air_Extrait_Air_Recycle_Ch; }
			set { Generateur_Thermo_DS.Theta_Amont_Air_Extrait_Air_Recycle_Ch = value; }
		}
		[RentaRo_Property(Title="Valeurs des températures aval pour la machine eau de nappe /eau en fonctionnement chauffage", Value ="1")]
		public E_Temperatures_Aval_Eau_De_Nappe_Eau Theta_Aval_Eau_De_Nappe_Eau_Ch
		{
			get { return Generateur_Thermo_DS.Theta_Aval_Eau_De_Nappe_Eau_Ch; }
			set { Generateur_Thermo_DS.Theta_Aval_Eau_De_Nappe_Eau_Ch = value; }
		}
		[RentaRo_Property(Title="Valeurs des températures amont pour la machine eau de nappe /eau   en fonctionnement chauffage", Value ="1")]
		public E_Temperatures_Amont_Eau_De_Nappe_Eau Theta_Amont_Eau_De_Nappe_Eau_Ch
		{
			get { return Generateur_Thermo_DS.Theta_Amont_Eau_De_Nappe_Eau_Ch; }
			set { Generateur_Thermo_DS.Theta_Amont_Eau_De_Nappe_Eau_Ch = value; }
		}
		[RentaRo_Property(Title="Valeurs des températures aval pour la machine eau glycolée/eau en fonctionnement chauffage", Value ="1")]
		public E_Temperatures_Aval_Eau_Glycolee_Eau Theta_Aval_Eau_Glycolee_Eau_Ch
		{
			get { return Generateur_Thermo_DS.Theta_Aval_Eau_Glycolee_Eau_Ch; }
			set { Generateur_Thermo_DS.Theta_Aval_Eau_Glycolee_Eau_Ch = value; }
		}
		[RentaRo_Property(Title="Valeurs des températures amont pour la machine eau glycolé/eau en fonctionnement chauffage", Value ="1")]
		public E_Temperatures_Amont_Eau_Glycolee_Eau Theta_Amont_Eau_Glycolee_Eau_Ch
		{
			get { return Generateur_Thermo_DS.Theta_Amont_Eau_Glycolee_Eau_Ch; }
			set { Generateur_Thermo_DS.Theta_Amont_Eau_Glycolee_Eau_Ch = value; }
		}
		[RentaRo_Property(Title="Valeurs des températures amont", Value ="1")]
		public E_Temperatures_Amont_Sol_Eau_Ch Theta_Amont_Sol_Eau_Ch
		{
			get { return Generateur_Thermo_DS.Theta_Amont_Sol_Eau_Ch; }
			set { Generateur_Thermo_DS.Theta_Amont_Sol_Eau_Ch = value; }
		}
		[RentaRo_Property(Title="Valeurs des températures aval", Value ="1")]
        public E_Temperatures_Aval_Sol_Eau_Ch Theta_Aval_Sol_Eau_Ch
		{
			get { return Generateur_Thermo_DS.Theta_Aval_Sol_Eau_Ch; }
			set { Generateur_Thermo_DS.Theta_Aval_Sol_Eau_Ch = value; }
		}

		/// <summary>
		/// XmlSerializer cannot write a two-dimensional array, so this matrix is left out of XML
		/// and carried by the string property Performance_DTO_Ch instead. The array lives on the
		/// generator, and this getter returns whatever reference the generator hands back.
		/// </summary>
		[XmlIgnore]
		[RentaRo_Property(Title="Matrice des performances (COP ou EER)", Value ="0", Min="0")]
		[RentaRo_Matrix(IsColored = true)]
		public double[,] Performance_Ch
		{
            get { return Generateur_Thermo_DS.Performance_Ch; }
			set { Generateur_Thermo_DS.Performance_Ch = value; }
		}
		/// <summary>
		/// Serialization shadow of Performance_Ch, written under the element name Performance_Ch.
		/// Browsable(false) and EditorBrowsable(Never) hide it from property grids and
		/// IntelliSense, so only the matrix form is edited.
		/// </summary>
		[XmlElement("Performance_Ch")]
		[Browsable(false)]
		[EditorBrowsable(EditorBrowsableState.Never)]
		public string Performance_DTO_Ch
		{
			get
			{
				// A new Outils_Data is built on each call. The string is recomputed from the
				// current matrix every time XML is written, so it never falls behind the
				// generator's data.
				return new Outils_Data().ConvertDouble2DArrayToString(Performance_Ch);
			}
			set
			{
				// On reading, the parsed matrix goes through the Performance_Ch setter and lands
				// on the generator just as a direct assignment would. The round trip depends on
				// ConvertStringToDouble2DArray accepting what ConvertDouble2DArrayToString
				// produces.
				Performance_Ch = new Outils_Data().ConvertStringToDouble2DArray(value);
			}
		}

		/// <summary>
		/// Same pattern as Performance_Ch: a matrix in kW held on the generator, kept out of XML
		/// and persisted through Pabs_DTO_Ch.
		/// </summary>
		[XmlIgnore]
		[RentaRo_Property(Title="Matrice des puissances absorbées à pleine charge en chauffage", Unit="kW", Value ="0", Min="0")]
		[RentaRo_Matrix(IsColored = true)]
		public double[,] Pabs_Ch
		{
            get { return Generateur_Thermo_DS.Pabs_Ch; }
			set { Generateur_Thermo_DS.Pabs_Ch = value; }
		}
		[XmlElement("Pabs_Ch")]
		[Browsable(false)]
		[EditorBrowsable(EditorBrowsableState.Never)]
		public string Pabs_DTO_Ch
		{
			get
			{
				return new Outils_Data().ConvertDouble2DArrayToString(Pabs_Ch);
			}
			set
			{
				Pabs_Ch = new Outils_Data().ConvertStringToDouble2DArray(value);
			}
		}
		
		/// <summary>
		/// The declared bounds of 0 to 2 match the codes in the title (1 certified, 2 justified).
		/// The values are doubles like the other matrices, so they travel through the same string
		/// conversion in COR_DTO_Ch.
		/// </summary>
		[XmlIgnore]
		[RentaRo_Property(Title= "Matrice des indiateurs de certification (1) ou de justification (2) en chauffage.", Value ="0", Min="0", Max="2")]
		[RentaRo_Matrix(IsColored = true)]
		public double[,] COR_Ch
		{
            get { return Generateur_Thermo_DS.COR_Ch; }
			set { Generateur_Thermo_DS.COR_Ch = value; }
		}
		[XmlElement("COR_Ch")]
		[Browsable(false)]
		[EditorBrowsable(EditorBrowsableState.Never)]
		public string COR_DTO_Ch
		{
			get
			{
				return new Outils_Data().ConvertDouble2DArrayToString(COR_Ch);
			}
			set
			{
				COR_Ch = new Outils_Data().ConvertStringToDouble2DArray(value);
			}
		}
		/// <summary>
		/// This status and the two pivot values below describe heating performance when no
		/// certified or justified matrix applies. This class only stores them and makes no choice
		/// between matrix and pivot.
		/// </summary>
		[RentaRo_Property(Title="Statut de la valeur pivot en chauffage, 1: valeur déclarée, 2: valeur par défaut", Value ="1")]
		public RT_Valeur_Declaree_Defaut Statut_Val_Pivot_Ch
		{
			get {return Generateur_Thermo_DS.Statut_Val_Pivot_Ch ; }
			set { Generateur_Thermo_DS.Statut_Val_Pivot_Ch  = value ; }
		}

		[RentaRo_Property(Title= "Valeur pivot déclarée de la performance (COP ou EER) en chauffage des machines lorsqu’il n’y a pas de performance certifiée ou justifiée", Value ="0", Min="0")]
		public double Val_Cop_Ch
		{
			get { return Generateur_Thermo_DS.Val_Cop_Ch; }
			set { Generateur_Thermo_DS.Val_Cop_Ch = value; }
		}
		[RentaRo_Property(Title= "Valeur pivot déclarée de la puissance absorbée des machines en chauffage lorsqu’il n’y a pas de performance certifiée ou justifiée", Unit="kW", Value ="0", Min="0")]
		public double Val_Pabs_Ch
		{
			get { return Generateur_Thermo_DS.Val_Pabs_Ch; }
			set { Generateur_Thermo_DS.Val_Pabs_Ch = value; }
		}


		[RentaRo_Group("Températures limites de fonctionnement")]
		[RentaRo_Property(Title="Arrêt de la machine dû aux limites des températures des sources en Chauffage", Value ="1")]
		public E_Lim_T Lim_Theta_Ch
		{
			get { return Generateur_Thermo_DS.Lim_Theta_Ch; }
			set { Generateur_Thermo_DS.Lim_Theta_Ch = value; }
		}
		/// <summary>
		/// This downstream maximum declares Min 0, while Theta_Min_Am_Ch below declares no Min,
		/// leaving room for upstream limits below 0 °C.
		/// </summary>
		[RentaRo_Property(Title="Température maximale aval au delà de laquelle la machine ne peut plus fonctionner en Chauffage", Unit="°C", Value ="0", Min="0")]
		public double Theta_Max_Av_Ch
		{
			get { return Generateur_Thermo_DS.Theta_Max_Av_Ch; }
			set { Generateur_Thermo_DS.Theta_Max_Av_Ch = value; }
		}
		[RentaRo_Property(Title="Température minimale amont en-dessous de laquelle la machine ne peut plus fonctionner en Chauffage", Unit="°C", Value ="0")]
		public double Theta_Min_Am_Ch
		{
			get { return Generateur_Thermo_DS.Theta_Min_Am_Ch; }
			set { Generateur_Thermo_DS.Theta_Min_Am_Ch = value; }
		}
		
		/// <summary>
		/// Hot-water counterpart of the heating block above; each property forwards to the
		/// generator's Ecs member of the same name.
		/// </summary>
		[RentaRo_Group("Performances à pleine charge")]
		[RentaRo_Property(Title="Statut des données concernant l'existance des valeurs de performance certifiées ou mesurées en Ecs", Value ="1")]
		public E_Existe_Valeur_Certifiee Statut_Donnee_Ecs 
		{
			get {return Generateur_Thermo_DS.Statut_Donnee_Ecs ; }
			set { Generateur_Thermo_DS.Statut_Donnee_Ecs  = value ; }
		}
		
		[RentaRo_Property(Title="Valeurs des températures aval pour la machine air/eau en fonctionnement d'Ecs", Value ="1")]
		public E_Temperatures_Aval_Air_Eau_Ecs Theta_Aval_Air_Eau_Ecs
		{
			get { return Generateur_Thermo_DS.Theta_Aval_Air_Eau_Ecs; }
			set { Generateur_Thermo_DS.Theta_Aval_Air_Eau_Ecs = value; }
		}
		[RentaRo_Property(Title="Valeurs des températures amont pour la machine air /eau en fonctionnement d'Ecs", Value ="1")]
		public E_Temperatures_Amont_Air_Eau_Ecs Theta_Amont_Air_Eau_Ecs
		{
			get { return Generateur_Thermo_DS.Theta_Amont_Air_Eau_Ecs; }
			set { Generateur_Thermo_DS.Theta_Amont_Air_Eau_Ecs = value; }
		}
		[RentaRo_Property(Title="Valeurs des températures aval pour la machine eau de nappe/eau  en fonctionnement d'Ecs", Value ="1")]
		public E_Temperatures_Aval_Eau_De_Nappe_Eau_Ecs Theta_Aval_Eau_De_Nappe_Eau_Ecs
		{
			get { return Generateur_Thermo_DS.Theta_Aval_Eau_De_Nappe_Eau_Ecs; }
			set { Generateur_Thermo_DS.Theta_Aval_Eau_De_Nappe_Eau_Ecs = value; }
		}
		[RentaRo_Property(Title="Valeurs des températures amont pour la machine eau de nappe/eau  en fonctionnement d'Ecs", Value ="1")]
		public E_Temperatures_Amont_Eau_De_Nappe_Eau_Ecs Theta_Amont_Eau_De_Nappe_Eau_Ecs
		{
			get { return Generateur_Thermo_DS.Theta_Amont_Eau_De_Nappe_Eau_Ecs; }
			set { Generateur_Thermo_DS.Theta_Amont_Eau_De_Nappe_Eau_Ecs = value; }
		}
		[RentaRo_Property(Title="Valeurs des températures aval pour la machine eau glycolée/eau en fonctionnement Ecs", Value ="1")]
		public E_Temperatures_Aval_Eau_Glycolee_Eau_Ecs Theta_Aval_Eau_Glycolee_Eau_Ecs
		{
			get { return Generateur_Thermo_DS.Theta_Aval_Eau_Glycolee_Eau_Ecs; }
			set { Generateur_Thermo_DS.Theta_Aval_Eau_Glycolee_Eau_Ecs = value; }
		}
		[RentaRo_Property(Title="Valeurs des températures amont pour la machine eau glycolée/eau en fonctionnement Ecs", Value ="1")]
		public E_Temperatures_Amont_Eau_Glycolee_Eau_Ecs Theta_Amont_Eau_Glycolee_Eau_Ecs
		{
			get { return Generateur_Thermo_DS.Theta_Amont_Eau_Glycolee_Eau_Ecs; }
			set { Generateur_Thermo_DS.Theta_Amont_Eau_Glycolee_Eau_Ecs = value; }
		}
		
		[RentaRo_Property(Title="Valeurs des températures aval", Value ="1")]
        public E_Temperatures_Aval_Sol_Eau_Ecs Theta_Aval_Sol_Eau_Ecs
		{
			get { return Generateur_Thermo_DS.Theta_Aval_Sol_Eau_Ecs; }
			set { Generateur_Thermo_DS.Theta_Aval_Sol_Eau_Ecs = value; }
		}
		[RentaRo_Property(Title="Valeurs des températures amont", Value ="1")]
		public E_Temperatures_Amont_Sol_Eau_Ecs Theta_Amont_Sol_Eau_Ecs
		{
			get { return Generateur_Thermo_DS.Theta_Amont_Sol_Eau_Ecs; }
			set { Generateur_Thermo_DS.Theta_Amont_Sol_Eau_Ecs = value; }
		}
		/// <summary>
		/// The Ecs matrices follow the heating pattern. Each double[,] is marked XmlIgnore and
		/// paired with a string DTO property that persists it under the matrix's own element name.
		/// </summary>
		[XmlIgnore]
		[RentaRo_Property(Title="Matrice des performances (COP ou EER) en ECS", Value ="0", Min="0")]
		[RentaRo_Matrix(IsColored = true)]
		public double[,] Performance_Ecs
		{
			get { return Generateur_Thermo_DS.Performance_Ecs; }
			set { Generateur_Thermo_DS.Performance_Ecs = value; }
		}
		[XmlElement("Performance_Ecs")]
		[Browsable(false)]
		[EditorBrowsable(EditorBrowsableState.Never)]
		public string Performance_DTO_Ecs
		{
			get
			{
				return new Outils_Data().ConvertDouble2DArrayToString(Performance_Ecs);
			}
			set
			{
				Performance_Ecs = new Outils_Data().ConvertStringToDouble2DArray(value);
			}
		}

		[XmlIgnore]
		[RentaRo_Property(Title="Matrice des puissances absorbées à pleine charge en Ecs", Unit="kW", Value ="0", Min="0")]
		[RentaRo_Matrix(IsColored = true)]
		public double[,] Pabs_Ecs
		{
			get { return Generateur_Thermo_DS.Pabs_Ecs; }
			set { Generateur_Thermo_DS.Pabs_Ecs = value; }
		}
		[XmlElement("Pabs_Ecs")]
		[Browsable(false)]
		[EditorBrowsable(EditorBrowsableState.Never)]
		public string Pabs_DTO_Ecs
		{
			get
			{
				return new Outils_Data().ConvertDouble2DArrayToString(Pabs_Ecs);
			}
			set
			{
				Pabs_Ecs = new Outils_Data().ConvertStringToDouble2DArray(value);
			}
		}
		/// <summary>
		/// Declared bounds 0 to 2, as for COR_Ch, and persisted as a string through COR_DTO_Ecs.
		/// </summary>
		[XmlIgnore]
		[RentaRo_Property(Title="Matrice des indiateurs de certification (1) ou de justification (2) en ecs.", Value ="0", Min="0", Max="2")]
		[RentaRo_Matrix(IsColored = true)]
		public double[,] COR_Ecs
		{
			get { return Generateur_Thermo_DS.COR_Ecs; }
			set { Generateur_Thermo_DS.COR_Ecs = value; }
		}
		[XmlElement("COR_Ecs")]
		[Browsable(false)]
		[EditorBrowsable(EditorBrowsableState.Never)]
		public string COR_DTO_Ecs
		{
			get
			{
				return new Outils_Data().ConvertDouble2DArrayToString(COR_Ecs);
			}
			set
			{
				COR_Ecs = new Outils_Data().ConvertStringToDouble2DArray(value);
			}
		}

		/// <summary>
		/// Ecs counterpart of Statut_Val_Pivot_Ch; it pairs with Val_Cop_Ecs and Val_Pabs_Ecs
		/// below, which this class stores without using.
		/// </summary>
		[RentaRo_Property(Title="Statut de la valeur pivot en Ecs, 1: valeur déclarée, 2: valeur par défaut", Value ="1")]
		public RT_Valeur_Declaree_Defaut Statut_Val_Pivot_Ecs
		{
			get {return Generateur_Thermo_DS.Statut_Val_Pivot_Ecs ; }
			set { Generateur_Thermo_DS.Statut_Val_Pivot_Ecs  = value ; }
		}

		[RentaRo_Property(Title= "Valeur pivot déclarée de la performance (COP ou EER) en ecs  des machines lorsqu’il n’y a pas de performance certifiée ou justifiée", Value ="0", Min="0")]
		public double Val_Cop_Ecs
		{
			get { return Generateur_Thermo_DS.Val_Cop_Ecs; }
			set { Generateur_Thermo_DS.Val_Cop_Ecs = value; }
		}
		[RentaRo_Property(Title= "Valeur pivot déclarée de la puissance absorbée des machines en ecs lorsqu’il n’y a pas de performance certifiée ou justifiée", Unit="kW", Value ="0", Min="0")]
		public double Val_Pabs_Ecs
		{
			get { return Generateur_Thermo_DS.Val_Pabs_Ecs; }
			set { Generateur_Thermo_DS.Val_Pabs_Ecs = value; }
		}
	
		[RentaRo_Group("Températures limites de fonctionnement")]
		[RentaRo_Property(Title="Arrêt de la machine dû aux limites des températures des sources en ecs", Value ="1")]
		public E_Lim_T Lim_Theta_Ecs
		{
			get { return Generateur_Thermo_DS.Lim_Theta_Ecs; }
			set { Generateur_Thermo_DS.Lim_Theta_Ecs = value; }
		}
		[RentaRo_Property(Title="Température maximale aval au delà de laquelle la machine ne peut plus fonctionner en Ecs", Unit="°C", Value ="0", Min="0")]
		public double Theta_Max_Av_Ecs
		{
			get { return Generateur_Thermo_DS.Theta_Max_Av_Ecs; }
			set { Generateur_Thermo_DS.Theta_Max_Av_Ecs = value; }
		}
		[RentaRo_Property(Title="Température minimale amont en-dessous de laquelle la machine ne peut plus fonctionner en Ecs", Unit="°C", Value ="0")]
		public double Theta_Min_Am_Ecs
		{
			get { return Generateur_Thermo_DS.Theta_Min_Am_Ecs; }
			set { Generateur_Thermo_DS.Theta_Min_Am_Ecs = value; }
		}

		/// <summary>
		/// The part-load settings from here on exist only for heating (suffix Ch); this class
		/// declares no Ecs counterparts for them.
		/// </summary>
		[RentaRo_Group("Fonctionnement à charge réelle")]
		[RentaRo_Property(Title="Statut de la définition des performances à charge partielle", Value ="1")]
		public RT_Valeur_Declaree_Defaut Statut_Fonct_Part_Ch
		{
			get {return Generateur_Thermo_DS.Statut_Fonct_Part_Ch ; }
			set { Generateur_Thermo_DS.Statut_Fonct_Part_Ch  = value ; }
		}

		[RentaRo_Property(Title="Type de fonctionnement du compresseur", Value ="1")]
		public E_Fonctionnement_Compresseur Fonctionnement_Compresseur_Ch
		{
			get { return Generateur_Thermo_DS.Fonctionnement_Compresseur_Ch ; }
			set { Generateur_Thermo_DS.Fonctionnement_Compresseur_Ch  = value ; }
		}

		[RentaRo_Property(Title="Statut des valeurs utilisées pour paramétrer le fonctionnement continu", Value ="1")]
		public E_Valeur_Certifie_Justifiee_Defaut Statut_Fonctionnement_Continu_Ch
		{
			get {return Generateur_Thermo_DS.Statut_Fonctionnement_Continu_Ch ; }
			set { Generateur_Thermo_DS.Statut_Fonctionnement_Continu_Ch  = value ; }
		}

		/// <summary>
		/// Minimum load ratio for continuous operation, declared within 0 to 1: 0.3 means the
		/// compressor runs continuously down to 30 % load. CCP_LRcontmin_Ch below is the
		/// performance correction at that ratio, declared within 0 to 2.
		/// </summary>
		[RentaRo_Property(Title= "Taux minimal de charge en fonctionnement continu", Value ="0", Min="0", Max="1")]
		public double LRcontmin_Ch
		{
			get { return Generateur_Thermo_DS.LRcontmin_Ch; }
			set { Generateur_Thermo_DS.LRcontmin_Ch = value; }
		}
	
		[RentaRo_Property(Title= "Correction performance en fonction de la charge à LRcontmin", Value ="0", Min="0", Max="2")]
		public double CCP_LRcontmin_Ch
		{
			get { return Generateur_Thermo_DS.CCP_LRcontmin_Ch; }
			set { Generateur_Thermo_DS.CCP_LRcontmin_Ch = value; }
		}

		[RentaRo_Property(Title="Statut du Taux en Chauffage", Value ="0")]
		public E_Valeur_Certifie_Justifiee_Defaut Statut_Taux_Ch
		{
			get {return Generateur_Thermo_DS.Statut_Taux_Ch ; }
			set { Generateur_Thermo_DS.Statut_Taux_Ch  = value ; }
		}

		/// <summary>
		/// Share of auxiliary electrical power in total electrical power, declared between 0 and 1:
		/// 0.05 means the auxiliaries draw 5 % of the total. Statut_Taux_Ch above records the
		/// status of this share as a certified, justified or default value.
		/// </summary>
		[RentaRo_Property(Title="Part de la puissance électrique des auxiliaires dans la puissance électrique totale en Chauffage", Value ="0", Min="0", Max="1")]
		public double Taux_Ch
		{
			get { return Generateur_Thermo_DS.Taux_Ch; }
			set { Generateur_Thermo_DS.Taux_Ch = value; }
		}
		
		/// <summary>
		/// Heating emitter typology, held on the generator like every other value here. With no
		/// local state, reading right after writing returns what the generator stored.
		/// </summary>
		[RentaRo_Property(Title="Typologies du système d'émission pour le chaffage", Value ="1")]
		public E_Emetteur Typo_Emetteur_Ch
		{
			get { return Generateur_Thermo_DS.Typo_Emetteur_Ch; }
			set { Generateur_Thermo_DS.Typo_Emetteur_Ch = value; }
		}
		
	}
}
