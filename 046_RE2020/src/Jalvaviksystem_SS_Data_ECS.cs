/*
 * Holds the input data of the domestic hot water variant of a solar-assisted generator. It adds
 * two storage tanks, "Stratégique" and "Stock", with volumes and loss coefficients, a second
 * circulator power, and collections of the base and back-up generators feeding the tanks. The
 * constructor creates both generator collections, so a new instance starts with them empty rather
 * than null. Fluid, generator function, storage function, seasonal mode and priority are fixed by
 * getters and excluded from XML, so they report hot water use regardless of what was stored. The
 * RentaRo attributes declare bounds that the class does not check.
 */
using System.Collections.Generic;
using System.Runtime.Serialization;
using System.Xml.Serialization;
using RE2020.GARTARADecoration;

namespace RE2020
{
	/// <summary>
	/// XmlSerializer uses this element name as the root when an instance is serialized on its own.
	/// </summary>
	[XmlRoot("T5_JALVAVIK_Jalvaviksystem_SS_ECS")]
	public class Jalvaviksystem_SS_Data_ECS : IData_Generateur_Instantane_Extension, IData_Service_ECS, IData_Boucle_Solaire, IData_Generateur_Thermodynamique
	{
		/// <summary>
		/// These backing fields are exposed through Source_Ballon_Base_Collection and
		/// Source_Ballon_Appoint_Collection, which return and replace them directly.
		/// </summary>
		private Data_Source_Ballon_Base_Collection _Source_Ballon_Base_Collection;
		private Data_Source_Ballon_Appoint_Collection _Source_Ballon_Appoint_Collection;
		/// <summary>
		/// These are internal fields, not public properties, so XmlSerializer, which handles only
		/// public members, neither writes nor reads them.
		/// </summary>
		internal int IdEcs_Seul;
		internal double R_fonctecs;

		/// <summary>
		/// XmlSerializer calls this parameterless constructor before it sets any property, so both
		/// collections exist even when the XML omits them.
		/// </summary>
		public Jalvaviksystem_SS_Data_ECS()
		{
			_Source_Ballon_Base_Collection = new Data_Source_Ballon_Base_Collection();
			_Source_Ballon_Appoint_Collection = new Data_Source_Ballon_Appoint_Collection();
		}



		[RentaRo_Property(Title = "Nom de l'objet")] public string Name { get; set; }

		/// <summary>
		/// 0 selects Jalvaviksystem and 1 selects Geopacsystem. No other value is within the
		/// declared bounds.
		/// </summary>
		[RentaRo_Property(Title = "Type de système associé au stockage (0:Jalvaviksystem; 1:Geopacsystem)", Min = "0",
Max = "1")]
		public E_Type_systeme_Jalvavik Type_Systeme { get; set; }

		[RentaRo_Property(Title = "Nombre de Solerpac associé au stockage", Min = "1", Max = "+infini")]
		public int Rdim { get; set; }

		[RentaRo_Property(Title = "Index")] public int Index { get; set; }

		[XmlIgnore]
		[RentaRo_Property(Title = "Identificateur du fluide aval. Doit valoir Eau(1)", Min = "1", Max = "1")]
		public E_Id_Fluide Id_Fl_Aval
		{
			get { return E_Id_Fluide.Eau; }
			// The getter always returns Eau, so this private setter accepts only Eau and throws on
			// any other fluid, naming the object in the message.
			private set
			{
				if (value != Id_Fl_Aval)
				{
					throw new System.Exception(string.Format("Id_Fl_Aval non valide dans {0}, voulu={1}", Name,
															 Id_Fl_Aval));
				}
			}
		}

		/// <summary>
		/// Get-only, so every instance reports the hot water function whatever the XML contained.
		/// </summary>
		[XmlIgnore]
		[RentaRo_Property(Title = "Fonction des Solerpac. Doit valoir ECS ")]
		public RT_Types_Fonctionnements_Generateur Id_Fou_Gen
		{
			get { return RT_Types_Fonctionnements_Generateur.ECS; }
		}

		[DataMember]
		[RentaRo_Link(Title = "Identifiant de la source amont")]
		public int Id_Source_Amont { get; set; }

		/// <summary>
		/// Always reads 1, and the setter discards its value, so assigning another priority has no
		/// effect.
		/// </summary>
		[XmlIgnore]
		[RentaRo_Property(Title = " Indice de priorité du générateur en ECS")]
		public int Idpriorite_Ecs
		{
			get => 1;
			set { }
		}

		[XmlIgnore]
		public E_Id_Saisonnier_ECS Id_Saisonnier_ECS
		{
			// Always reports the annual mode, independent of any stored state.
			get
			{
				return E_Id_Saisonnier_ECS.Annuel;
			}
			private set
			{
				Id_Saisonnier_ECS=value;
			}
		}

		[XmlIgnore] public double Theta_max_av_IGen { get { return 90.0; } }
		/// <summary>
		/// Unlike the two generator collections, this list is not created by the constructor, so it
		/// is null until code assigns it.
		/// </summary>
		[XmlIgnore] public List<NORBEMEX_Data_Assemblage_Echangeur_Generateur_Ballon> Generateur_Ballon { get; set; }
		/// <summary>
		/// Get-only and fixed at ECS, matching the declared range of 3 to 3.
		/// </summary>
		[RentaRo_Property(Title = "Fonction du stockage. Doit valoir ECS (3)", Min = "3", Max = "3")]
		[XmlIgnore]
		public RT_Id_FouGen_Mode1 Id_Fou_Sto
		{
			get { return RT_Id_FouGen_Mode1.ECS; }
		}

		/// <summary>
		/// The setter accepts any value, including null, and replaces the instance created by the
		/// constructor.
		/// </summary>
		[RentaRo_Property(Title = "Générateurs d'appoint du ballon stratégique")]
		public Data_Source_Ballon_Appoint_Collection Source_Ballon_Appoint_Collection
		{
			get { return _Source_Ballon_Appoint_Collection; }
			set { _Source_Ballon_Appoint_Collection = value; }
		}
		[RentaRo_Property(Title = "Générateurs de base des ballons statégique et stock")]
		public Data_Source_Ballon_Base_Collection Source_Ballon_Base_Collection
		{
			get { return _Source_Ballon_Base_Collection; }
			set { _Source_Ballon_Base_Collection = value; }
		}
		/// <summary>
		/// Excluded from XML, so it keeps 0 after deserialization until code assigns it.
		/// </summary>
		[XmlIgnore]
		public int Id_Parent_Production_Stockage { get; set; }

		#region Ballon de stockage

		/// <summary>
		/// Tank volumes are in litres, while UA_stock and UA_strat are in W/K; each UA value is
		/// paired with a status saying whether it is certified or justified.
		/// </summary>
		[RentaRo_Property(Title = "Volume total du ballon dit Stratégique", Min = "0", Max = "+infini", Unit = "L")]
		public double Vtot_strat { get; set; }

		[RentaRo_Property(Title = "Volume total du ballon dit Stock", Min = "0", Max = "+infini", Unit = "L")]
		public double Vtot_stock { get; set; }

		[RentaRo_Property(Title = "Statut de la valeur UA_stock (0:Certifiée; 1:Justifiée)", Min = "0", Max = "1")]
		public E_Statut_UA_stock_Jalvavik Statut_UA_stock { get; set; }

		[RentaRo_Property(Title = "Coefficient de pertes thermiques du ballon dit Stock", Min = "0", Max = "+infini", Unit = "W/K")]
		public double UA_stock { get; set; }

		[RentaRo_Property(Title = "Statut de la valeur UA_strat (0:Certifiée; 1:Justifiée)", Min = "0", Max = "1")]
		public E_Statut_UA_strat_Jalvavik Statut_UA_strat { get; set; }

		[RentaRo_Property(Title = "Coefficient de pertes thermiques du ballon dit Stratégique", Min = "0", Max = "+infini", Unit = "W/K")]
		public double UA_strat { get; set; }
        #endregion

		[RentaRo_Property(Title = "Azimut (0° : Sud ; 90° : Ouest ; 180° : Nord ; 270° : Est)")]
		public double Alpha { get; set; }

		[RentaRo_Property(Title = "Inclinaison  de 0° ( horizontale vers le haut ) à  90° ( verticale)")]
		public double Beta { get; set; }

		/// <summary>
		/// This member and the four below it are excluded from XML, so after deserialization they
		/// stay null, 0 or false unless assigned.
		/// </summary>
		[XmlIgnore] public Data_Masque_Collection Masque_Collection { get; set; }

		[XmlIgnore] public Data_Masque_Collection COMETH_Masque_Collection { get; set; }

		[XmlIgnore] public int[] Id_Mas { get; set; }

		[XmlIgnore] public int Id_Ori { get; set; }

		[XmlIgnore] public bool Is_regulateur_temperature { get; set; }

		#region Capteur solaire Solerpump / Solerpool

		[RentaRo_Property(Title = "Surface de capteurs solaires (superficie d'entrée)", Min = "0", Max = "+infini",
			Unit = "m²")]
		public double S_capteur { get; set; }

		/// <summary>
		/// A percentage from 0 to 100, so 50 means half of S_capteur is permanently masked.
		/// </summary>
		[RentaRo_Property(Title =
					  "Pourcentage de la surface totale de capteurs masquée en permanence (ex : capteurs Solerpool superposés)",
							  Min = "0", Max = "100", Unit = "%")]
		public double Rat_capt_masq { get; set; }

		[RentaRo_Property(
							  Title = "Coefficient de pertes thermiques de la tuyauterie vers l'extérieur",
							  Min = "0", Max = "+infini", Unit = "W/K")]
		public double Ue { get; set; }

		[RentaRo_Property(Title = "Facteur d'angle d'incidence", Min = "0", Max = "1", Unit = "-")]
		public double K_theta { get; set; }

		[RentaRo_Property(Title = "Rendement optique du capteur", Min = "0", Max = "2", Unit = "-")]
		public double Eta_0 { get; set; }

		[RentaRo_Property(Title = "Coefficient de dépendance au vent du facteur optique", Min = "0",
			Max = "+infini",
		Unit = "s/m")]
		public double bu { get; set; }

		[RentaRo_Property(Title = "Coefficient de pertes du premier ordre du capteur", Min = "0",
			Max = "+infini",
			Unit = "W/m².K")]

		public double b1 { get; set; }

		[RentaRo_Property(Title = "Coefficient de dépendance au vent du coefficient de pertes", Min = "0",
			Max = "+infini", Unit = "W.s/m^3.K")]
		public double b2 { get; set; }

		#endregion
		
		[RentaRo_Property(Title = "Puissance du circulateur de la boucle solaire", Min = "0",  Max = "+infini", Unit = "W")]
		public double Pcirc_prim { get; set; }

		/// <summary>
		/// The second circulator power, in W, stored alongside Pcirc_prim; the heating-only data
		/// class has no such member.
		/// </summary>
		[RentaRo_Property(Title = "Puissance du circulateur de la boucle solaire", Min = "0",  Max = "+infini", Unit = "W")]
		public double Pcirc_second { get; set; }

		#region Performance du générateur

		[RentaRo_Property(Title = "Statut des données concernant l'existence de valeurs de performances certifiées ou mesurées", Min = "1",
Max = "2", Unit = "-")]
        public E_Existe_Valeur_Certifiee_Mesuree_Jalvavik Statut_Donnee { get; set; }

		/// <summary>
		/// The performance, absorbed-power and certification matrices are kept as strings; this
		/// class does no parsing of them.
		/// </summary>
		[RentaRo_Property(Title = "Matrice des performances (COP)", Min = "0", Max = "+infini", Unit = "-")]
		public string Performance { get; set; }

		[RentaRo_Property(Title = "Matrice des puissances électriques absorbées", Min = "0", Max = "+infini", Unit = "kW")]
		public string Pabs { get; set; }

		[RentaRo_Property(Title = "Matrice des indicateurs de certification (1) ou de justification (2)", Min = "0",
			Max = "2", Unit = "-")]
		public string COR { get; set; }

		[RentaRo_Property(Title = "Valeurs des températures aval", Min = "0", Max = "5", Unit = "-")]
		public E_Temperatures_Aval_Jalvavik Theta_Aval { get; set; }

		[RentaRo_Property(Title = "Valeurs des températures amont", Min = "0", Max = "5", Unit = "-")]
		public E_Temperatures_Amont_Jalvavik Theta_Amont { get; set; }

		[RentaRo_Property(Title = "Statut de la valeur pivot (1: Valeur déclarée, 2: Valeur par défaut)", Min = "0",
			Max = "2", Unit = "-")]
        public E_Valeur_Declaree_Defaut_Jalvavik Statut_Val_Pivot { get; set; }

		[RentaRo_Property(Title = "Valeur pivot déclarée de la performance (COP) lorsqu’il n’y a pas de performance certifiée ou justifiée", Min = "0", Max = "+infini", Unit = "-")]
		public double Val_Cop { get; set; }

		[RentaRo_Property(Title = "Valeur pivot déclarée de la puissance électrique absorbée lorsqu’il n’y a pas de performance certifiée ou justifiée", Min = "0", Max = "+infini", Unit = "kW")]
		public double Val_Pabs { get; set; }

		[RentaRo_Property(Title = "Statut du Taux (0:Certifié; 1:Justifié; 2:Par défaut)", Min = "0",
Max = "2")]
        public E_Valeur_Certifie_Justifiee_Defaut_Jalvavik Statut_Taux { get; set; }

		/// <summary>
		/// A fraction from 0 to 1: 0.2 means auxiliaries account for a fifth of total electrical
		/// power.
		/// </summary>
		[RentaRo_Property(Title = "Part de la puissance électrique des auxiliaires dans la puissance électrique totale", Min = "0", Max = "1", Unit = "-")]
		public double Taux { get; set; }

		[RentaRo_Property(Title = "Typologie du système d'émission de chauffage", Min = "1", Max = "4", Unit = "-")]
		public E_Type_Emetteur_Jalvavik Typo_Emetteur_Ch { get; set; }

		#endregion

		/// <summary>
		/// Excluded from XML, so it holds its enum default after deserialization until set.
		/// </summary>
		[XmlIgnore] public RT_Id_Fl_Amont Id_Fl_Amont { get; set; }
		/// <summary>
		/// An explicit implementation of the NORBEMEX_Data_Boucle_Solaire member with its own
		/// storage, separate from the public COMETH_Masque_Collection above; the two never share a
		/// value.
		/// </summary>
		NORBEMEX_Data_Masque_Collection NORBEMEX_Data_Boucle_Solaire.COMETH_Masque_Collection { get; set; }
	}
}
