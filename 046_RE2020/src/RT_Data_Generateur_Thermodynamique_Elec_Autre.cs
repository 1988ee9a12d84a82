using RE2020.GARTARADecoration;
using System.Runtime.Serialization;
using System.Xml.Serialization;

namespace RE2020
{
	/// <summary>
	/// Generateur thermodynamique to specifically calculate type Reversible heat pump
	/// no free cooling
	/// </summary>
	[DataContract]
	[KnownType(typeof(RT_Data_Generateur_Thermodynamique_Elec_Autre))]
	[XmlRoot("Generateur_Thermodynamique_Elec_Autre")]
	public class RT_Data_Generateur_Thermodynamique_Elec_Autre : RT_Data_Generateur, IRT_Data_Generateur_Instantane
	{

		#region Private attributes
		/// <summary>
		/// Rdim
		/// </summary>
		protected int m_Rdim;

		/// <summary>
		/// Indice de priorité en chauffage
		/// </summary>
		private int m_Idpriorite_Ch;
		/// <summary>
		/// Indice de priorité en froid
		/// </summary>
		private int m_Idpriorite_Fr;
		/// <summary>
		/// Id du groupe où est localisée la machine thermodynamique sur boucle d'eau
		/// </summary>
		private int m_Id_Groupe;
		/// <summary>
		/// Générateur thermo non réversible en chauffage
		/// </summary>
		private RT_Data_Generateur_Thermodynamique_Elec_NonReversible m_Generateur_Thermo_Chauffage;
		/// <summary>
		/// Générateur thermo non réversible en refroidissement
		/// </summary>
		private RT_Data_Generateur_Thermodynamique_Elec_NonReversible m_Generateur_Thermo_Refroidissement;
		/// <summary>
		/// Type de système thermodynamique
		/// </summary>
		private E_Systeme_Thermodynamique_Electrique_Reversible m_Sys_Thermo;
		#endregion

		#region Public properties
		/// <summary>
		/// Read from the heating half, with no setter. XmlIgnore keeps this derived value out of
		/// the XML, and it is not a DataMember either.
		/// </summary>
		[XmlIgnore]
		public PointPivot PositionValeurPivotCh { get { return m_Generateur_Thermo_Chauffage.PositionValeurPivot; } }
		/// <summary>
		/// Read from the cooling half, with no setter, and serialized by neither format.
		/// </summary>
		[XmlIgnore]
		public PointPivot PositionValeurPivotFr { get { return m_Generateur_Thermo_Refroidissement.PositionValeurPivot; } }

		/// <summary>
		/// Catégorie du générateur
		/// </summary>
		[DataMember]
		[RentaRo_Property(Title = "Catégorie du générateur", Value = "503")]
		public E_Cat_Gen_Thermo_Elec_Rev Cat_Gen
		{
			get
			{
				// Setting Cat_Gen writes both halves. The internal accessors, however, let other
				// code change either half directly. This check turns such a split into an
				// InputDataException instead of quietly returning the cooling value. Cat_Gen is a
				// DataMember, so a split also makes data-contract serialization throw here.
				if (m_Generateur_Thermo_Chauffage.Cat_Gen != m_Generateur_Thermo_Refroidissement.Cat_Gen)
				{
					throw new InputDataException("Les deux générateurs composant le générateurs thermodynamique reversible n'ont pas la même valeur de Cat_Gen", this);
				}
				// This cast needs E_Cat_Gen_Thermo_Elec_Rev and E_Generateur to share numeric
				// values. The setter casts the same number the other way.
				return (E_Cat_Gen_Thermo_Elec_Rev)m_Generateur_Thermo_Refroidissement.Cat_Gen;
			}

			set
			{
				// Both halves get the same value, which keeps the getter's equality check true.
				// Change the category only through this setter, or change both halves together.
				m_Generateur_Thermo_Chauffage.Cat_Gen = (E_Generateur)value;
				m_Generateur_Thermo_Refroidissement.Cat_Gen = (E_Generateur)value;
			}
		}
		/// <summary>
		/// The combined machine always reports both modes, while the constructor gives each half a
		/// single mode. This property has no setter and is not serialized.
		/// </summary>
		internal E_Id_FouGen_Mode8 Id_FouGen_Mod { get => E_Id_FouGen_Mode8.Chauffage_et_Refroidissement; }

		/// <summary>
		/// Indice de priorité en chauffage
		/// </summary>
		[DataMember]
		[RentaRo_Property(Title = "Indice de priorité en chauffage", Value = "1", Min = "1")]
		public int Idpriorite_Ch { get => m_Idpriorite_Ch; set => m_Idpriorite_Ch = value; }

		/// <summary>
		/// Indice de priorité en froid
		/// </summary>
		[DataMember]
		[RentaRo_Property(Title = "Indice de priorité en refroidissement", Value = "1", Min = "1")]
		public int Idpriorite_Fr { get => m_Idpriorite_Fr; set => m_Idpriorite_Fr = value; }

		/// <summary>
		/// Type de système thermodynamique
		/// </summary>
		[DataMember]
		[RentaRo_Property(Title = "Type de système thermodynamique", Value = "1")]
		public E_Systeme_Thermodynamique_Electrique_Reversible Sys_Thermo
		{
			// Returns the stored field, not a value read back from the halves. A heating or
			// cooling type changed directly on a half does not show here.
			get => m_Sys_Thermo;
			set
			{
				// The field is stored before the type is checked. After the exception below, the
				// getter returns the rejected value while both halves keep their earlier types.
				m_Sys_Thermo = value;
				// Each reversible type sets the heating type and the cooling type together. A new
				// member of E_Systeme_Thermodynamique_Electrique_Reversible needs its own branch
				// here, or the setter throws. Some cooling types cover two machines: the
				// glycol-water machine maps to Refroidisseurs_eau_eau_et_eau_glycolee_eau, and the
				// loop-water machine maps to Refroidisseurs_eau_air_et_eau_de_boucle_air.
				if (m_Sys_Thermo == E_Systeme_Thermodynamique_Electrique_Reversible.Machine_air_eau)
				{
					m_Generateur_Thermo_Chauffage.Sys_Thermo_Ch = E_Systeme_Thermodynamique_Chauffage.Pac_air_eau;
					m_Generateur_Thermo_Refroidissement.Sys_Thermo_Fr = E_Systeme_Thermodynamique_Refroidissement.Refroidisseurs_air_eau;
				}
				else if (m_Sys_Thermo == E_Systeme_Thermodynamique_Electrique_Reversible.Machine_air_exterieur_air_recycle)
				{
					m_Generateur_Thermo_Chauffage.Sys_Thermo_Ch = E_Systeme_Thermodynamique_Chauffage.Pac_air_exterieur_air_recycle;
					m_Generateur_Thermo_Refroidissement.Sys_Thermo_Fr = E_Systeme_Thermodynamique_Refroidissement.Refroidisseurs_air_exterieur_air_recycle;
				}
				else if (m_Sys_Thermo == E_Systeme_Thermodynamique_Electrique_Reversible.Machine_air_extrait_air_neuf)
				{
					m_Generateur_Thermo_Chauffage.Sys_Thermo_Ch = E_Systeme_Thermodynamique_Chauffage.Pac_air_extrait_air_neuf;
					m_Generateur_Thermo_Refroidissement.Sys_Thermo_Fr = E_Systeme_Thermodynamique_Refroidissement.Refroidisseurs_air_extrait_air_neuf;
				}
				else if (m_Sys_Thermo == E_Systeme_Thermodynamique_Electrique_Reversible.Machine_eau_glycolee_eau)
				{
					m_Generateur_Thermo_Chauffage.Sys_Thermo_Ch = E_Systeme_Thermodynamique_Chauffage.Pac_eau_glycolee_eau;
					m_Generateur_Thermo_Refroidissement.Sys_Thermo_Fr = E_Systeme_Thermodynamique_Refroidissement.Refroidisseurs_eau_eau_et_eau_glycolee_eau;
				}
				else if (m_Sys_Thermo == E_Systeme_Thermodynamique_Electrique_Reversible.Machine_eau_de_boucle_air)
				{
					m_Generateur_Thermo_Chauffage.Sys_Thermo_Ch = E_Systeme_Thermodynamique_Chauffage.Pac_eau_de_boucle_air;
					m_Generateur_Thermo_Refroidissement.Sys_Thermo_Fr = E_Systeme_Thermodynamique_Refroidissement.Refroidisseurs_eau_air_et_eau_de_boucle_air;
				}
				else if (m_Sys_Thermo == E_Systeme_Thermodynamique_Electrique_Reversible.Machine_eau_de_nappe_air)
				{
					m_Generateur_Thermo_Chauffage.Sys_Thermo_Ch = E_Systeme_Thermodynamique_Chauffage.Pac_eau_de_nappe_air;
					m_Generateur_Thermo_Refroidissement.Sys_Thermo_Fr = E_Systeme_Thermodynamique_Refroidissement.Refroidisseur_eau_de_nappe_air;

				}
				else if (m_Sys_Thermo == E_Systeme_Thermodynamique_Electrique_Reversible.Machine_eau_de_nappe_eau)
				{
					m_Generateur_Thermo_Chauffage.Sys_Thermo_Ch = E_Systeme_Thermodynamique_Chauffage.Pac_eau_de_nappe_eau;
					m_Generateur_Thermo_Refroidissement.Sys_Thermo_Fr = E_Systeme_Thermodynamique_Refroidissement.Refroidisseur_eau_de_nappe_eau;
				}
				else
				{
					// Every value not matched above ends here, including integers cast to the enum
					// that name no member.
					throw new InputDataException("Le type de machine thermodynamique reversible" + m_Sys_Thermo.ToString() + "n'est pas reconnu", this, "Sys_Thermo");
				}
			}
		}

		/// <summary>
		/// Rdim
		/// </summary>
		[DataMember]
		[RentaRo_Property(Title = "Nombre de générateurs identiques", Value = "1", Min = "1")]
		public override int Rdim
		{
			// Rdim is kept on this object only and is never passed on to either half.
			get { return m_Rdim; }
			set { m_Rdim = value; }
		}

		/// <summary>
		/// Id du groupe où est localisée la machine thermodynamique sur boucle d'eau.
		/// </summary>
		[RentaRo_Link(Title = "Groupe où est localisée la machine thermodynamique sur boucle d'eau", Link = "projet/batiment/zone/groupe")]
		public int Id_Groupe { get => m_Id_Groupe; set => m_Id_Groupe = value; }

		/// <summary>
		/// Identifian de la source amont du générateur en Chauffage
		/// </summary>
		[RentaRo_Group("Chauffage")]
		[RentaRo_Link(Title = "Identifiant de la source amont utilisée en chauffage", Link = "projet/generation/source_amont")]
		public int Id_Source_Amont_Ch { get => m_Generateur_Thermo_Chauffage.Id_Source_Amont; set => m_Generateur_Thermo_Chauffage.Id_Source_Amont = value; }

		/// <summary>
		/// Statut des données concernant l'existance des valeurs de performance certifiées ou mesurées
		/// </summary>
		[RentaRo_Group("Performances à pleine charge")]
		[DataMember]
		[RentaRo_Property(
			Title = "Statut des données concernant l'existance des valeurs de performance certifiées ou mesurées en chauffage",
			Value = "1",
			Min = "1",
			Max = "2")]
		public E_Existe_Valeur_Certifiee Statut_Donnee_Ch { get => m_Generateur_Thermo_Chauffage.Statut_Donnee; set => m_Generateur_Thermo_Chauffage.Statut_Donnee = value; }

		/// <summary>
		/// Statut des données concernant le paramétre Theta aval
		/// </summary>
		[DataMember]
		[RentaRo_Property(Title = "Valeurs des températures aval", Value = "1")]
		public E_Temperatures_Aval_Air_Eau_Ch Theta_Aval_Air_Eau_Ch
		{
			// This property and the Theta properties that follow, up to
			// Theta_Amont_Eau_Glycolee_Eau, hold no state here; they read and write the heating
			// half. Values for machine types other than the current Sys_Thermo stay stored and are
			// serialized as well.
			get { return m_Generateur_Thermo_Chauffage.Theta_Aval_Air_Eau_Ch; }

			set { m_Generateur_Thermo_Chauffage.Theta_Aval_Air_Eau_Ch = value; }
		}

		/// <summary>
		/// Statut des données concernant le paramétre Theta amont
		/// </summary>
		[DataMember]
		[RentaRo_Property(Title = "Valeurs des températures amont", Value = "1")]
		public E_Temperatures_Amont_Air_Eau_Ch Theta_Amont_Air_Eau_Ch
		{
			get { return m_Generateur_Thermo_Chauffage.Theta_Amont_Air_Eau_Ch; }
			set { m_Generateur_Thermo_Chauffage.Theta_Amont_Air_Eau_Ch = value; }
		}

		/// <summary>
		/// Statut des données concernant le paramétre Theta aval pour la machine air extrait /air recyclé
		/// </summary>
		[DataMember]
		[RentaRo_Property(Title = "Valeurs des températures aval pour la machine air extrait /air recyclé en fonctionnement chauffage", Value = "1")]
		public E_Temperatures_Aval_Air_Extrait_Air_Recycle Theta_Aval_Air_Exterieur_Air_Recycle
		{
			get { return m_Generateur_Thermo_Chauffage.Theta_Aval_Air_Exterieur_Air_Recycle; }

			set { m_Generateur_Thermo_Chauffage.Theta_Aval_Air_Exterieur_Air_Recycle = value; }
		}

		/// <summary>
		/// Statut des données concernant le paramétre Theta amont
		/// </summary>
		[DataMember]
		[RentaRo_Property(Title = "Valeurs des températures amont pour la machine air extrait /air recyclé  en fonctionnement chauffage", Value = "1")]
		public E_Temperatures_Amont_Air_Extrait_Air_Recycle Theta_Amont_Air_Exterieur_Air_Recycle
		{
			get { return m_Generateur_Thermo_Chauffage.Theta_Amont_Air_Exterieur_Air_Recycle; }
			set { m_Generateur_Thermo_Chauffage.Theta_Amont_Air_Exterieur_Air_Recycle = value; }
		}

		/// <summary>
		/// Statut des données concernant le paramétre Theta aval pour la machine air extrait /air neuf
		/// </summary>
		[DataMember]
		[RentaRo_Property(Title = "Valeurs des températures aval pour la machine air extrait /air neuf en fonctionnement chauffage", Value = "1")]
		public E_Temperatures_Aval_Air_Extrait_Air_Neuf Theta_Aval_Air_Extrait_Air_Neuf
		{
			get { return m_Generateur_Thermo_Chauffage.Theta_Aval_Air_Extrait_Air_Neuf; }

			set { m_Generateur_Thermo_Chauffage.Theta_Aval_Air_Extrait_Air_Neuf = value; }
		}

		/// <summary>
		/// Statut des données concernant le paramétre Theta amont
		/// </summary>
		[DataMember]
		[RentaRo_Property(Title = "Valeurs des températures amont pour la machine air extrait /air neuf  en fonctionnement chauffage", Value = "1")]
		public E_Temperatures_Amont_Air_Extrait_Air_Neuf Theta_Amont_Air_Extrait_Air_Neuf
		{
			get { return m_Generateur_Thermo_Chauffage.Theta_Amont_Air_Extrait_Air_Neuf; }
			set { m_Generateur_Thermo_Chauffage.Theta_Amont_Air_Extrait_Air_Neuf = value; }
		}

		/// <summary>
		/// Statut des données concernant le paramétre Theta aval pour la machine eau de nappe /air
		/// </summary>
		[DataMember]
		[RentaRo_Property(Title = "Valeurs des températures aval pour la machine eau de nappe /air en fonctionnement chauffage", Value = "1")]
		public E_Temperatures_Aval_Eau_De_Nappe_Air Theta_Aval_Eau_De_Nappe_Air
		{
			get { return m_Generateur_Thermo_Chauffage.Theta_Aval_Eau_De_Nappe_Air; }

			set { m_Generateur_Thermo_Chauffage.Theta_Aval_Eau_De_Nappe_Air = value; }
		}

		/// <summary>
		/// Statut des données concernant le paramétre Theta aval pour la machine eau de nappe /eau
		/// </summary>
		[DataMember]
		[RentaRo_Property(Title = "Valeurs des températures aval pour la machine eau de nappe /eau en fonctionnement chauffage", Value = "1")]
		public E_Temperatures_Aval_Eau_De_Nappe_Eau Theta_Aval_Eau_De_Nappe_Eau
		{
			get { return m_Generateur_Thermo_Chauffage.Theta_Aval_Eau_De_Nappe_Eau; }

			set { m_Generateur_Thermo_Chauffage.Theta_Aval_Eau_De_Nappe_Eau = value; }
		}

		/// <summary>
		/// Statut des données concernant le paramétre Theta amont pour la machine eau de nappe /air
		/// </summary>
		[DataMember]
		[RentaRo_Property(Title = "Valeurs des températures aval pour la machine eau de nappe /air en fonctionnement chauffage", Value = "1")]
		public E_Temperatures_Amont_Eau_De_Nappe_Air Theta_Amont_Eau_De_Nappe_Air
		{
			get { return m_Generateur_Thermo_Chauffage.Theta_Amont_Eau_De_Nappe_Air; }
			set { m_Generateur_Thermo_Chauffage.Theta_Amont_Eau_De_Nappe_Air = value; }
		}

		/// <summary>
		/// Statut des données concernant le paramétre Theta amont pour la machine eau de nappe /eau
		/// </summary>
		[DataMember]
		[RentaRo_Property(Title = "Valeurs des températures amont pour la machine eau de nappe /eau en fonctionnement chauffage", Value = "1")]
		public E_Temperatures_Amont_Eau_De_Nappe_Eau Theta_Amont_Eau_De_Nappe_Eau
		{
			get { return m_Generateur_Thermo_Chauffage.Theta_Amont_Eau_De_Nappe_Eau; }
			set { m_Generateur_Thermo_Chauffage.Theta_Amont_Eau_De_Nappe_Eau = value; }
		}

		/// <summary>
		/// Statut des données concernant le paramétre Theta aval pour la machine eau de boucle /air
		/// </summary>
		[DataMember]
		[RentaRo_Property(Title = "Valeurs des températures aval pour la machine eau de boucle /air en fonctionnement chauffage", Value = "1")]
		public E_Temperatures_Aval_Eau_De_Boucle_Air Theta_Aval_Eau_De_Boucle_Air
		{
			get { return m_Generateur_Thermo_Chauffage.Theta_Aval_Eau_De_Boucle_Air; }

			set { m_Generateur_Thermo_Chauffage.Theta_Aval_Eau_De_Boucle_Air = value; }
		}

		/// <summary>
		/// Statut des données concernant le paramétre Theta amont pour la machine eau de boucle /air
		/// </summary>
		[DataMember]
		[RentaRo_Property(Title = "Valeurs des températures amont pour la machine eau de boucle /air en fonctionnement chauffage", Value = "1")]
		public E_Temperatures_Amont_Eau_De_Boucle_Air Theta_Amont_Eau_De_Boucle_Air
		{
			get { return m_Generateur_Thermo_Chauffage.Theta_Amont_Eau_De_Boucle_Air; }
			set { m_Generateur_Thermo_Chauffage.Theta_Amont_Eau_De_Boucle_Air = value; }
		}

		/// <summary>
		/// Statut des données concernant le paramétre Theta aval pour la machine eau glycolée /eau
		/// </summary>
		[DataMember]
		[RentaRo_Property(Title = "Valeurs des températures aval pour la machine eau glycolée /eau en fonctionnement chauffage", Value = "1")]
		public E_Temperatures_Aval_Eau_Glycolee_Eau Theta_Aval_Eau_Glycolee_Eau
		{
			get { return m_Generateur_Thermo_Chauffage.Theta_Aval_Eau_Glycolee_Eau; }

			set { m_Generateur_Thermo_Chauffage.Theta_Aval_Eau_Glycolee_Eau = value; }
		}

		/// <summary>
		/// Statut des données concernant le paramétre Theta amont
		/// </summary>
		[DataMember]
		[RentaRo_Property(Title = "Valeurs des températures amont pour la machine eau glycolé  /eau   en fonctionnement chauffage", Value = "1")]
		public E_Temperatures_Amont_Eau_Glycolee_Eau Theta_Amont_Eau_Glycolee_Eau
		{
			get { return m_Generateur_Thermo_Chauffage.Theta_Amont_Eau_Glycolee_Eau; }
			set { m_Generateur_Thermo_Chauffage.Theta_Amont_Eau_Glycolee_Eau = value; }
		}

		/// <summary>
		/// Matrice des COP de l'appareil
		/// </summary>
		/// <remarks>La dimension de la matrice est telle que col_COP= nb_co + 1
		/// les nb_co premières colonnes sont remplis par les différents COP déclarés en fonction de l’ordre des températures amont et l’avant dernière colonne est toujours remplie par le COP relatif à la température amont la plus basse.la dernière colonne  contient la valeur du COP délivré par la machine en conditions
		///nominales(TAval, nominale, TAmont,nominale)</remarks>
		[XmlIgnore]
		[DataMember]
		[RentaRo_Property(Title = "Matrice des COP", Min = "0")]
		[RentaRo_Matrix(IsColored = true)]
		public double[,] COP
		{
			// COP and EER both map to a property named Performance, COP on the heating half and
			// EER on the cooling half.
			get => m_Generateur_Thermo_Chauffage.Performance;
			set => m_Generateur_Thermo_Chauffage.Performance = value;
		}

		/// <summary>
		/// Wrapper of property COP only for DTO
		/// </summary>
		/// <remarks>This property shouldnt be used except in DTO control!</remarks>
		[XmlElement("COP")]
		[System.ComponentModel.Browsable(false)]
		[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
		public string COP_DTO
		{
			// XmlSerializer cannot write a double[,], so COP carries XmlIgnore and this string is
			// written under the element name "COP" in its place. Each read builds a new string,
			// and each write replaces the whole matrix. No single cell can be changed through this
			// property.
			get { return new Outils_Data().ConvertDouble2DArrayToString(COP); }
			set { COP = new Outils_Data().ConvertStringToDouble2DArray(value); }
		}

		/// <summary>
		/// Matrice des puissances absorbées à pleine charge
		/// </summary>
		[XmlIgnore]
		[DataMember]
		[RentaRo_Property(Title = "Matrice des puissances absorbées à pleine charge", Unit = "kW", Min = "0")]
		[RentaRo_Matrix(IsColored = true)]
		public double[,] Pabs_Ch
		{
			get => m_Generateur_Thermo_Chauffage.Pabs;
			set => m_Generateur_Thermo_Chauffage.Pabs = value;
		}

		/// <summary>
		/// Wrapper of property Pabs_Ch only for DTO
		/// </summary>
		/// <remarks>This property shouldnt be used except in DTO control!</remarks>
		[XmlElement("Pabs_Ch")]
		[System.ComponentModel.Browsable(false)]
		[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
		public string Pabs_Ch_DTO
		{
			// Same string round trip as COP_DTO, under the element name "Pabs_Ch".
			get { return new Outils_Data().ConvertDouble2DArrayToString(Pabs_Ch); }
			set { Pabs_Ch = new Outils_Data().ConvertStringToDouble2DArray(value); }
		}

		/// <summary>
		/// Matrice des indiateurs de certification (1) ou de justification (2), pour le chauffage
		/// </summary>
		[XmlIgnore]
		[DataMember]
		[RentaRo_Property(Title = "Matrice des indiateurs de certification (1) ou de justification (2), pour le chauffage", Unit = "-", Min = "0", Max = "2")]
		[RentaRo_Matrix(IsColored = true)]
		public double[,] COR_Ch
		{
			// The indicator codes are kept as doubles in a matrix, like COP. The attribute limits
			// each cell to 0 to 2.
			get => m_Generateur_Thermo_Chauffage.COR;
			set => m_Generateur_Thermo_Chauffage.COR = value;
		}

		/// <summary>
		/// Wrapper of property COR_Ch only for DTO
		/// </summary>
		/// <remarks>This property shouldnt be used except in DTO control!</remarks>
		[XmlElement("COR_Ch")]
		[System.ComponentModel.Browsable(false)]
		[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
		public string COR_Ch_DTO
		{
			// Same string round trip as COP_DTO, under the element name "COR_Ch".
			get { return new Outils_Data().ConvertDouble2DArrayToString(COR_Ch); }
			set { COR_Ch = new Outils_Data().ConvertStringToDouble2DArray(value); }
		}

		/// <summary>
		/// Statut de la valeur pivot. 1: valeur déclarée, 2: valeur par défaut
		/// </summary>
		[DataMember]
		[RentaRo_Property(Title = "Statut de la valeur pivot en chauffage. 1: valeur déclarée, 2: valeur par défaut", Value = "1")]
		public RT_Valeur_Declaree_Defaut Statut_Val_Pivot_Ch { get => m_Generateur_Thermo_Chauffage.Statut_Val_Pivot; set => m_Generateur_Thermo_Chauffage.Statut_Val_Pivot = value; }

		/// <summary>
		/// Valeur pivot déclarée du COP  des machines lorsqu’il n’y a pas de performance certifiée ou justifiée.
		/// </summary>
		[DataMember]
		[RentaRo_Property(Title = "Valeur pivot déclarée du COP  des machines lorsqu’il n’y a pas de performance certifiée ou justifiée", Unit = "-", Value = "0", Min = "0")]
		public double Val_Cop { get => m_Generateur_Thermo_Chauffage.Val_Cop; set => m_Generateur_Thermo_Chauffage.Val_Cop = value; }

		/// <summary>
		/// Valeur pivot déclarée de la puissance absorbée.
		/// </summary>
		[DataMember]
		[RentaRo_Property(Title = "Valeur pivot déclarée de la puissance absorbée  de la machine en chauffage lorsqu’il n’y a pas de performance certifiée ou justifiée", Unit = "kW", Value = "0", Min = "0")]
		public double Val_Pabs_Ch { get => m_Generateur_Thermo_Chauffage.Val_Pabs; set => m_Generateur_Thermo_Chauffage.Val_Pabs = value; }

		/// <summary>
		/// Arrêt de la machine dû aux limites des températures des sources
		/// </summary>
		[RentaRo_Group("Températures limites de fonctionnement")]
		[DataMember]
		[RentaRo_Property(Title = "Arrêt de la machine dû aux limites des températures des sources en chauffage", Value = "0")]
		public E_Lim_T Lim_Theta_Ch { get => m_Generateur_Thermo_Chauffage.Lim_Theta; set => m_Generateur_Thermo_Chauffage.Lim_Theta = value; }

		/// <summary>
		/// Température maximale  au delà de laquelle la machine ne peut plus fonctionner
		/// </summary>
		[DataMember]
		[RentaRo_Property(Title = "Température maximale aval au delà de laquelle la machine ne peut plus fonctionner", Unit = "°C", Value = "0", Min = "0")]
		public double Theta_Max_Av { get => m_Generateur_Thermo_Chauffage.Theta_Max_Av; set => m_Generateur_Thermo_Chauffage.Theta_Max_Av = value; }

		/// <summary>
		/// Température minimale en-dessous de laquelle la machine ne peut plus fonctionner.
		/// </summary>
		[DataMember]
		[RentaRo_Property(Title = "Température minimale amont en-dessous de laquelle la machine ne peut plus fonctionner", Unit = "°C", Value = "0")]
		public double Theta_Min_Am { get => m_Generateur_Thermo_Chauffage.Theta_Min_Am; set => m_Generateur_Thermo_Chauffage.Theta_Min_Am = value; }

		/// <summary>
	    /// Valeur déclaré et par défaut
	    /// </summary>
		[RentaRo_Group("Fonctionnement à charge réelle")]
		[DataMember]
		[RentaRo_Property(Title = "Valeurs déclarées et par défaut", Value = "1")]
		public RT_Valeur_Declaree_Defaut Valeur_Declaree_Defaut_Ch {
			// Kept on the heating half. The cooling half has its own value, set through
			// Valeur_Declaree_Defaut_Fr.
			get => m_Generateur_Thermo_Chauffage.Valeur_Declaree_Defaut;
			set => m_Generateur_Thermo_Chauffage.Valeur_Declaree_Defaut = value;
		}

		/// <summary>
		/// Type de fonctionnement du compresseur
		/// </summary>
		[DataMember]
		[RentaRo_Property(Title = "Type de fonctionnement du compresseur en chauffage", Value = "1")]
		public E_Fonctionnement_Compresseur Fonctionnement_Compresseur_Ch
		{
			// Compressor operation is set per half, so heating and cooling may use different
			// types.
			get => m_Generateur_Thermo_Chauffage.Fonctionnement_Compresseur;
			set => m_Generateur_Thermo_Chauffage.Fonctionnement_Compresseur = value;
		}

		/// <summary>
		/// Statut des valeurs utilisées pour paramétrer le fonctionnement continu 
		/// </summary>
		[DataMember]
		[RentaRo_Property(Title = "Statut des valeurs utilisées pour paramétrer le fonctionnement continu en mode chauffage", Value = "0")]
		public E_Valeur_Certifie_Justifiee_Defaut Statut_Fonctionnement_Continu_Ch
		{
			// Kept on the heating half. The cooling half's status is set through
			// Statut_Fonctionnement_Continu_Fr.
			get => m_Generateur_Thermo_Chauffage.Statut_Fonctionnement_Continu;
			set => m_Generateur_Thermo_Chauffage.Statut_Fonctionnement_Continu = value;
		}

		/// <summary>
		/// Taux minimal de charge en fonctionnement continu 
		/// </summary>
		[DataMember]
		[RentaRo_Property(Title = "Taux minimal de charge en fonctionnement continu en chauffage", Value = "0", Min = "0", Max = "1")]
		public double LRcontmin_Ch
		{
			// A load ratio between 0 and 1. A value of 0.3 means continuous operation down to 30 %
			// of full load. It is kept on the heating half.
			get => m_Generateur_Thermo_Chauffage.LRcontmin;
			set => m_Generateur_Thermo_Chauffage.LRcontmin = value;
		}

		/// <summary>
		/// Pairs with LRcontmin_Ch as the performance correction at that minimum load ratio. The
		/// attribute limits it to 0 to 2. It is kept on the heating half.
		/// </summary>
		[DataMember]
		[RentaRo_Property(Title = "Correction performance en fonction de la charge à LRcontmin en chauffage", Value = "0", Min = "0", Max = "2")]
		public double CCP_LRcontmin_Ch
		{
			get => m_Generateur_Thermo_Chauffage.CCP_LRcontmin;
			set => m_Generateur_Thermo_Chauffage.CCP_LRcontmin = value;
		}

		/// <summary>
		/// Statut du Taux au mode chauffage
		/// </summary>
		[DataMember]
		[RentaRo_Property(Title = "Statut du Taux au mode chauffage", Value = "0")]
		public E_Valeur_Certifie_Justifiee_Defaut Statut_Taux_Ch
		{
			// Kept on the heating half, next to the Taux value it goes with.
			get { return m_Generateur_Thermo_Chauffage.Statut_Taux; }
			set { m_Generateur_Thermo_Chauffage.Statut_Taux = value; }
		}

		/// <summary>
		/// A fraction of total electrical power. With 10 kW total and Taux_Ch = 0.15, the
		/// auxiliaries account for 1.5 kW and the remaining 8.5 kW is everything else.
		/// </summary>
		[DataMember]
		[RentaRo_Property(Title = "Part de la puissance électrique des auxiliaires dans la puissance électrique totale en chauffage",
			Value = "0",
			Min = "0",
			Max = "1")]
		public double Taux_Ch
		{
			get
			{
				return m_Generateur_Thermo_Chauffage.Taux;
			}
			set
			{
				m_Generateur_Thermo_Chauffage.Taux = value;
			}
		}

		/// <summary>
		/// Typologie du système d'émission de chaud.
		/// </summary>
		[DataMember]
		[RentaRo_Property(Title = "Typologie du système d'émission de chaud", Value = "1")]
		public E_Emetteur Typo_Emetteur_Ch { get => m_Generateur_Thermo_Chauffage.Typo_Emetteur; set => m_Generateur_Thermo_Chauffage.Typo_Emetteur = value; }

		/// <summary>
		/// Info flux en amont en mode Chauffage.
		/// </summary>
		[XmlIgnore]
		public RT_Id_Fl_Amont Id_Fl_Amont_Ch
		{
			// Read-only and serialized by neither format, so nothing in this class sets it. The
			// value always comes from the heating half.
			get
			{
				return m_Generateur_Thermo_Chauffage.Id_Fl_Amont;
			}
		}

		/// <summary>
		/// Identifian de la source amont du générateur en Refroidissement.
		/// </summary>
		[RentaRo_Group("Refroidissement")]
		[RentaRo_Link(Title = "Identifiant de la source amont utilisée en Refroidissement", Link = "projet/generation/source_amont")]
		public int Id_Source_Amont_Fr { get => m_Generateur_Thermo_Refroidissement.Id_Source_Amont; set => m_Generateur_Thermo_Refroidissement.Id_Source_Amont = value; }

		/// <summary>
		/// Statut des données concernant l'existance des valeurs de performance certifiées ou mesurées
		/// </summary>
		[RentaRo_Group("Performances à pleine charge")]
		[DataMember]
		[RentaRo_Property(
			Title = "Statut des données concernant l'existance des valeurs de performance certifiées ou mesurées en Refroidissement",
			Value = "1",
			Min = "1",
			Max = "2")]
		public E_Existe_Valeur_Certifiee Statut_Donnee_Fr { get => m_Generateur_Thermo_Refroidissement.Statut_Donnee; set => m_Generateur_Thermo_Refroidissement.Statut_Donnee = value; }

		/// <summary>
		/// Statut des données concernant le paramétre Theta aval pour la machine air /eau
		/// </summary>
		[DataMember]
		[RentaRo_Property(Title = "Valeurs des températures aval pour la machine air /eau  en mode Refroidissement", Value = "1")]
		public E_Temperatures_Aval_Air_Eau_Fr Theta_Aval_Air_Eau_Fr
		{
			// This property and the Theta properties that follow, up to
			// Theta_Amont_Eau_De_Nappe_Eau_Fr, read and write the cooling half only. Each enum
			// here belongs to one cooling machine family.
			get { return m_Generateur_Thermo_Refroidissement.Theta_Aval_Air_Eau_Fr; }

			set { m_Generateur_Thermo_Refroidissement.Theta_Aval_Air_Eau_Fr = value; }
		}

		/// <summary>
		/// Statut des données concernant le paramétre Theta amont
		/// </summary>
		[DataMember]
		[RentaRo_Property(Title = "Valeurs des températures amont pour la machine air /eau  en mode Refroidissement", Value = "1")]
		public E_Temperatures_Amont_Air_Eau_Fr Theta_Amont_Air_Eau_Fr
		{
			get { return m_Generateur_Thermo_Refroidissement.Theta_Amont_Air_Eau_Fr; }
			set { m_Generateur_Thermo_Refroidissement.Theta_Amont_Air_Eau_Fr = value; }
		}

		/// <summary>
		/// Statut des données concernant le paramétre Theta aval pour la machine air exterieur/air recycle
		/// </summary>
		[DataMember]
		[RentaRo_Property(Title = "Valeurs des températures aval pour la machine air exterieur/air recycle en mode Refroidissement", Value = "1")]
		public E_Temperatures_Aval_Air_Exterieur_Air_Recycle_Fr Theta_Aval_Air_Exterieur_Air_Recycle_Fr
		{
			get { return m_Generateur_Thermo_Refroidissement.Theta_Aval_Air_Exterieur_Air_Recycle_Fr; }

			set { m_Generateur_Thermo_Refroidissement.Theta_Aval_Air_Exterieur_Air_Recycle_Fr = value; }
		}

		/// <summary>
		/// Statut des données concernant le paramétre Theta amont
		/// </summary>
		[DataMember]
		[RentaRo_Property(Title = "Valeurs des températures amont pour la machine air exterieur/air recycle  en mode Refroidissement", Value = "1")]
		public E_Temperatures_Amont_Air_Exterieur_Air_Recycle_Fr Theta_Amont_Air_Exterieur_Air_Recycle_Fr
		{
			get { return m_Generateur_Thermo_Refroidissement.Theta_Amont_Air_Exterieur_Air_Recycle_Fr; }
			set { m_Generateur_Thermo_Refroidissement.Theta_Amont_Air_Exterieur_Air_Recycle_Fr = value; }
		}

		/// <summary>
		/// Statut des données concernant le paramétre Theta aval pour la machine  eau / air et eau de boucle / air
		/// </summary>
		[DataMember]
		[RentaRo_Property(Title = "Valeurs des températures aval pour la machine  eau / air et eau de boucle / air  en mode Refroidissement", Value = "1")]
		public E_Temperatures_Aval_Eau_Air_Fr Theta_Aval_Eau_Air_Fr
		{
			get { return m_Generateur_Thermo_Refroidissement.Theta_Aval_Eau_Air_Fr; }

			set { m_Generateur_Thermo_Refroidissement.Theta_Aval_Eau_Air_Fr = value; }
		}

		/// <summary>
		/// Statut des données concernant le paramétre Theta amont
		/// </summary>
		[DataMember]
		[RentaRo_Property(Title = "Valeurs des températures amont pour la machine eau / air et eau de boucle / air en mode Refroidissement", Value = "1")]
		public E_Temperatures_Amont_Eau_Air_Fr Theta_Amont_Eau_Air_Fr
		{
			get { return m_Generateur_Thermo_Refroidissement.Theta_Amont_Eau_Air_Fr; }
			set { m_Generateur_Thermo_Refroidissement.Theta_Amont_Eau_Air_Fr = value; }
		}

		/// <summary>
		/// Statut des données concernant le paramétre Theta aval pour la machine eau / eau et eau glycolée / eau
		/// </summary>
		[DataMember]
		[RentaRo_Property(Title = "Valeurs des températures aval pour la machine eau / eau et eau glycolée / eau  en mode Refroidissement", Value = "1")]
		public E_Temperatures_Aval_Eau_Eau_Fr Theta_Aval_Eau_Eau_Fr
		{
			get { return m_Generateur_Thermo_Refroidissement.Theta_Aval_Eau_Eau_Fr; }

			set { m_Generateur_Thermo_Refroidissement.Theta_Aval_Eau_Eau_Fr = value; }
		}

		/// <summary>
		/// Statut des données concernant le paramétre Theta amont
		/// </summary>
		[DataMember]
		[RentaRo_Property(Title = "Valeurs des températures amont pour la machineeau / eau et eau glycolée / eau  en mode Refroidissement", Value = "1")]
		public E_Temperatures_Amont_Eau_Eau_Fr Theta_Amont_Eau_Eau_Fr
		{
			get { return m_Generateur_Thermo_Refroidissement.Theta_Amont_Eau_Eau_Fr; }
			set { m_Generateur_Thermo_Refroidissement.Theta_Amont_Eau_Eau_Fr = value; }
		}

		/// <summary>
		/// Statut des données concernant le paramétre Theta aval pour la machine air extrait / air neuf
		/// </summary>
		[DataMember]
		[RentaRo_Property(Title = "Valeurs des températures aval pour la machine air extrait / air neuf  en mode Refroidissement", Value = "1")]
		public E_Temperatures_Aval_Air_Extrait_Air_Neuf_Fr Theta_Aval_Air_Extrait_Air_Neuf_Fr
		{
			get { return m_Generateur_Thermo_Refroidissement.Theta_Aval_Air_Extrait_Air_Neuf_Fr; }

			set { m_Generateur_Thermo_Refroidissement.Theta_Aval_Air_Extrait_Air_Neuf_Fr = value; }
		}

		/// <summary>
		/// Statut des données concernant le paramétre Theta amont
		/// </summary>
		[DataMember]
		[RentaRo_Property(Title = "Valeurs des températures amont pour la machine air extrait / air neuf  en mode Refroidissement", Value = "1")]
		public E_Temperatures_Amont_Air_Extrait_Air_Neuf_Fr Theta_Amont_Air_Extrait_Air_Neuf_Fr
		{
			get { return m_Generateur_Thermo_Refroidissement.Theta_Amont_Air_Extrait_Air_Neuf_Fr; }
			set { m_Generateur_Thermo_Refroidissement.Theta_Amont_Air_Extrait_Air_Neuf_Fr = value; }
		}

		/// <summary>
		/// Statut des données concernant le paramétre Theta aval pour la machine eau de nappe / air
		/// </summary>
		[DataMember]
		[RentaRo_Property(Title = "Valeurs des températures aval pour la machine eau de nappe / air  en mode Refroidissement", Value = "1")]
		public E_Temperatures_Aval_Eau_De_Nappe_Air_Fr Theta_Aval_Eau_De_Nappe_Air_Fr
		{
			get { return m_Generateur_Thermo_Refroidissement.Theta_Aval_Eau_De_Nappe_Air_Fr; }

			set { m_Generateur_Thermo_Refroidissement.Theta_Aval_Eau_De_Nappe_Air_Fr = value; }
		}

		/// <summary>
		/// Statut des données concernant le paramétre Theta amont
		/// </summary>
		[DataMember]
		[RentaRo_Property(Title = "Valeurs des températures amont pour la machine eau de nappe / air  en mode Refroidissement", Value = "1")]
		public E_Temperatures_Amont_Eau_De_Nappe_Air_Fr Theta_Amont_Eau_De_Nappe_Air_Fr
		{
			get { return m_Generateur_Thermo_Refroidissement.Theta_Amont_Eau_De_Nappe_Air_Fr; }
			set { m_Generateur_Thermo_Refroidissement.Theta_Amont_Eau_De_Nappe_Air_Fr = value; }
		}

		/// <summary>
		/// Statut des données concernant le paramétre Theta aval pour la machine eau de nappe / eau
		/// </summary>
		[DataMember]
		[RentaRo_Property(Title = "Valeurs des températures aval pour la machine eau de nappe / eau  en mode Refroidissement", Value = "1")]
		public E_Temperatures_Aval_Eau_De_Nappe_Eau_Fr Theta_Aval_Eau_De_Nappe_Eau_Fr
		{
			get { return m_Generateur_Thermo_Refroidissement.Theta_Aval_Eau_De_Nappe_Eau_Fr; }

			set { m_Generateur_Thermo_Refroidissement.Theta_Aval_Eau_De_Nappe_Eau_Fr = value; }
		}

		/// <summary>
		/// Statut des données concernant le paramétre Theta amont
		/// </summary>
		[DataMember]
		[RentaRo_Property(Title = "Valeurs des températures amont pour la machine eau de nappe / eau  en mode Refroidissement", Value = "1")]
		public E_Temperatures_Amont_Eau_De_Nappe_Eau_Fr Theta_Amont_Eau_De_Nappe_Eau_Fr
		{
			get { return m_Generateur_Thermo_Refroidissement.Theta_Amont_Eau_De_Nappe_Eau_Fr; }
			set { m_Generateur_Thermo_Refroidissement.Theta_Amont_Eau_De_Nappe_Eau_Fr = value; }
		}

		/// <summary>
		/// Matrice des EER de l'appareil
		/// </summary>
		/// <remarks>La dimension de la matrice est telle que col_EER= nb_co + 1
		/// les nb_co premières colonnes sont remplis par les différents EER déclarés en fonction de l’ordre des températures amont et l’avant dernière colonne est toujours remplie par le EER relatif à la température amont la plus basse.la dernière colonne  contient la valeur du EER délivré par la machine en conditions
		///nominales(TAval, nominale, TAmont,nominale)</remarks>
		[XmlIgnore]
		[DataMember]
		[RentaRo_Property(Title = "Matrice des EER", Min = "0")]
		[RentaRo_Matrix(IsColored = true)]
		public double[,] EER
		{
			// EER is kept in the Performance property of the cooling half, the same property that
			// holds COP on the heating half.
			get => m_Generateur_Thermo_Refroidissement.Performance;
			set => m_Generateur_Thermo_Refroidissement.Performance = value;
		}

		/// <summary>
		/// Wrapper of property EER only for DTO
		/// </summary>
		/// <remarks>This property shouldnt be used except in DTO control!</remarks>
		[XmlElement("EER")]
		[System.ComponentModel.Browsable(false)]
		[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
		public string EER_DTO
		{
			// Same string round trip as COP_DTO, under the element name "EER", for the cooling
			// matrix.
			get { return new Outils_Data().ConvertDouble2DArrayToString(EER); }
			set { EER = new Outils_Data().ConvertStringToDouble2DArray(value); }
		}

		/// <summary>
		/// Matrice des puissances absorbées à pleine charge en mode refroidissement
		/// </summary>
		[XmlIgnore]
		[DataMember]
		[RentaRo_Property(Title = "Matrice des puissances absorbées à pleine charge", Unit = "kW", Min = "0")]
		[RentaRo_Matrix(IsColored = true)]
		public double[,] Pabs_Fr
		{
			get => m_Generateur_Thermo_Refroidissement.Pabs;
			set => m_Generateur_Thermo_Refroidissement.Pabs = value;
		}

		/// <summary>
		/// Wrapper of property Pabs_Fr only for DTO
		/// </summary>
		/// <remarks>This property shouldnt be used except in DTO control!</remarks>
		[XmlElement("Pabs_Fr")]
		[System.ComponentModel.Browsable(false)]
		[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
		public string Pabs_Fr_DTO
		{
			// Same string round trip as COP_DTO, under the element name "Pabs_Fr".
			get { return new Outils_Data().ConvertDouble2DArrayToString(Pabs_Fr); }
			set { Pabs_Fr = new Outils_Data().ConvertStringToDouble2DArray(value); }
		}

		/// <summary>
		/// Matrice des indiateurs de certification (1) ou de justification (2), pour le chauffage
		/// </summary>
		[XmlIgnore]
		[DataMember]
		[RentaRo_Property(Title = "Matrice des indiateurs de certification (1) ou de justification (2), pour le chauffage", Min = "0", Max = "2")]
		[RentaRo_Matrix(IsColored = true)]
		public double[,] COR_Fr
		{
			// Cooling-side indicator matrix, kept on the cooling half and limited to 0 to 2 like
			// COR_Ch.
			get => m_Generateur_Thermo_Refroidissement.COR;
			set => m_Generateur_Thermo_Refroidissement.COR = value;
		}

		/// <summary>
		/// Wrapper of property COR_Fr only for DTO
		/// </summary>
		/// <remarks>This property shouldnt be used except in DTO control!</remarks>
		[XmlElement("COR_Fr")]
		[System.ComponentModel.Browsable(false)]
		[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
		public string COR_Fr_DTO
		{
			// Same string round trip as COP_DTO, under the element name "COR_Fr".
			get { return new Outils_Data().ConvertDouble2DArrayToString(COR_Fr); }
			set { COR_Fr = new Outils_Data().ConvertStringToDouble2DArray(value); }
		}

		/// <summary>
		/// Statut de la valeur pivot. 1: valeur déclarée, 2: valeur par défaut
		/// </summary>
		[DataMember]
		[RentaRo_Property(Title = "Statut de la valeur pivot en chauffage. 1: valeur déclarée, 2: valeur par défaut", Value = "1")]
		public RT_Valeur_Declaree_Defaut Statut_Val_Pivot_Fr { get => m_Generateur_Thermo_Refroidissement.Statut_Val_Pivot; set => m_Generateur_Thermo_Refroidissement.Statut_Val_Pivot = value; }

		/// <summary>
		/// Valeur pivot déclarée de l'EER  des maFrines lorsqu’il n’y a pas de performance certifiée ou justifiée.
		/// </summary>
		[DataMember]
		[RentaRo_Property(Title = "Valeur pivot déclarée de l'EER  des maFrines lorsqu’il n’y a pas de performance certifiée ou justifiée", Value = "0", Min = "0")]
		public double Val_EER { get => m_Generateur_Thermo_Refroidissement.Val_Cop; set => m_Generateur_Thermo_Refroidissement.Val_Cop = value; }

		/// <summary>
		/// Valeur pivot déclarée de la puissance absorbée.
		/// </summary>
		[DataMember]
		[RentaRo_Property(Title = "Valeur pivot déclarée de la puissance absorbée  de la maFrine en chauffage lorsqu’il n’y a pas de performance certifiée ou justifiée", Unit = "kW", Value = "0", Min = "0")]
		public double Val_Pabs_Fr { get => m_Generateur_Thermo_Refroidissement.Val_Pabs; set => m_Generateur_Thermo_Refroidissement.Val_Pabs = value; }

		/// <summary>
		/// Arrêt de la machine dû aux limites des températures des sources
		/// </summary>
		[RentaRo_Group("Températures limites de fonctionnement")]
		[DataMember]
		[RentaRo_Property(Title = "Arrêt de la machine dû aux limites des températures des sources en refroidissement", Value = "0")]
		public E_Lim_T Lim_Theta_Fr { get => m_Generateur_Thermo_Refroidissement.Lim_Theta; set => m_Generateur_Thermo_Refroidissement.Lim_Theta = value; }

		/// <summary>
		/// Température maximale  amont en mode froid au dessus de laquelle la machine ne peut plus fonctionner
		/// </summary>
		[DataMember]
		[RentaRo_Property(Title = "Température maximale amont en mode froid au dessus de laquelle la machine ne peut plus fonctionner", Unit = "°C", Value = "0", Min = "0")]
		public double Theta_Max_Am { get => m_Generateur_Thermo_Refroidissement.Theta_Max_Am; set => m_Generateur_Thermo_Refroidissement.Theta_Max_Am = value; }

		/// <summary>
		/// Température minimale en-dessous de laquelle la machine ne peut plus fonctionner.
		/// </summary>
		[DataMember]
		[RentaRo_Property(Title = "Température minimale aval en mode froid en-dessous de laquelle la machine ne peut plus fonctionner", Unit = "°C", Value = "0")]
		public double Theta_Min_Av { get => m_Generateur_Thermo_Refroidissement.Theta_Min_Av; set => m_Generateur_Thermo_Refroidissement.Theta_Min_Av = value; }

		/// <summary>
	    /// Valeur déclaré et par défaut
	    /// </summary>
		[RentaRo_Group("Fonctionnement à charge réelle")]
		[DataMember]
		[RentaRo_Property(Title = "Valeurs déclarées et par défaut", Value = "1")]
		public RT_Valeur_Declaree_Defaut Valeur_Declaree_Defaut_Fr {
			// Kept on the cooling half, independent of Valeur_Declaree_Defaut_Ch.
			get => m_Generateur_Thermo_Refroidissement.Valeur_Declaree_Defaut;
			set => m_Generateur_Thermo_Refroidissement.Valeur_Declaree_Defaut = value;
		}

		/// <summary>
		/// Type de fonctionnement du compresseur
		/// </summary>
		[DataMember]
		[RentaRo_Property(Title = "Type de fonctionnement du compresseur en chauffage", Value = "1")]
		public E_Fonctionnement_Compresseur Fonctionnement_Compresseur_Fr
		{
			// Kept on the cooling half, independent of Fonctionnement_Compresseur_Ch.
			get => m_Generateur_Thermo_Refroidissement.Fonctionnement_Compresseur;
			set => m_Generateur_Thermo_Refroidissement.Fonctionnement_Compresseur = value;
		}

		/// <summary>
		/// Statut des valeurs utilisées pour paramétrer le fonctionnement continu 
		/// </summary>
		[DataMember]
		[RentaRo_Property(Title = "Statut des valeurs utilisées pour paramétrer le fonctionnement continu en mode refroidissement", Value = "0")]
		public E_Valeur_Certifie_Justifiee_Defaut Statut_Fonctionnement_Continu_Fr
		{
			// Kept on the cooling half, independent of Statut_Fonctionnement_Continu_Ch.
			get => m_Generateur_Thermo_Refroidissement.Statut_Fonctionnement_Continu;
			set => m_Generateur_Thermo_Refroidissement.Statut_Fonctionnement_Continu = value;
		}

		/// <summary>
		/// Taux minimal de charge en fonctionnement continu 
		/// </summary>
		[DataMember]
		[RentaRo_Property(Title = "Taux minimal de charge en fonctionnement continu en chauffage", Value = "0", Min = "0", Max = "1")]
		public double LRcontmin_Fr
		{
			// Minimum continuous load ratio of the cooling half, within the same 0 to 1 range as
			// LRcontmin_Ch.
			get => m_Generateur_Thermo_Refroidissement.LRcontmin;
			set => m_Generateur_Thermo_Refroidissement.LRcontmin = value;
		}

		/// <summary>
		/// Kept on the cooling half, paired with LRcontmin_Fr and limited to 0 to 2.
		/// </summary>
		[DataMember]
		[RentaRo_Property(Title = "Correction performance en fonction de la charge à LRcontmin en chauffage", Value = "0", Min = "0", Max = "2")]
		public double CCP_LRcontmin_Fr
		{
			get => m_Generateur_Thermo_Refroidissement.CCP_LRcontmin;
			set => m_Generateur_Thermo_Refroidissement.CCP_LRcontmin = value;
		}

		/// <summary>
		/// Statut du Taux au mode refroidissement
		/// </summary>
		[DataMember]
		[RentaRo_Property(Title = "Statut du Taux en mode refroidissement", Value = "0")]
		public E_Valeur_Certifie_Justifiee_Defaut Statut_Taux_Fr
		{
			// Kept on the cooling half, next to Taux_Fr.
			get { return m_Generateur_Thermo_Refroidissement.Statut_Taux; }
			set { m_Generateur_Thermo_Refroidissement.Statut_Taux = value; }
		}

		/// <summary>
		/// The same 0 to 1 fraction as Taux_Ch, applied to the cooling half. With 4 kW total and
		/// 0.25, the auxiliaries account for 1 kW.
		/// </summary>
		[DataMember]
		[RentaRo_Property(Title = "Part de la puissance électrique des auxiliaires dans la puissance électrique totale en chauffage",
			Value = "0",
			Min = "0",
			Max = "1")]
		public double Taux_Fr
		{
			get
			{
				return m_Generateur_Thermo_Refroidissement.Taux;
			}
			set
			{
				m_Generateur_Thermo_Refroidissement.Taux = value;
			}
		}

		/// <summary>
		/// Typologie du système d'émission de froid.
		/// </summary>
		[DataMember]
		[RentaRo_Property(Title = "Typologie du système d'émission de Fraud", Value = "1")]
		public E_Emetteur Typo_Emetteur_Fr { get => m_Generateur_Thermo_Refroidissement.Typo_Emetteur; set => m_Generateur_Thermo_Refroidissement.Typo_Emetteur = value; }
		#endregion Public properties

		#region Intern et hide properties

		/// <summary>
		/// Generateur thermodynamique non réversible en fonctionnement Chauffage
		/// </summary>
		[XmlIgnore]
		internal RT_Data_Generateur_Thermodynamique_Elec_NonReversible Generateur_Thermo_Chauffage { get => m_Generateur_Thermo_Chauffage; }

		/// <summary>
		/// Generateur thermodynamique non réversible en fonctionnement Refroidissement
		/// </summary>
		[XmlIgnore]
		internal RT_Data_Generateur_Thermodynamique_Elec_NonReversible Generateur_Thermo_Refroidissement { get => m_Generateur_Thermo_Refroidissement; }

		/// <summary>
		/// Info flux en amont en mode refroidissement.
		/// </summary>
		[XmlIgnore]
		public RT_Id_Fl_Amont Id_Fl_Amont_Fr
		{
			// Public even though it sits with the internal members. It reads the cooling half and
			// is not serialized.
			get
			{
				return m_Generateur_Thermo_Refroidissement.Id_Fl_Amont;
			}
		}
		#endregion;

		#region Constructor and destructor
		/// <summary>
		/// Constructor
		/// </summary>
		public RT_Data_Generateur_Thermodynamique_Elec_Autre()
		{
			// Every public property except Rdim, Idpriorite_Ch, Idpriorite_Fr and Id_Groupe goes
			// through these two halves, so they must exist before any setter runs. XmlSerializer
			// calls this parameterless constructor before it assigns elements. Each half gets one
			// mode of E_Id_FouGen_Mode7: heating here, cooling below.
			m_Generateur_Thermo_Chauffage = new RT_Data_Generateur_Thermodynamique_Elec_NonReversible()
			{
				Id_FouGen_Mod = E_Id_FouGen_Mode7.Chauffage
			};
			// The cooling half is a separate instance. Only Cat_Gen and Sys_Thermo write to both
			// halves. Every other property reads or writes exactly one of them.
			m_Generateur_Thermo_Refroidissement = new RT_Data_Generateur_Thermodynamique_Elec_NonReversible()
			{
				Id_FouGen_Mod = E_Id_FouGen_Mode7.Refroidissement
			};
		}
		#endregion

		/// <summary>
		/// Destructor
		/// </summary>
		~RT_Data_Generateur_Thermodynamique_Elec_Autre()
		{
			// Only this object's references are cleared. A half obtained earlier through the
			// internal accessors still refers to the same object.
			m_Generateur_Thermo_Chauffage = null;
			m_Generateur_Thermo_Refroidissement = null;
		}
	}
}
