/*
 * Holds the input data for a hybrid generator without storage that pairs an electric heat pump
 * with a combustion generator, and presents it as one flat set of serializable, editor-described
 * properties. Nearly every property forwards to a sub-generator built in Creer_Sous_Generateurs.
 * The heating and cooling parts are taken from a reversible heat-pump object, and the combustion
 * part is a separate object. These parts must exist before any property is touched, so both the
 * constructor and an OnDeserializing hook build them. Matrices are serialized through string
 * mirror properties. Id_FouGen and Cat_Thermo_Elec are derived from the two service choices,
 * Id_FouGen_Thermo and Id_FouGen_Comb.
 */
using RE2020.GARTARADecoration;
using System.ComponentModel;
using System.Runtime.Serialization;
using System.Xml.Serialization;

namespace RE2020
{


    /// <summary>
    /// Two serializers apply, and they see different member sets. DataContractSerializer writes the
    /// DataMember properties, and XmlSerializer writes the public read-write properties not marked
    /// XmlIgnore. For example, Id_FouGen is written only by the DataContract path, and both paths
    /// carry the matrices only through their *_DTO strings.
    /// </summary>
    [DataContract]
    [KnownType(typeof(RT_Data_Generateur_Thermodynamique_Hybride_Sans_Stockage))]
    [XmlRoot("Generateur_Thermodynamique_Hybride_Sans_Stockage")]
    public class RT_Data_Generateur_Thermodynamique_Hybride_Sans_Stockage : RT_Data_Generateur, IRT_Data_Generateur_Instantane
    {

		/// <summary>
		/// Cache that the Cat_Thermo_Elec getter overwrites on each successful read; no other shown
		/// member assigns it.
		/// </summary>
		private E_Categorie_Generateur_Thermodynamique_Elec_Hybride m_Cat_Thermo_Elec;
		/// <summary>
		/// Count of identical assemblies; the Rdim setter keeps it here and also copies it into the
		/// sub-generators.
		/// </summary>
		protected int m_Rdim;
		protected E_Id_FouGen_Mode13 m_Id_FouGen;
		/// <summary>
		/// Targets of the forwarding properties. The heating and cooling fields point at objects
		/// owned by m_Generateur_Thermo_Reversible rather than at separate instances. Assigning one
		/// of these fields on its own would break that sharing.
		/// </summary>
		private RT_Data_Generateur_Thermodynamique_Elec_Autre m_Generateur_Thermo_Reversible;
		private RT_Data_Generateur_Thermodynamique_Elec_NonReversible m_Generateur_Thermo_Chauffage;
		private RT_Data_Generateur_Thermodynamique_Elec_NonReversible m_Generateur_Thermo_Refroidissement;
		private RT_Data_Generateur_Combustion m_Generateur_Combustion;
		private E_Systeme_Thermodynamique_Hybride_Chauffage m_Sys_Thermo_Ch;
		private E_Systeme_Thermodynamique_Electrique_Hybride_Reversible m_Sys_Thermo;
		protected int m_Rdim_Thermo;
		/// <summary>
		/// Heat-pump service choice; Id_FouGen and Cat_Thermo_Elec recompute their results from it
		/// on every read.
		/// </summary>
		protected E_Id_FouGen_Mode13 m_Id_FouGen_Thermo;
		private E_Existe_Valeur_Certifiee m_Statut_Donnee;
		private E_Temperatures_Aval_Air_Eau_Ch m_Theta_Aval_Air_Eau_Ch;
		private E_Temperatures_Amont_Air_Eau_Ch m_Theta_Amont_Air_Eau_Ch;
		private E_Temperatures_Aval_Air_Eau_Fr m_Theta_Aval_Air_Eau_Fr;
		private E_Temperatures_Amont_Air_Eau_Fr m_Theta_Amont_Air_Eau_Fr;
		private double[,] m_Performance_ch;
		private double[,] m_Performance_fr;
		private double[,] m_Pabs_ch;
		private double[,] m_Pabs_fr;
		private double[,] m_COR_ch;
		private double[,] m_COR_fr;
		private RT_Valeur_Declaree_Defaut m_Statut_Val_Pivot_ch;
		private RT_Valeur_Declaree_Defaut m_Statut_Val_Pivot_fr;
		private double m_Val_Cop;
		private double m_Val_Pabs;
		private E_Lim_T m_Lim_Theta_ch;
		private E_Lim_T m_Lim_Theta_fr;
		private E_Fonctionnement_Compresseur m_Fonctionnement_Compresseur_ch;
		private E_Fonctionnement_Compresseur m_Fonctionnement_Compresseur_fr;
		private E_Valeur_Certifie_Justifiee_Defaut m_Statut_Fonctionnement_Continu_ch;
		private E_Valeur_Certifie_Justifiee_Defaut m_Statut_Fonctionnement_Continu_fr;
		private double m_Theta_Max_Av_ch;
		private double m_Theta_Min_Am_ch;
		private double m_Theta_Max_Av_fr;
		private double m_Theta_Min_Av_fr;
		private double m_Theta_Max_Am;
		private double m_Theta_Min_Av;
		private double m_Duree_eq;
		private double m_Duree_fou_zero;
		private int m_Id_Source_Amont;
		private double m_LRcontmin_ch;
		private double m_LRcontmin_fr;
		private double m_CCP_LRcontmin_ch;
		private double m_CCP_LRcontmin_fr;
		private RT_Valeur_Declaree_Defaut m_Statut_fonct_part_ch;
		private RT_Valeur_Declaree_Defaut m_Statut_fonct_part_fr;
		private E_Emetteur m_Typo_Emetteur_ch;
		private E_Emetteur m_Typo_Emetteur_fr;
		protected int m_Rdim_Comb;
		/// <summary>
		/// Combustion-side service choice; read by the Id_FouGen getter and by the
		/// Idpriorite_Comb_Ecs setter.
		/// </summary>
		protected E_Id_FouGen_Mode15 m_Id_FouGen_Comb;
		private double m_Pn_gen;
		private double m_R_pn;
		/// <summary>
		/// Combustion type exactly as entered here; the Type_Generateur_Combustion setter forwards
		/// only one of its values to the combustion part, so this field and the part can differ.
		/// </summary>
		private E_Mode_Generateur_Combustion_Hybride m_Generateur;
		private E_Combustible_Gaz m_Combustible_Gaz;
		/// <summary>
		/// Ventilation choice exactly as entered here; as with m_Generateur, the combustion part
		/// receives only the one value its setter maps.
		/// </summary>
		private E_Ventilation_Generateur_Combustion_Hybride m_Ventilation;
		/// <summary>
		/// This field and the next four hold what their setters store, and those setters store
		/// Sans_objet whatever value is passed in.
		/// </summary>
		private E_Classe_Chaudiere_Bois m_Classe_Chaud_Bois;
		private E_Chargement_Chaudiere_Bois m_Chargement_Chaudiere_Bois;
		private E_Accumulateur_Gaz m_Accumulateur_Gaz;
		private E_Chaudiere_Bois m_Alim_Chaudiere_Bois;
		private E_Ventil_Emission m_Ventil_Emission;

		[RentaRo_Group("Paramètres généraux")]
		[DataMember]
		[RentaRo_Property(Title = "Nombre d'assemblages thermodynamiques hybrides identiques", Value = "1", Min = "1")]
		public override int Rdim
		{
			get
			{
				return m_Rdim;
			}
			// Copies the count into the heating, cooling and combustion parts so that all three
			// carry the same number of assemblies. For example, setting 3 leaves Rdim at 3 on this
			// object and on each of the three parts. Because the heating and cooling objects are
			// the reversible generator's children, the new count is also visible through that
			// generator's children.
			set
			{
				m_Rdim = value;

				// Dim
				m_Generateur_Thermo_Chauffage.Rdim = m_Rdim;
				m_Generateur_Thermo_Refroidissement.Rdim = m_Rdim;
				m_Generateur_Combustion.Rdim = m_Rdim;
			}
		}

		/// <summary>
		/// Type des services autorisés pour un générateur thermodynamique hybride sans stockage
		/// </summary>
		[XmlIgnore]
		[DataMember]
		[RentaRo_Property(Title = "Type des services autorisés pour un générateur thermodynamique hybride sans stockage", Value = "1")]
		public E_Id_FouGen_Mode16 Id_FouGen
		{
			// Because this property is a DataMember, the getter runs on every DataContract
			// serialization. An object whose two service parts do not form one of the four
			// accepted pairs therefore cannot be written out, and the failure surfaces during
			// serialization rather than when the parts are set.
			get
			{
				// Combines the heat-pump services and the boiler services into one value. For
				// example, heat pump Chauffage_et_Refroidissement plus boiler Chauffage_et_ECS
				// gives Chauffage_et_Refroidissement_et_ECS. Any other pair, including an unset
				// side, throws InputDataException naming Id_FouGen. The private setter ignores its value;
				// change the two parts instead.
				if ((m_Id_FouGen_Thermo == E_Id_FouGen_Mode13.Chauffage) && (m_Id_FouGen_Comb == E_Id_FouGen_Mode15.Chauffage))
				{ return E_Id_FouGen_Mode16.Chauffage; }
				else if ((m_Id_FouGen_Thermo == E_Id_FouGen_Mode13.Chauffage) && (m_Id_FouGen_Comb == E_Id_FouGen_Mode15.Chauffage_et_ECS))
				{ return E_Id_FouGen_Mode16.Chauffage_et_ECS; }
				else if ((m_Id_FouGen_Thermo == E_Id_FouGen_Mode13.Chauffage_et_Refroidissement) && (m_Id_FouGen_Comb == E_Id_FouGen_Mode15.Chauffage))
				{ return E_Id_FouGen_Mode16.Chauffage_et_Refroidissement; }
				else if ((m_Id_FouGen_Thermo == E_Id_FouGen_Mode13.Chauffage_et_Refroidissement) && (m_Id_FouGen_Comb == E_Id_FouGen_Mode15.Chauffage_et_ECS))
				{ return E_Id_FouGen_Mode16.Chauffage_et_Refroidissement_et_ECS; }
				else { throw new InputDataException("Le fonctionnement du générateur thermodynamique hybride n'est pas reconnu", this, "Id_FouGen"); }
			}
			// DataContract members need a setter to be read back; this one gives the serializer
			// somewhere to write, while the value stays derived from the two parts.
			private set { }
		}

		/// <summary>
		/// Type des services autorisés pour un générateur thermodynamique
		/// </summary>
		[DataMember]
		[RentaRo_Property(Title = "Type des services autorisés pour un générateur thermodynamique", Value = "1")]
		public E_Id_FouGen_Mode13 Id_FouGen_Thermo
		{
			get
			{
				return m_Id_FouGen_Thermo;
			}
			// A plain store with no side effects on the sub-generators. Id_FouGen and
			// Cat_Thermo_Elec read the field afresh on each access, so they follow the new value
			// at once. Nothing already forwarded to the parts, such as Sys_Thermo_Ch, is reset.
			set
			{
				m_Id_FouGen_Thermo = value;
			}
		}

		/// <summary>
		/// Indice de priorité en chauffage
		/// </summary>
		[DataMember]
		[RentaRo_Property(Title = "Indice de priorité en chauffage", Value = "1", Min = "1")]
		public int Idpriorite_Thermo_Ch
		{
			get
			{
				return m_Generateur_Thermo_Chauffage.Idpriorite_Ch;
			}
			// Stores 1 whatever value is passed, and the getter reports the heating part's stored
			// index. Together with Idpriorite_Comb_Ch, which stores 2, the heat pump gets heating
			// index 1 and the combustion part gets index 2.
			set
			{
				m_Generateur_Thermo_Chauffage.Idpriorite_Ch = 1;
			}
		}

		/// <summary>
		/// Indice de priorité en refroidissement
		/// </summary>
		[DataMember]
		[RentaRo_Property(Title = "Indice de priorité en refroidissement", Value = "1", Min = "1")]
		public int Idpriorite_Thermo_Fr
		{
			get
			{
				return m_Generateur_Thermo_Refroidissement.Idpriorite_Fr;
			}
			// Stores 1 in the cooling part whatever value is passed, matching the fixed index used
			// for heating.
			set
			{
				m_Generateur_Thermo_Refroidissement.Idpriorite_Fr = 1;
			}
		}

		/// <summary>
		/// Liste des systèmes themodynamiques en fonctionnement chauffage
		/// </summary>
		[DataMember]
		[RentaRo_Property(Title = "Liste des systèmes themodynamiques en fonctionnement chauffage", Value = "1")]
		public E_Systeme_Thermodynamique_Hybride_Chauffage Sys_Thermo_Ch
		{
			get
			{
				return m_Sys_Thermo_Ch;
			}
			// Accepts only Pac_air_eau, which it translates into the heating part's own enum type
			// because the two enums differ. The field is assigned before the check. After the
			// exception, the getter therefore returns the rejected value while the heating part
			// keeps whatever system it had before.
			set
			{
				m_Sys_Thermo_Ch = value;
				if (m_Sys_Thermo_Ch == E_Systeme_Thermodynamique_Hybride_Chauffage.Pac_air_eau)
				{
					m_Generateur_Thermo_Chauffage.Sys_Thermo_Ch = E_Systeme_Thermodynamique_Chauffage.Pac_air_eau;
				}
				else
				{
					throw new InputDataException("Le type de machine thermodynamique non réversible" + m_Sys_Thermo_Ch.ToString() + "n'est pas reconnu", this, "Sys_Thermo_Ch");
				}
			}
		}

		/// <summary>
		/// Liste des systèmes themodynamiques en fonctionnement réversible
		/// </summary>
		[DataMember]
		[RentaRo_Property(Title = "Liste des systèmes themodynamiques en fonctionnement reversible", Value = "1")]
		public E_Systeme_Thermodynamique_Electrique_Hybride_Reversible Sys_Thermo
		{
			get
			{
				return m_Sys_Thermo;
			}
			// Accepts only Machine_air_eau and forwards it to the reversible generator itself, not
			// to its heating or cooling child. As with Sys_Thermo_Ch, the rejected value remains
			// in m_Sys_Thermo after the exception.
			set
			{
				m_Sys_Thermo = value;
				if (m_Sys_Thermo == E_Systeme_Thermodynamique_Electrique_Hybride_Reversible.Machine_air_eau)
				{
					m_Generateur_Thermo_Reversible.Sys_Thermo = E_Systeme_Thermodynamique_Electrique_Reversible.Machine_air_eau;
				}
				else
				{
					throw new InputDataException("Le type de machine thermodynamique reversible" + m_Sys_Thermo.ToString() + "n'est pas reconnu", this, "Sys_Thermo");
				}
			}
		}

		/// <summary>
		/// Identifiant de la source amont pour le générateur thermodynamique
		/// </summary>
		[RentaRo_Link(Title = "Identifiant de la source amont pour le générateur thermodynamique", Link = "projet/generation/source_amont")]
		public int Id_Source_Amont
		{
			get
			{
				return m_Generateur_Thermo_Chauffage.Id_Source_Amont;
			}
			// Reads and writes only the heating part's source identifier. There is no DataMember,
			// so DataContract serialization skips it, while XmlSerializer still handles it as a
			// public read-write property.
			set
			{
				m_Generateur_Thermo_Chauffage.Id_Source_Amont = value;
			}
		}

		/// <summary>
		/// From here through Typo_Emetteur_Ch, each property reads and writes the heating part
		/// directly. A value set through the reversible generator's heating child is therefore the
		/// same value seen here.
		/// </summary>
		[RentaRo_Group("Performances à pleine charge pour le générateur thermodynamique en mode chauffage")]
		/// <summary>
		/// Statut des données concernant l'existance des valeurs de performance certifiées ou mesurées pour le générateur thermodynamique en chauffage
		/// </summary>
		/// <remarks>1: Valeur certifiée, 2: valeur par défaut</remarks>
		[DataMember]
		[RentaRo_Property(Title = "Statut des données concernant l'existance des valeurs de performance certifiées ou mesurées pour le générateur thermodynamique en chauffage", Value = "1", Min = "1", Max = "2")]
		public E_Existe_Valeur_Certifiee Statut_Donnee_Ch
		{
			get
			{
				return m_Generateur_Thermo_Chauffage.Statut_Donnee;
			}
			set
			{
				m_Generateur_Thermo_Chauffage.Statut_Donnee = value;
			}
		}

		/// <summary>
		/// Downstream temperature set for the air/water machine in heating, held by the heating
		/// part.
		/// </summary>
		[DataMember]
		[RentaRo_Property(Title = "Valeurs des températures aval pour la machine thermodynamique air/eau", Value = "1")]
		public E_Temperatures_Aval_Air_Eau_Ch Theta_Aval_Air_Eau_Ch
		{
			get
			{
				return m_Generateur_Thermo_Chauffage.Theta_Aval_Air_Eau_Ch;
			}
			set
			{
				m_Generateur_Thermo_Chauffage.Theta_Aval_Air_Eau_Ch = value;
			}
		}

		/// <summary>
		/// Upstream temperature set for the air/water machine in heating; together with
		/// Theta_Aval_Air_Eau_Ch it describes the heating operating conditions.
		/// </summary>
		[DataMember]
		[RentaRo_Property(Title = "Valeurs des températures amont pour la machine thermodynamique air/eau", Value = "1")]
		public E_Temperatures_Amont_Air_Eau_Ch Theta_Amont_Air_Eau_Ch
		{
			get
			{
				return m_Generateur_Thermo_Chauffage.Theta_Amont_Air_Eau_Ch;
			}
			set
			{
				m_Generateur_Thermo_Chauffage.Theta_Amont_Air_Eau_Ch = value;
			}
		}
		[RentaRo_Group("Saisie des performances certifiées ou justifiées pour le générateur thermodynamique en mode chauffage ")]
		/// <summary>
		/// Matrice des performances (COP ou EER) pour le générateur thermodynamique en mode chauffage
		/// </summary>
		[XmlIgnore]
		[RentaRo_Property(Title = "Matrice des performances (COP ou EER) pour le générateur thermodynamique en mode chauffage", Value = "0", Min = "0")]
		[RentaRo_Matrix(IsColored = true)]
		public double[,] COP
		{
			// Exposes the heating part's Performance matrix. Neither XmlSerializer nor
			// DataContractSerializer handles two-dimensional arrays, so this property is excluded
			// from both and COP_DTO carries the data.
			get
			{
				return m_Generateur_Thermo_Chauffage.Performance;
			}
			set
			{
				m_Generateur_Thermo_Chauffage.Performance = value;
			}
		}

		/// <summary>
		/// String mirror of COP used by both serializers under the element name COP. It is hidden
		/// from editors and designers. Each read builds a new Outils_Data and converts the whole
		/// matrix, so nothing is cached between calls.
		/// </summary>
		[XmlElement("COP")]
		[DataMember(Name = "COP")]
		[EditorBrowsable(EditorBrowsableState.Never)]
		[Browsable(false)]
		public string COP_DTO
		{
			get
			{
				Outils_Data l_Outils_Data = new Outils_Data();
				return l_Outils_Data.ConvertDouble2DArrayToString(COP);
			}

			set
			{
				Outils_Data l_Outils_Data = new Outils_Data();
				// Parsing goes through the COP setter, so the resulting matrix ends up in the
				// heating part. What an empty or malformed string produces is decided by
				// ConvertStringToDouble2DArray.
				COP = l_Outils_Data.ConvertStringToDouble2DArray(value);
			}
		}

		[XmlIgnore]
		/// <summary>
		///  Puissances absorbées en mode chauffage
		/// </summary>
		[RentaRo_Property(Title = "Matrice des puissances absorbées à pleine charge pour le générateur thermodynamique en mode chauffage", Unit = "kW", Value = "0", Min = "0")]
		[RentaRo_Matrix(IsColored = true)]
		public double[,] Pabs_Ch
		{
			// Full-load absorbed power matrix in kW, held by the heating part under the member
			// Pabs.
			get
			{
				return m_Generateur_Thermo_Chauffage.Pabs;
			}
			set
			{
				m_Generateur_Thermo_Chauffage.Pabs = value;
			}
		}

		/// <summary>
		/// Serialized form of Pabs_Ch, following the same convert-on-every-access pattern as
		/// COP_DTO.
		/// </summary>
		[XmlElement("Pabs_Ch")]
		[DataMember(Name = "Pabs_Ch")]
		[EditorBrowsable(EditorBrowsableState.Never)]
		[Browsable(false)]
		public string Pabs_Ch_DTO
		{
			get
			{
				Outils_Data l_Outils_Data = new Outils_Data();
				return l_Outils_Data.ConvertDouble2DArrayToString(Pabs_Ch);
			}

			set
			{
				Outils_Data l_Outils_Data = new Outils_Data();
				Pabs_Ch = l_Outils_Data.ConvertStringToDouble2DArray(value);
			}
		}

		[XmlIgnore]
		/// <summary>
		/// CORs pour la production de chaleur utile
		/// </summary>
		[RentaRo_Property(Title = "Matrice des indiateurs de certification (1) ou de justification (2) pour le générateur thermodynamique en mode chauffage.", Value = "0", Min = "0", Max = "2")]
		[RentaRo_Matrix(IsColored = true)]
		public double[,] COR_Ch
		{
			// Per-cell indicator matrix; the editor range 0 to 2 reflects the title's 1 for
			// certified and 2 for justified, with 0 allowed.
			get
			{
				return m_Generateur_Thermo_Chauffage.COR;
			}
			set
			{
				m_Generateur_Thermo_Chauffage.COR = value;
			}
		}

		/// <summary>
		/// Serialized form of COR_Ch; setting it replaces the heating part's COR matrix through the
		/// COR_Ch setter.
		/// </summary>
		[XmlElement("COR_Ch")]
		[DataMember(Name = "COR_Ch")]
		[EditorBrowsable(EditorBrowsableState.Never)]
		[Browsable(false)]
		public string COR_Ch_DTO
		{
			get
			{
				Outils_Data l_Outils_Data = new Outils_Data();
				return l_Outils_Data.ConvertDouble2DArrayToString(COR_Ch);
			}

			set
			{
				Outils_Data l_Outils_Data = new Outils_Data();
				COR_Ch = l_Outils_Data.ConvertStringToDouble2DArray(value);
			}
		}

		/// <summary>
		/// Chooses between a declared pivot and the default. The declared pivot is the pair Val_COP
		/// and Val_Pabs_Ch, which the titles describe as the values used when no certified or
		/// justified matrix exists. All three values live on the heating part.
		/// </summary>
		[RentaRo_Group("Saisie des performnces déclarés ou par défaut pour le générateur thermodynamique en mode chauffage ")]
		/// <summary>
		/// Valeur pivot déclarée (Valeur_Declaree) ou Valeur_Defaut (correspond au COP par défaut)
		/// </summary>
		[DataMember]
		[RentaRo_Property(Title = "Statut de la valeur pivot pour le générateur thermodynamique, 1: valeur déclarée, 2: valeur par défaut en mode chauffage", Value = "1")]
		public RT_Valeur_Declaree_Defaut Statut_Val_Pivot_Ch
		{
			get
			{
				return m_Generateur_Thermo_Chauffage.Statut_Val_Pivot;
			}
			set
			{
				m_Generateur_Thermo_Chauffage.Statut_Val_Pivot = value;
			}
		}

		[DataMember]
		[RentaRo_Property(Title = "Valeur de COP pivot déclarée en mode chauffage de l'EER des machines thermodynamiques lorsqu’il n’y a pas de performance certifiée ou justifiée", Value = "0", Min = "0")]
		public double Val_COP
		{
			get
			{
				// The heating pivot COP is stored in the heating part's Val_Cop member.
				return m_Generateur_Thermo_Chauffage.Val_Cop;
			}
			set
			{
				m_Generateur_Thermo_Chauffage.Val_Cop = value;
			}
		}

		[DataMember]
		[RentaRo_Property(Title = "Valeur pivot déclarée de la puissance absorbée des machines thermodynamiques en mode chauffage lorsqu’il n’y a pas de performance certifiée ou justifiée", Unit = "kW", Value = "0", Min = "0")]
		public double Val_Pabs_Ch
		{
			get
			{
				// Declared pivot absorbed power in kW for heating, stored as Val_Pabs on the
				// heating part.
				return m_Generateur_Thermo_Chauffage.Val_Pabs;
			}
			set
			{
				m_Generateur_Thermo_Chauffage.Val_Pabs = value;
			}
		}

		/// <summary>
		/// Selects how source-temperature limits stop the machine in heating. The two bounds that
		/// follow, Theta_Max_Av_Ch and Theta_Min_Am_Ch, are held on the heating part beside it.
		/// </summary>
		[RentaRo_Group("Limite de fonctionnement de la machine thermodynamique selon le mode")]
		/// <summary>
		/// Arrêt de la machine dû aux limites des températures des sources en mode chauffage
		/// </summary>
		/// <remarks>Normale ou Détaillée</remarks>
		[DataMember]
		[RentaRo_Property(Title = "Arrêt de la machine thermodynamique dû aux limites des températures des sources en mode chauffage", Value = "1")]
		public E_Lim_T Lim_Theta_Ch
		{
			get
			{
				return m_Generateur_Thermo_Chauffage.Lim_Theta;
			}
			set
			{
				m_Generateur_Thermo_Chauffage.Lim_Theta = value;
			}
		}
		/// <summary>
		/// Température maximale aval au delà de laquelle la machine thermodynamique ne peut plus fonctionner
		/// </summary>
		[DataMember]
		[RentaRo_Property(Title = "Température maximale aval au delà de laquelle la machine thermodynamique ne peut plus fonctionner en mode chauffage", Unit = "°C", Value = "0", Min = "0")]
		public double Theta_Max_Av_Ch
		{
			get
			{
				// Upper downstream bound in °C, with an editor minimum of 0.
				return m_Generateur_Thermo_Chauffage.Theta_Max_Av;
			}
			set
			{
				m_Generateur_Thermo_Chauffage.Theta_Max_Av = value;
			}
		}

		/// <summary>
		/// Température minimale Amont  en mode chauffage en-dessous de laquelle la machine thermodynamique ne peut plus fonctionner
		/// </summary>
		[DataMember]
		[RentaRo_Property(Title = "Température minimale Amont en mode chauffage en-dessous de laquelle la machine thermodynamique ne peut plus fonctionner", Unit = "°C", Value = "0")]
		public double Theta_Min_Am_Ch
		{
			get
			{
				// Lower upstream bound in °C. Unlike Theta_Max_Av_Ch, its editor attribute
				// declares no Min, so negative entries are not bounded there.
				return m_Generateur_Thermo_Chauffage.Theta_Min_Am;
			}
			set
			{
				m_Generateur_Thermo_Chauffage.Theta_Min_Am = value;
			}
		}

		/// <summary>
		/// Maps to the heating part's Valeur_Declaree_Defaut member; the public name and the part's
		/// member name differ.
		/// </summary>
		[RentaRo_Group("Fonctionnement à charge partielle du générateur thermodynamique en chauffage")]
		/// <summary>
		/// Statut de la définition des valeurs utilisées pour paramétrer le fonctionnement à charge partielle
		/// </summary>
		[DataMember]
		[RentaRo_Property(Title = "Statut de la définition des performances à charge partielle pour le générateur thermodynamique en mode chauffage", Value = "0", Min = "0", Max = "1")]
		public RT_Valeur_Declaree_Defaut Statut_Fonct_Part_Ch
		{
			get
			{
				return m_Generateur_Thermo_Chauffage.Valeur_Declaree_Defaut;
			}
			set
			{
				m_Generateur_Thermo_Chauffage.Valeur_Declaree_Defaut = value;
			}
		}

		[DataMember]
		[RentaRo_Property(Title = "Type de fonctionnement du compresseur pour le générateur thermodynamique en mode chauffage", Value = "1")]
		public E_Fonctionnement_Compresseur Fonctionnement_Compresseur_Ch
		{
			get
			{
				// Compressor operating type for heating, held by the heating part alongside the
				// continuous-operation settings below.
				return m_Generateur_Thermo_Chauffage.Fonctionnement_Compresseur;
			}
			set
			{
				m_Generateur_Thermo_Chauffage.Fonctionnement_Compresseur = value;
			}
		}

		[DataMember]
		[RentaRo_Property(Title = "Statut des valeurs utilisées pour paramétrer le fonctionnement continu du générateur thermodynamique en mode chauffage", Value = "1")]
		public E_Valeur_Certifie_Justifiee_Defaut Statut_Fonctionnement_Continu_Ch
		{
			get
			{
				// Status of the values that set continuous operation in heating; LRcontmin_Ch and
				// CCP_LRcontmin_Ch are the values it qualifies.
				return m_Generateur_Thermo_Chauffage.Statut_Fonctionnement_Continu;
			}
			set
			{
				m_Generateur_Thermo_Chauffage.Statut_Fonctionnement_Continu = value;
			}
		}

		[DataMember]
		[RentaRo_Property(Title = "Taux minimal de charge en fonctionnement continu pour le générateur thermodynamique en mode chauffage", Value = "0", Min = "0", Max = "1")]
		public double LRcontmin_Ch
		{
			get
			{
				// Minimum load ratio for continuous operation, bounded 0 to 1 in the editor; for
				// example, 0.3 means 30 % load.
				return m_Generateur_Thermo_Chauffage.LRcontmin;
			}
			set
			{
				m_Generateur_Thermo_Chauffage.LRcontmin = value;
			}
		}

		[DataMember]
		[RentaRo_Property(Title = "Correction performance en fonction de la charge à LRcontmin pour le générateur thermodynamique en mode chauffage", Value = "0", Min = "0", Max = "2")]
		public double CCP_LRcontmin_Ch
		{
			get
			{
				// Performance correction applied at LRcontmin_Ch, bounded 0 to 2 in the editor.
				return m_Generateur_Thermo_Chauffage.CCP_LRcontmin;
			}
			set
			{
				m_Generateur_Thermo_Chauffage.CCP_LRcontmin = value;
			}
		}

		/// <summary>
		/// Status of Taux_Ch, forwarded to the heating part's Statut_Taux.
		/// </summary>
		[RentaRo_Group("Puissance d'auxiliares de la machine thermodynamique en mode chauffage ")]

		/// <summary>
		/// Statut du Taux pour le générateur thermodynamique
		/// </summary>
		[DataMember]
		[RentaRo_Property(Title = "Statut du Taux pour le générateur thermodynamique", Value = "0")]
		public E_Valeur_Certifie_Justifiee_Defaut Statut_Taux_Ch
		{
			get
			{
				return m_Generateur_Thermo_Chauffage.Statut_Taux;
			}
			set
			{
				m_Generateur_Thermo_Chauffage.Statut_Taux = value;
			}
		}

		[DataMember]
		[RentaRo_Property(Title = "Part de la puissance électrique des auxiliaires dans la puissance électrique totale pour le générateur thermodynamique en mode chauffage", Value = "0.02", Min = "0", Max = "0.1")]
		public double Taux_Ch
		{
			get
			{
				// Share of total electric power taken by auxiliaries, bounded 0 to 0.1. For
				// example, the default 0.02 means 2 % of the electric power goes to auxiliaries.
				return m_Generateur_Thermo_Chauffage.Taux;
			}
			set
			{
				m_Generateur_Thermo_Chauffage.Taux = value;
			}
		}

		/// <summary>
		/// Typologies du système d'émission utilisé avec le générateur thermodynamique en mode chauffage
		/// </summary>
		/// <remarks>1: Emetteur fonte, 2: Emmetteur tole, 3: Emetteur plaque, 4: Nappe_solidaire, 5: Nappe_non_solidaire, 6: Encastrement_haute_inertie, 7: Encastrement_basse_inertie</remarks>
		[DataMember]
		[RentaRo_Property(Title = "Typologies du système d'émission utilisé avec le générateur thermodynamique en mode chauffage", Value = "1")]
		public E_Emetteur Typo_Emetteur_Ch
		{
			get
			{
				// Emitter type used with the heat pump in heating; the remarks list the seven enum
				// positions.
				return m_Generateur_Thermo_Chauffage.Typo_Emetteur;
			}
			set
			{
				m_Generateur_Thermo_Chauffage.Typo_Emetteur = value;
			}
		}

		/// <summary>
		/// From here through Typo_Emetteur_Fr, the properties mirror the heating block but forward
		/// to the cooling part. The cooling part is also the reversible generator's cooling child.
		/// </summary>
		[RentaRo_Group("Performances à pleine charge pour le générateur thermodynamique en mode refroidissement")]
		/// <summary>
		/// Statut des données concernant l'existance des valeurs de performance certifiées ou mesurées pour le générateur thermodynamique en Refroidissement
		/// </summary>
		/// <remarks>1: Valeur certifiée, 2: valeur par défaut</remarks>
		[DataMember]
		[RentaRo_Property(Title = "Statut des données concernant l'existance des valeurs de performance certifiées ou mesurées pour le générateur thermodynamique en Refroidissement", Value = "1", Min = "1", Max = "2")]
		public E_Existe_Valeur_Certifiee Statut_Donnee_Fr
		{
			get
			{
				return m_Generateur_Thermo_Refroidissement.Statut_Donnee;
			}
			set
			{
				m_Generateur_Thermo_Refroidissement.Statut_Donnee = value;
			}
		}

		[DataMember]
		[RentaRo_Property(Title = "Valeurs des températures aval pour la machine thermodynamique air/eau en mode Refroidissement", Value = "1")]
		public E_Temperatures_Aval_Air_Eau_Fr Theta_Aval_Air_Eau_Fr
		{
			get
			{
				// Downstream temperature set for the air/water machine in cooling, held by the
				// cooling part.
				return m_Generateur_Thermo_Refroidissement.Theta_Aval_Air_Eau_Fr;
			}
			set
			{
				m_Generateur_Thermo_Refroidissement.Theta_Aval_Air_Eau_Fr = value;
			}
		}

		[DataMember]
		[RentaRo_Property(Title = "Valeurs des températures amont pour la machine thermodynamique air/eau  en mode Refroidissement", Value = "1")]
		public E_Temperatures_Amont_Air_Eau_Fr Theta_Amont_Air_Eau_Fr
		{
			get
			{
				// Upstream temperature set in cooling; together with Theta_Aval_Air_Eau_Fr it
				// describes the cooling operating conditions.
				return m_Generateur_Thermo_Refroidissement.Theta_Amont_Air_Eau_Fr;
			}
			set
			{
				m_Generateur_Thermo_Refroidissement.Theta_Amont_Air_Eau_Fr = value;
			}
		}

		[RentaRo_Group("Saisie des performnces certifiées ou justifiées pour le générateur thermodynamique en mode Refroidissement")]
		/// <summary>
		/// Matrice des performances (COP ou EER) pour le générateur thermodynamique en mode refroidissement
		/// </summary>
		[XmlIgnore]
		[RentaRo_Property(Title = "Matrice des performances (COP ou EER) pour le générateur thermodynamique en mode refroidissement", Value = "0", Min = "0")]
		[RentaRo_Matrix(IsColored = true)]
		public double[,] EER
		{
			get
			{
				// The cooling matrix is the cooling part's Performance member, the same member
				// name that backs COP on the heating part.
				return m_Generateur_Thermo_Refroidissement.Performance;
			}
			set
			{
				m_Generateur_Thermo_Refroidissement.Performance = value;
			}
		}

		/// <summary>
		/// Serialized form of EER, stored under the element name EER and converted in full on each
		/// access.
		/// </summary>
		[XmlElement("EER")]
		[DataMember(Name = "EER")]
		[EditorBrowsable(EditorBrowsableState.Never)]
		[Browsable(false)]
		public string EER_DTO
		{
			get
			{
				Outils_Data l_Outils_Data = new Outils_Data();
				return l_Outils_Data.ConvertDouble2DArrayToString(EER);
			}

			set
			{
				Outils_Data l_Outils_Data = new Outils_Data();
				EER = l_Outils_Data.ConvertStringToDouble2DArray(value);
			}
		}

		[XmlIgnore]
		/// <summary>
		///  Puissances absorbées en mode Refroidissement
		/// </summary>
		[RentaRo_Property(Title = "Matrice des puissances absorbées à pleine charge pour le générateur thermodynamique en mode refroidissement", Unit = "kW", Value = "0", Min = "0")]
		[RentaRo_Matrix(IsColored = true)]
		public double[,] Pabs_Fr
		{
			get
			{
				// Full-load absorbed power matrix in kW for cooling, held by the cooling part.
				return m_Generateur_Thermo_Refroidissement.Pabs;
			}
			set
			{
				m_Generateur_Thermo_Refroidissement.Pabs = value;
			}
		}

		/// <summary>
		/// Serialized form of Pabs_Fr, using the same convert-on-access pattern as the heating
		/// mirrors.
		/// </summary>
		[XmlElement("Pabs_Fr")]
		[DataMember(Name = "Pabs_Fr")]
		[EditorBrowsable(EditorBrowsableState.Never)]
		[Browsable(false)]
		public string Pabs_Fr_DTO
		{
			get
			{
				Outils_Data l_Outils_Data = new Outils_Data();
				return l_Outils_Data.ConvertDouble2DArrayToString(Pabs_Fr);
			}

			set
			{
				Outils_Data l_Outils_Data = new Outils_Data();
				Pabs_Fr = l_Outils_Data.ConvertStringToDouble2DArray(value);
			}
		}

		[XmlIgnore]
		/// <summary>
		/// CORs pour la production de froid utile
		/// </summary>
		[RentaRo_Property(Title = "Matrice des indiateurs de certification (1) ou de justification (2) pour le générateur thermodynamique en mode refroidissement.", Value = "0", Min = "0", Max = "2")]
		[RentaRo_Matrix(IsColored = true)]
		public double[,] COR_Fr
		{
			get
			{
				// Certification or justification indicator matrix for cooling, using the same 0 to
				// 2 cell range as COR_Ch.
				return m_Generateur_Thermo_Refroidissement.COR;
			}
			set
			{
				m_Generateur_Thermo_Refroidissement.COR = value;
			}
		}

		/// <summary>
		/// Serialized form of COR_Fr; setting it replaces the cooling part's COR matrix.
		/// </summary>
		[XmlElement("COR_Fr")]
		[DataMember(Name = "COR_Fr")]
		[EditorBrowsable(EditorBrowsableState.Never)]
		[Browsable(false)]
		public string COR_Fr_DTO
		{
			get
			{
				Outils_Data l_Outils_Data = new Outils_Data();
				return l_Outils_Data.ConvertDouble2DArrayToString(COR_Fr);
			}

			set
			{
				Outils_Data l_Outils_Data = new Outils_Data();
				COR_Fr = l_Outils_Data.ConvertStringToDouble2DArray(value);
			}
		}

		[RentaRo_Group("Saisie des performances déclarées ou par défaut pour le générateur thermodynamique en mode refroidissement")]
		/// <summary>
		/// Valeur pivot déclarée (Valeur_Declaree) ou Valeur_Defaut (correspond au EER par défaut)
		/// </summary>
		[DataMember]
		[RentaRo_Property(Title = "Statut de la valeur pivot pour le générateur thermodynamique, 1: valeur déclarée, 2: valeur par défaut en mode refroidissement", Value = "1")]
		public RT_Valeur_Declaree_Defaut Statut_Val_Pivot_Fr
		{
			get
			{
				// Declared-or-default switch for the cooling pivot; Val_EER and Val_Pabs_Fr are
				// the declared pair it refers to.
				return m_Generateur_Thermo_Refroidissement.Statut_Val_Pivot;
			}
			set
			{
				m_Generateur_Thermo_Refroidissement.Statut_Val_Pivot = value;
			}
		}

		/// <summary>
		/// Valeur pivot déclarée de l'EER des machines thermodynamiques en mode refroidissement
		/// </summary>
		[DataMember]
		[RentaRo_Property(Title = "Valeur pivot déclarée de l'EER des machines thermodynamiques en mode refroidissement lorsqu’il n’y a pas de performance certifiée ou justifiée", Value = "0", Min = "0")]
		public double Val_EER
		{
			get
			{
				// The cooling pivot EER is stored in the cooling part's Val_Cop member, reusing
				// the member that holds COP in heating.
				return m_Generateur_Thermo_Refroidissement.Val_Cop;
			}
			set
			{
				m_Generateur_Thermo_Refroidissement.Val_Cop = value;
			}
		}
		/// <summary>
		/// Valeur pivot déclarée de la puissance absorbée des machines thermodynamiques en mode refroidissement
		/// </summary>
		[DataMember]
		[RentaRo_Property(Title = "Valeur pivot déclarée de la puissance absorbée des machines thermodynamiques en mode refroidissement lorsqu’il n’y a pas de performance certifiée ou justifiée", Unit = "kW", Value = "0", Min = "0")]
		public double Val_Pabs_Fr
		{
			get
			{
				// Declared pivot absorbed power in kW for cooling, stored as Val_Pabs on the
				// cooling part.
				return m_Generateur_Thermo_Refroidissement.Val_Pabs;
			}
			set
			{
				m_Generateur_Thermo_Refroidissement.Val_Pabs = value;
			}
		}

		[RentaRo_Group("Limite de fonctionnement en refroidissement du générateur thermodynamique")]
		/// <summary>
		/// Arrêt de la machine dû aux limites des températures des sources en mode refroidissement
		/// </summary>
		/// <remarks>Normale ou Détaillée</remarks>
		[DataMember]
		[RentaRo_Property(Title = "Arrêt de la machine dû aux limites des températures des sources pour le générateur thermodynamique en mode refroidissement", Value = "1")]
		public E_Lim_T Lim_Theta_Fr
		{
			get
			{
				// Limit mode for cooling, held by the cooling part like its heating counterpart.
				return m_Generateur_Thermo_Refroidissement.Lim_Theta;
			}
			set
			{
				m_Generateur_Thermo_Refroidissement.Lim_Theta = value;
			}
		}

		/// <summary>
		/// Température maximale aval au delà de laquelle la machine thermodynamique ne peut plus fonctionner en mode refroidissement
		/// </summary>
		[DataMember]
		[RentaRo_Property(Title = "Température maximale aval au delà de laquelle la machine thermodynamique ne peut plus fonctionner en mode refroidissement", Unit = "°C", Value = "0", Min = "0")]
		public double Theta_Max_Av_Fr
		{
			get
			{
				// Upper downstream bound in °C for cooling, with an editor minimum of 0.
				return m_Generateur_Thermo_Refroidissement.Theta_Max_Av;
			}
			set
			{
				m_Generateur_Thermo_Refroidissement.Theta_Max_Av = value;
			}
		}

		/// <summary>
		/// Température minimale aval en mode refroidissement amont en-dessous de laquelle la machine thermodynamique ne peut plus fonctionner
		/// </summary>
		[DataMember]
		[RentaRo_Property(Title = "Température minimale aval en mode refroidissement amont en-dessous de laquelle la machine thermodynamique ne peut plus fonctionner", Unit = "°C", Value = "0")]
		public double Theta_Min_Av_Fr
		{
			get
			{
				// In cooling, the lower bound applies to the downstream side (Theta_Min_Av),
				// whereas in heating it applies upstream (Theta_Min_Am). No editor Min is
				// declared.
				return m_Generateur_Thermo_Refroidissement.Theta_Min_Av;
			}
			set
			{
				m_Generateur_Thermo_Refroidissement.Theta_Min_Av = value;
			}
		}

		[RentaRo_Group("Fonctionnement à charge partielle pour le générateur thermodynamique en refroidissement")]
		/// <summary>
		/// Statut de la définition des valeurs utilisées pour paramétrer le fonctionnement à charge partielle
		/// </summary>
		[DataMember]
		[RentaRo_Property(Title = "Statut de la définition des performances à charge partielle pour le générateur thermodynamique en mode refroidissement", Value = "0", Min = "0", Max = "1")]
		public RT_Valeur_Declaree_Defaut Statut_Fonct_Part_Fr
		{
			get
			{
				// Maps to the cooling part's Valeur_Declaree_Defaut, as Statut_Fonct_Part_Ch does
				// for heating.
				return m_Generateur_Thermo_Refroidissement.Valeur_Declaree_Defaut;
			}
			set
			{
				m_Generateur_Thermo_Refroidissement.Valeur_Declaree_Defaut = value;
			}
		}

		[DataMember]
		[RentaRo_Property(Title = "Type de fonctionnement du compresseur pour le générateur thermodynamique en mode refroidissement", Value = "1")]
		public E_Fonctionnement_Compresseur Fonctionnement_Compresseur_Fr
		{
			get
			{
				// Compressor operating type for cooling, held by the cooling part.
				return m_Generateur_Thermo_Refroidissement.Fonctionnement_Compresseur;
			}
			set
			{
				m_Generateur_Thermo_Refroidissement.Fonctionnement_Compresseur = value;
			}
		}

		[DataMember]
		[RentaRo_Property(Title = "Statut des valeurs utilisées pour paramétrer le fonctionnement continu du générateur thermodynamique en mode refroidissement", Value = "1")]
		public E_Valeur_Certifie_Justifiee_Defaut Statut_Fonctionnement_Continu_Fr
		{
			get
			{
				// Status of the continuous-operation values for cooling; it qualifies LRcontmin_Fr
				// and CCP_LRcontmin_Fr.
				return m_Generateur_Thermo_Refroidissement.Statut_Fonctionnement_Continu;
			}
			set
			{
				m_Generateur_Thermo_Refroidissement.Statut_Fonctionnement_Continu = value;
			}
		}

		[DataMember]
		[RentaRo_Property(Title = "Taux minimal de charge en fonctionnement continu pour le générateur thermodynamique en mode refroidissement", Value = "0", Min = "0", Max = "1")]
		public double LRcontmin_Fr
		{
			get
			{
				// Minimum load ratio for continuous operation in cooling, bounded 0 to 1.
				return m_Generateur_Thermo_Refroidissement.LRcontmin;
			}
			set
			{
				m_Generateur_Thermo_Refroidissement.LRcontmin = value;
			}
		}

		[DataMember]
		[RentaRo_Property(Title = "Correction performance en fonction de la charge à LRcontmin pour le générateur thermodynamique en mode refroidissement", Value = "0", Min = "0", Max = "2")]
		public double CCP_LRcontmin_Fr
		{
			get
			{
				// Performance correction at LRcontmin_Fr in cooling, bounded 0 to 2.
				return m_Generateur_Thermo_Refroidissement.CCP_LRcontmin;
			}
			set
			{
				m_Generateur_Thermo_Refroidissement.CCP_LRcontmin = value;
			}
		}

		/// <summary>
		/// Status of the cooling auxiliaries share, forwarded to the cooling part's Statut_Taux.
		/// </summary>
		[RentaRo_Group("Puissance d'auxiliaires de la machine thermodynamique en mode refroidissement")]

		/// <summary>
		/// Statut du Taux pour le générateur thermodynamique en mode refroidissement
		/// </summary>
		[DataMember]
		[RentaRo_Property(Title = "Statut du Taux pour le générateur thermodynamique en mode refroidissement", Value = "0")]
		public E_Valeur_Certifie_Justifiee_Defaut Statut_Taux_Fr
		{
			get
			{
				return m_Generateur_Thermo_Refroidissement.Statut_Taux;
			}
			set
			{
				m_Generateur_Thermo_Refroidissement.Statut_Taux = value;
			}
		}

		[DataMember]
		[RentaRo_Property(Title = "Part de la puissance électrique des auxiliaires dans la puissance électrique totale pour le générateur thermodynamique en mode refroidissement", Value = "0.02", Min = "0", Max = "0.1")]
		public double Taux_Fr
		{
			get
			{
				// Share of electric power taken by auxiliaries in cooling, bounded 0 to 0.1 with
				// the same default of 0.02 as heating.
				return m_Generateur_Thermo_Refroidissement.Taux;
			}
			set
			{
				m_Generateur_Thermo_Refroidissement.Taux = value;
			}
		}

		/// <summary>
		/// Typologies du système d'émission utilisé avec le générateur thermodynamique réversible ou non réversible
		/// </summary>
		/// <remarks>1: Emetteur fonte, 2: Emmetteur tole, 3: Emetteur plaque, 4: Nappe_solidaire, 5: Nappe_non_solidaire, 6: Encastrement_haute_inertie, 7: Encastrement_basse_inertie</remarks>
		[DataMember]
		[RentaRo_Property(Title = "Typologies du système d'émission utilisé avec le générateur thermodynamique en mode refroidissement", Value = "1")]
		public E_Emetteur Typo_Emetteur_Fr
		{
			get
			{
				// Emitter type for cooling, stored on the cooling part independently of
				// Typo_Emetteur_Ch.
				return m_Generateur_Thermo_Refroidissement.Typo_Emetteur;
			}
			set
			{
				m_Generateur_Thermo_Refroidissement.Typo_Emetteur = value;
			}
		}

		/// <summary>
		/// This view and the next three are read-only views into the heating or cooling part. They
		/// are neither XML elements nor DataMembers, so their values come entirely from the
		/// sub-generators.
		/// </summary>
		[XmlIgnore]
		public RT_Id_Fl_Amont Id_Fl_Amont_Ch
		{
			get
			{
				return m_Generateur_Thermo_Chauffage.Id_Fl_Amont;
			}
		}

		[XmlIgnore]
		public RT_Id_Fl_Amont Id_Fl_Amont_Fr
		{
			get
			{
				return m_Generateur_Thermo_Refroidissement.Id_Fl_Amont;
			}
		}

		/// <summary>
		/// Pivot position held by the heating part; PositionValeurPivotFr gives the cooling
		/// equivalent.
		/// </summary>
		[XmlIgnore]
		public PointPivot PositionValeurPivotCh
		{
			get
			{
				return m_Generateur_Thermo_Chauffage.PositionValeurPivot;
			}
		}

		[XmlIgnore]
		public PointPivot PositionValeurPivotFr
		{
			get
			{
				return m_Generateur_Thermo_Refroidissement.PositionValeurPivot;
			}
		}

		[XmlIgnore]
		public E_Categorie_Generateur_Thermodynamique_Elec_Hybride Cat_Thermo_Elec
		{
			// Recomputed from m_Id_FouGen_Thermo on every read: Chauffage gives NonReversible, and
			// Chauffage_et_Refroidissement gives Reversible. The result is also written to
			// m_Cat_Thermo_Elec. Any other value throws; this exception names no property, unlike
			// the one thrown by Id_FouGen.
			get
			{
				if (m_Id_FouGen_Thermo == E_Id_FouGen_Mode13.Chauffage)
				{
					m_Cat_Thermo_Elec = E_Categorie_Generateur_Thermodynamique_Elec_Hybride.NonReversible;
					return m_Cat_Thermo_Elec;
				}
				else if (m_Id_FouGen_Thermo == E_Id_FouGen_Mode13.Chauffage_et_Refroidissement)
				{
					m_Cat_Thermo_Elec = E_Categorie_Generateur_Thermodynamique_Elec_Hybride.Reversible;
					return m_Cat_Thermo_Elec;
				}
				else
				{
					throw new InputDataException("Veuillez choisir un type de générateur valide");
				}
			}
		}

		[RentaRo_Group("Générateur à combustion")]
		/// <summary>
		/// Type des services autorisés pour un générateur thermodynamique
		/// </summary>
		[DataMember]
		[RentaRo_Property(Title = "Type des services autorisés pour un générateur thermodynamique", Value = "1")]
		public E_Id_FouGen_Mode15 Id_FouGen_Comb
		{
			get
			{
				return m_Id_FouGen_Comb;
			}
			// Only stores the value. The Idpriorite_Comb_Ecs setter reads this field, so when both
			// change, set this first; otherwise the ECS priority reflects the old service.
			set
			{
				m_Id_FouGen_Comb = value;
			}
		}

		/// <summary>
		/// Mode du Générateur
		/// </summary>
		[DataMember]
		[RentaRo_Property(Title = "Type du générateur à combustion", Value = "0")]
		public E_Mode_Generateur_Combustion_Hybride Type_Generateur_Combustion
		{
			get
			{
				return m_Generateur;
			}
			// Only Chaudiere_gaz_condensation is forwarded to the combustion part, mapped into its
			// own enum. Other values are kept locally without error, and the combustion part keeps
			// its previous type. Unlike Sys_Thermo_Ch, nothing throws here. The getter returns the
			// local copy, not the part's value.
			set
			{
				m_Generateur = value;
				if (m_Generateur == E_Mode_Generateur_Combustion_Hybride.Chaudiere_gaz_condensation)
				{
					m_Generateur_Combustion.Generateur = E_Mode_Generateur_Combustion.Chaudiere_gaz_condensation;
				}
			}
		}

		/// <summary>
		/// Combustible associé à la chaudière gaz
		/// </summary>
		[DataMember]
		[RentaRo_Property(Title = "Type de combustible gaz", Value = "0", Min = "0", Max = "1")]
		public E_Combustible_Gaz Combustible_Gaz
		{
			get
			{
				// Unlike the type and ventilation, the gas fuel goes straight to the combustion
				// part with no local copy, so the getter always returns what the part holds.
				return m_Generateur_Combustion.Combustible_Gaz;
			}
			set
			{
				m_Generateur_Combustion.Combustible_Gaz = value;
			}
		}

		/// <summary>
		/// Présence d'un ventilateur
		/// </summary>
		[DataMember]
		[RentaRo_Property(Title = "Propriétés de la ventilation du générateur à combustion", Value = "1")]
		public E_Ventilation_Generateur_Combustion_Hybride Ventilation
		{
			get
			{
				return m_Ventilation;
			}
			// Only Presence_de_ventilation is forwarded. Any other value stays in m_Ventilation
			// alone, leaving the combustion part's ventilation as it was.
			set
			{
				m_Ventilation = value;
				if (m_Ventilation == E_Ventilation_Generateur_Combustion_Hybride.Presence_de_ventilation)
				{
					m_Generateur_Combustion.Ventilation = E_Ventilation_Generateur_Combustion.Presence_de_ventilation;
				}
			}
		}

		[RentaRo_Group("Gestion du générateur à combustion")]
		/// <summary>
		/// Priorité en chauffage
		/// </summary>
		[DataMember]
		[RentaRo_Property(Title = "Indice de priorité en chauffage pour le générateur à combustion", Value = "1", Min = "1")]
		public int Idpriorite_Comb_Ch
		{
			get
			{
				return m_Generateur_Combustion.Idpriorite_Ch;
			}
			// Stores 2 whatever value is passed, ranking the combustion part after the heat pump's
			// fixed heating index of 1.
			set
			{
				m_Generateur_Combustion.Idpriorite_Ch = 2;
			}
		}

		/// <summary>
		/// Priorité en Ecs
		/// </summary>
		[DataMember]
		[RentaRo_Property(Title = "Indice de priorité en Ecs pour le générateur à combustion", Value = "1", Min = "1")]
		public int Idpriorite_Comb_Ecs
		{
			get
			{
				return m_Generateur_Combustion.Idpriorite_Ecs;
			}
			// Ignores the passed value and derives the index from m_Id_FouGen_Comb: 1 when the
			// combustion part also serves ECS, otherwise 0. For example, with Id_FouGen_Comb set
			// to Chauffage, assigning 5 stores 0.
			set
			{
				if (m_Id_FouGen_Comb == E_Id_FouGen_Mode15.Chauffage_et_ECS)
				{
					m_Generateur_Combustion.Idpriorite_Ecs = 1;
				}
				else
				{
					m_Generateur_Combustion.Idpriorite_Ecs = 0;
				}
			}
		}

		[DataMember]
		[RentaRo_Property(Title = "Statut de la donnée de température minimale de fonctionnement pour le générateur à combustion", Value = "1")]
		public E_Valeur_Mesuree_Defaut Valeur_Mesuree_Defaut_Theta_Min
		{
			get
			{
				// Status of Theta_Fonc_Min, stored on the combustion part.
				return m_Generateur_Combustion.Valeur_Mesuree_Defaut_Theta_Min;
			}
			set
			{
				m_Generateur_Combustion.Valeur_Mesuree_Defaut_Theta_Min = value;
			}
		}

		[DataMember]
		[RentaRo_Property(Title = "Température minimale de fonctionnement pour le générateur à combustion", Unit = "°C", Value = "20", Min = "20", Max = "100")]
		public double Theta_Fonc_Min
		{
			get
			{
				// Minimum operating temperature in °C, bounded 20 to 100 in the editor with 20 as
				// the default.
				return m_Generateur_Combustion.Theta_Fonc_Min;
			}
			set
			{
				m_Generateur_Combustion.Theta_Fonc_Min = value;
			}
		}

		/// <summary>
		/// Classe de chaudières bois
		/// </summary>
		/// <remarks>Valeurs : Sans objet, 2 étoiles, 3 étoiles, 4 étoiles, 5 étoiles </remarks>

		[RentaRo_Group("Performances du générateur à combustion")]
		[DataMember]
		[RentaRo_Property(Title = "Classe de chaudière bois (utilisée uniquement si un des rendements est par défaut)", Value = "1")]
		public E_Classe_Chaudiere_Bois Class_Chaud_Bois
		{
			get
			{
				return m_Classe_Chaud_Bois;
			}
			// Stores Sans_objet whatever value is passed and copies the same value into the
			// combustion part. Any wood boiler class entered here is therefore not kept.
			set
			{
				m_Classe_Chaud_Bois = E_Classe_Chaudiere_Bois.Sans_objet;

				if (m_Classe_Chaud_Bois == E_Classe_Chaudiere_Bois.Sans_objet)
				{
					m_Generateur_Combustion.Class_Chaud_Bois = E_Classe_Chaudiere_Bois.Sans_objet;
				}
			}
		}

		/// <summary>
		/// Puissance nominale du générateur en régime haute température
		/// </summary>
		[DataMember]
		[RentaRo_Property(Title = "Puissance thermique utile nominale du générateur à combustion en régime haute température", Unit = "kW", Value = "0", Min = "0")]
		public double Pn_gen
		{
			get
			{
				// Nominal useful power in kW at high temperature, held by the combustion part.
				return m_Generateur_Combustion.Pn_gen;
			}
			set
			{
				m_Generateur_Combustion.Pn_gen = value;
			}
		}

		[DataMember]
		[RentaRo_Property(Title = "Statut de la donnée de rendement PCI à puissance nominale pour le générateur à combustion")]
		public E_Valeur_Declaree_Justifiee_Certifiee_Defaut Valeur_Certifiee_Defaut_R_pn
		{
			get
			{
				// Status of R_pn, stored on the combustion part.
				return m_Generateur_Combustion.Valeur_Certifiee_Defaut_R_pn;
			}
			set
			{
				m_Generateur_Combustion.Valeur_Certifiee_Defaut_R_pn = value;
			}
		}

		/// <summary>
		/// Rendement Thermique PCS à Pn de la chaudière gaz
		/// </summary>
		[DataMember]
		[RentaRo_Property(Title = "Rendement Thermique sur PCS à puissance nominale pour le générateur à combustion", Unit = "%", Value = "0", Min = "0", Max = "100")]
		public double R_pn
		{
			get
			{
				// Efficiency at nominal power in percent, bounded 0 to 100 in the editor.
				return m_Generateur_Combustion.R_pn;
			}
			set
			{
				m_Generateur_Combustion.R_pn = value;
			}
		}

		/// <summary>
		/// Puissance utile intermédiaire du générateur à combustion
		/// </summary>
		[DataMember]
		[RentaRo_Property(Title = "Puissance utile intermédiaire utile du générateur à combustion", Unit = "kW", Value = "0", Min = "0")]
		public double Pint
		{
			get
			{
				// Intermediate useful power in kW; R_Pint is the efficiency measured at this
				// power.
				return m_Generateur_Combustion.Pint;
			}
			set
			{
				m_Generateur_Combustion.Pint = value;
			}
		}

		[DataMember]
		[RentaRo_Property(Title = "Statut de la donnée de rendement PCI à puissance intermédiaire", Value = "0")]
		public E_Valeur_Declaree_Justifiee_Certifiee_Defaut Valeur_Certifiee_Defaut_R_Pint
		{
			get
			{
				// Status of R_Pint, stored on the combustion part.
				return m_Generateur_Combustion.Valeur_Certifiee_Defaut_R_Pint;
			}
			set
			{
				m_Generateur_Combustion.Valeur_Certifiee_Defaut_R_Pint = value;
			}
		}

		/// <summary>
		/// Rendement Thermique PCS à Pint de la chaudière gaz
		/// </summary>
		[DataMember]
		[RentaRo_Property(Title = "Rendement PCS à puissance intermédiaire pour le générateur à combustion", Unit = "%", Value = "0", Min = "0", Max = "150")]
		public double R_Pint
		{
			get
			{
				// Efficiency at intermediate power, allowed up to 150 % in the editor, a wider
				// range than R_pn's 100.
				return m_Generateur_Combustion.R_Pint;
			}
			set
			{
				m_Generateur_Combustion.R_Pint = value;
			}
		}

		/// <summary>
		/// Type de chargement de la chaudière bois
		/// </summary>
		/// <remarks>Valeurs : Sans Objet, Automatique, Manuel </remarks>
		[DataMember]
		[RentaRo_Property(Title = "Type de chaudière bois", Value = "1")]
		public E_Chargement_Chaudiere_Bois Chargement_Chaudiere_Bois
		{
			get
			{
				return m_Chargement_Chaudiere_Bois;
			}
			// Like the other wood and accumulator selectors, this setter stores Sans_objet locally
			// and in the combustion part, whatever value is passed.
			set
			{
				m_Chargement_Chaudiere_Bois = E_Chargement_Chaudiere_Bois.Sans_objet;

				if (m_Chargement_Chaudiere_Bois == E_Chargement_Chaudiere_Bois.Sans_objet)
				{
					m_Generateur_Combustion.Chargement_Chaudiere_Bois = E_Chargement_Chaudiere_Bois.Sans_objet;
				}
			}
		}

		/// <summary>
		/// Type d'accumulateur gaz
		/// </summary>
		/// <remarks>Valeurs : Sans Objet, Semi ou Non étanche </remarks>
		[DataMember]
		[RentaRo_Property(Title = "Type d'accumulateur gaz", Value = "1")]
		public E_Accumulateur_Gaz Accumulateur_Gaz
		{
			get
			{
				return m_Accumulateur_Gaz;
			}
			// Stores Sans_objet in both places regardless of input, so the gas accumulator type
			// cannot be changed through this property.
			set
			{
				m_Accumulateur_Gaz = E_Accumulateur_Gaz.Sans_objet;

				if (m_Accumulateur_Gaz == E_Accumulateur_Gaz.Sans_objet)
				{
					m_Generateur_Combustion.Accumulateur_Gaz = E_Accumulateur_Gaz.Sans_objet;
				}
			}
		}

		[RentaRo_Group("Auxiliaires du générateur à combustion")]
		/// <summary>
		/// Puissance Electrique à l'arrêt de la chaudière gaz Semi-Accumulateur
		/// </summary>
		/// <remarks>Statut_P_aux_zero</remarks>
		[DataMember]
		[RentaRo_Property(Title = "Puissance électrique à charge nulle pour le générateur à combustion", Unit = "W", Value = "0", Min = "0")]
		public double Q_veille
		{
			get
			{
				// Standby electric power in W, held by the combustion part.
				return m_Generateur_Combustion.Q_veille;
			}
			set
			{
				m_Generateur_Combustion.Q_veille = value;
			}
		}

		[DataMember]
		[RentaRo_Property(Title = "Statut de la donnée des pertes à l'arrêt pour le générateur à combustion", Value = "0")]
		public E_Valeur_Mesuree_Defaut Valeur_Mesuree_Defaut_Q_po_30
		{
			get
			{
				// Status of Q_po_30, stored on the combustion part.
				return m_Generateur_Combustion.Valeur_Mesuree_Defaut_Q_po_30;
			}
			set
			{
				m_Generateur_Combustion.Valeur_Mesuree_Defaut_Q_po_30 = value;
			}
		}

		/// <summary>
		/// Pertes arrêt de la chaudière gaz non étanche
		/// </summary>
		[DataMember]
		[RentaRo_Property(Title = "Pertes à l'arrêt mesurées par défaut pour le générateur à combustion", Unit = "W", Value = "0", Min = "0")]
		public double Q_po_30
		{
			get
			{
				// Standstill losses in W, held by the combustion part.
				return m_Generateur_Combustion.Q_po_30;
			}
			set
			{
				m_Generateur_Combustion.Q_po_30 = value;
			}
		}

		[DataMember]
		[RentaRo_Property(Title = "Statut de la donnée de consommation électrique à la puissance nominale pour le générateur à combustion", Value = "0")]
		public E_Valeur_Mesuree_Defaut Valeur_Mesuree_Defaut_Q_aux_nom
		{
			get
			{
				// Status of the nominal auxiliary consumption, stored on the combustion part.
				return m_Generateur_Combustion.Valeur_Mesuree_Defaut_Q_aux_nom;
			}
			set
			{
				m_Generateur_Combustion.Valeur_Mesuree_Defaut_Q_aux_nom = value;
			}
		}

		/// <summary>
		/// Conso électrique à la puissance nominale du générateur à combustible 
		/// </summary>
		[DataMember]
		[RentaRo_Property(Title = "ModeConso électrique à la puissance nominale du générateur à combustible ", Unit = "W", Value = "0", Min = "0")]
		public double Q_aux_nom_gen_combust
		{
			get
			{
				// Maps to the combustion part's Q_aux_nom member; the public name adds the
				// _gen_combust suffix.
				return m_Generateur_Combustion.Q_aux_nom;
			}
			set
			{
				m_Generateur_Combustion.Q_aux_nom = value;
			}
		}

		/// <summary>
		/// Alimentation de chaudière bois
		/// </summary>
		/// <remarks>Valeurs : Sans objet, Granulés, Bûches ou Copeaux </remarks>
		[DataMember]
		[RentaRo_Property(Title = "Type d'alimentation de chaudière bois", Value = "1")]
		public E_Chaudiere_Bois Alim_Chaudiere_Bois
		{
			get
			{
				return m_Alim_Chaudiere_Bois;
			}
			// Stores Sans_objet in both places regardless of input, as the other wood boiler
			// selectors do.
			set
			{
				m_Alim_Chaudiere_Bois = E_Chaudiere_Bois.Sans_objet;

				if (m_Alim_Chaudiere_Bois == E_Chaudiere_Bois.Sans_objet)
				{
					m_Generateur_Combustion.Alim_Chaudiere_Bois = E_Chaudiere_Bois.Sans_objet;
				}
			}
		}

		/// <summary>
		/// Ventilation des émetteurs
		/// </summary>
		[DataMember]
		[RentaRo_Property(Title = "Ventilateur côté émission", Value = "1")]
		public E_Ventil_Emission Ventil_Emission
		{
			get
			{
				return m_Ventil_Emission;
			}
			// Stores Sans_objet locally and in the combustion part whatever value is passed.
			set
			{
				m_Ventil_Emission = E_Ventil_Emission.Sans_objet;


				if (m_Ventil_Emission == E_Ventil_Emission.Sans_objet)
				{
					m_Generateur_Combustion.Ventil_Emission = E_Ventil_Emission.Sans_objet;
				}
			}
		}

		/// <summary>
		/// Auto-properties held only by this object. Unlike the other combustion values, they are
		/// not forwarded to the combustion part.
		/// </summary>
		[DataMember]
		[RentaRo_Property(Title = "Part des pertes par les parois du générateur à combustion à l’arrêt (conventionnel).", Min = "0", Max = "1")]
		public double P_Qp_g { get; set; }

		[DataMember]
		[RentaRo_Property(Title = "Part des pertes par les parois du générateur à combustion en fonctionnement (conventionnel).", Min = "0", Max = "1")]
		public double P_Qp_g_fonc { get; set; }

		#region Instances internes

		/// <summary>
		/// Give other code in this assembly direct access to the parts. With no setter, callers
		/// cannot replace them, which keeps the sharing set up in Creer_Sous_Generateurs intact.
		/// </summary>
		[XmlIgnore]
		internal RT_Data_Generateur_Thermodynamique_Elec_Autre Generateur_Thermo_Reversible
		{
			get { return m_Generateur_Thermo_Reversible; }
		}

		[XmlIgnore]
		internal RT_Data_Generateur_Thermodynamique_Elec_NonReversible Generateur_Thermo_Chauffage
		{
			get { return m_Generateur_Thermo_Chauffage; }
		}

		[XmlIgnore]
		internal RT_Data_Generateur_Thermodynamique_Elec_NonReversible Generateur_Thermo_Refroidissement
		{
			get { return m_Generateur_Thermo_Refroidissement; }
		}

		[XmlIgnore]
		internal RT_Data_Generateur_Combustion Generateur_Combustion
		{
			get { return m_Generateur_Combustion; }
		}

		#endregion

		/// <summary>
		/// Creates the sub-generators that nearly every property dereferences. The heating and
		/// cooling parts are not created directly. They are taken from the reversible generator,
		/// so this class and the reversible generator share those two instances.
		/// </summary>
		public RT_Data_Generateur_Thermodynamique_Hybride_Sans_Stockage()
        {
			// Construction and deserialization share one method, so both paths build the same set
			// of parts.
			Creer_Sous_Generateurs();
		}

		/// <summary>
		/// DataContractSerializer creates the object without running its constructor. This hook
		/// rebuilds the parts before any DataMember setter forwards into them; without it, the
		/// first forwarding setter would dereference null.
		/// </summary>
		[OnDeserializing]
		private void Creer_Sous_Generateurs_Avant_Deserialisation(StreamingContext context)
		{
			Creer_Sous_Generateurs();
		}

		private void Creer_Sous_Generateurs()
		{
			// Must run first, because the next two lines take the heating and cooling fields from
			// this object's own children. Calling it again replaces all parts, dropping any values
			// already forwarded.
			m_Generateur_Thermo_Reversible = new RT_Data_Generateur_Thermodynamique_Elec_Autre();
			m_Generateur_Thermo_Chauffage = m_Generateur_Thermo_Reversible.Generateur_Thermo_Chauffage;
			m_Generateur_Thermo_Refroidissement = m_Generateur_Thermo_Reversible.Generateur_Thermo_Refroidissement;

			// The combustion part is created alongside the heat-pump parts.
			m_Generateur_Combustion = new RT_Data_Generateur_Combustion();
		}

		~RT_Data_Generateur_Thermodynamique_Hybride_Sans_Stockage()
		{
			if (m_Id_FouGen_Thermo == E_Id_FouGen_Mode13.Chauffage)
			{
				m_Generateur_Thermo_Chauffage = null;
			}
			else if (m_Id_FouGen_Thermo == E_Id_FouGen_Mode13.Chauffage_et_Refroidissement)
			{
				m_Generateur_Thermo_Reversible = null;
				m_Generateur_Thermo_Chauffage = null;
				m_Generateur_Thermo_Refroidissement = null;
			}
			else
			{
				m_Generateur_Thermo_Reversible = null;
				m_Generateur_Thermo_Chauffage = null;
				m_Generateur_Thermo_Refroidissement = null;
			}

			m_Generateur_Combustion = null;
		}
	}
}
