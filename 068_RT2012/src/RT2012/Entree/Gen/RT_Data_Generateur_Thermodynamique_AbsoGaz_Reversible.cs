/*
 * Holds the input data for a reversible gas-fired thermodynamic generator by pairing two
 * non-reversible sub-generators, one for heating and one for cooling, and exposing their settings
 * as flat properties with _Ch and _Fr suffixes. Nearly every public property forwards its get and
 * set to one of the two sub-generators, so the wrapper itself stores only the count, the
 * priorities, the group and the machine type. Both sub-generators are built in the constructor and
 * again just before data-contract deserialization, and they must exist before any forwarding
 * property is read or written. Setting Sys_Thermo pushes the matching absorption machine type into
 * both sub-generators. Each matrix travels through XML as a string, carried by a companion _DTO
 * property.
 */
using System;
using System.Runtime.Serialization;
using System.Xml.Serialization;
using System.Runtime.InteropServices;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using Enums = RT2012.Extensions.Enums;

namespace RT2012.Entree.Gen
{
	/// <summary>
	/// RT2012.Entree.Gen.RT_Data_Generateur_Thermodynamique_AbsoGaz_Reversible est la classe contenant les données d'entrée Gen pour une machine thermodynamique 
	/// gaz de type chauffage et refroidissement reversible.
	/// </summary>
	[ClassInterface(ClassInterfaceType.AutoDual)]
	[ProgId("RT2012.Entree.Gen.RT_Data_Generateur_Thermodynamique_AbsoGaz_Reversible")]
	[DataContract()]
	[XmlRoot("Generateur_Thermodynamique_Gaz_Reversible")]
	[KnownType(typeof(RT_Data_Generateur_Thermodynamique_AbsoGaz_Reversible))]
	public class RT_Data_Generateur_Thermodynamique_AbsoGaz_Reversible : RT_Data_Generateur , IRT_Data_Generateur_Instantane, IRT_Data_Generateur
	{
        #region Champs privés
        // Données Xml
        protected int                   m_Rdim; 
        /// <summary>
        /// Heating priority index, stored here rather than in a sub-generator; the attribute gives
        /// 1 as the default and minimum.
        /// </summary>
        private int 					m_Idpriorite_Ch; 
        /// <summary>
        /// Cooling priority index, kept separately from the heating one so each mode can be ranked
        /// on its own.
        /// </summary>
        private int 					m_Idpriorite_Fr; 
        /// <summary>
        /// Index of the group holding the machine on a water loop; 0 is the attribute default and
        /// minimum.
        /// </summary>
        private int 					m_Id_Groupe; 

        /// <summary>
        /// Heating half of the machine; it has no access modifier, so it is private, and it is
        /// never serialized directly, only through the forwarding properties below.
        /// </summary>
        RT_Data_Generateur_Thermodynamique_AbsoGaz_NonReversible            m_Generateur_Thermo_Chauffage; 
        /// <summary>
        /// Cooling half of the machine, with the same lifetime and serialization rules as the
        /// heating half.
        /// </summary>
        RT_Data_Generateur_Thermodynamique_AbsoGaz_NonReversible            m_Generateur_Thermo_Refroidissement; 
		/// <summary>
		/// Reversible machine type. Its zero default is whatever the enum's zero member is, because
		/// the constructor never assigns it.
		/// </summary>
		Enums.E_Systeme_Thermodynamique_Gaz_Reversible m_Sys_Thermo; 
        #endregion

        #region Propriétés

        /// <summary>
        /// Number of identical generators, stored in the protected field and overriding the base
        /// definition.
        /// </summary>
        [DataMember()]
        [RentaRo.RentaRo_Property(Title = "Nombre de générateurs identiques",  Value = "1", Min = "1")]
        public override int Rdim { get { return m_Rdim; } set { m_Rdim = value; } }

		/// <summary>
		/// Fixed mode for the wrapper, reported with the Mode8 enum. The sub-generators instead
		/// carry Mode7 values set in Creer_Sous_Generateurs. It has no setter and is not
		/// serialized.
		/// </summary>
		internal Enums.E_Id_FouGen_Mode8 Id_FouGen_Mod { get { return Enums.E_Id_FouGen_Mode8.Chauffage_et_Refroidissement; } }

        #region Groupe Général

        /// <summary>
        /// Plain stored value; the Min of 1 lives only in the attribute, and this setter accepts
        /// any int.
        /// </summary>
        [DataMember()]
        [RentaRo.RentaRo_Property(Title = "Indice de priorité en chauffage", Value = "1" , Min = "1")]
        public int Idpriorite_Ch { get { return m_Idpriorite_Ch; } set { m_Idpriorite_Ch = value; } }

        /// <summary>
        /// Same storage rule as the heating priority, with no range check in the setter.
        /// </summary>
        [DataMember()]
        [RentaRo.RentaRo_Property(Title = "Indice de priorité en refroidissement", Value = "1" , Min = "1")]
        public int Idpriorite_Fr { get { return m_Idpriorite_Fr; } set { m_Idpriorite_Fr = value; } }

		/// <summary>
		/// Machine type that decides which absorption variant both sub-generators use. The
		/// sub-generators' own type fields are not exposed or serialized by this wrapper, so this
		/// setter is the only place they get their values when an object is loaded.
		/// </summary>
		[DataMember()]
		[RentaRo.RentaRo_Property(Title = "Type de machine", Value = "1")]
		public Enums.E_Systeme_Thermodynamique_Gaz_Reversible Sys_Thermo 
		{
			// Returns the stored enum only; it does not read the types back from the
			// sub-generators.
			get{return m_Sys_Thermo;}
			// Requires both sub-generators to exist already; otherwise the assignments below would
			// dereference null.
			set
			{
				// Stored before the branch test, so the exception message below is built from the
				// value that was just received.
				m_Sys_Thermo = value;
				// Air-to-water case: heating becomes the classic air-water GAHP and cooling
				// becomes the air-water chiller type.
				if (value == Enums.E_Systeme_Thermodynamique_Gaz_Reversible.Machine_air_eau)
				{
					// Overwrites whatever heating type the sub-generator held before.
					m_Generateur_Thermo_Chauffage.Sys_Thermo_Abso_Ch = Enums.E_Systeme_Thermodynamique_Absorption_Chauffage.GAHP_air_eau_classique;
					m_Generateur_Thermo_Refroidissement.Sys_Thermo_Abso_Fr = Enums.E_Systeme_Thermodynamique_Absorption_Refroidissement.Refroidisseurs_air_eau;
				}
				else if (value == Enums.E_Systeme_Thermodynamique_Gaz_Reversible.Machine_eau_eau)
				{
					// Water-to-water case. For example, Machine_eau_eau sets heating to
					// GAHP_eau_eau and cooling to Refroidisseurs_eau_eau. Any other enum value
					// falls through to the InputDataException, which names the Sys_Thermo
					// property.
					m_Generateur_Thermo_Chauffage.Sys_Thermo_Abso_Ch = Enums.E_Systeme_Thermodynamique_Absorption_Chauffage.GAHP_eau_eau;
					m_Generateur_Thermo_Refroidissement.Sys_Thermo_Abso_Fr = Enums.E_Systeme_Thermodynamique_Absorption_Refroidissement.Refroidisseurs_eau_eau;
				}
				else throw new InputDataException("Le type de machine thermodynamique reversible" + m_Sys_Thermo.ToString() + "n'est pas reconnu", this, "Sys_Thermo");
			}
		}

		/// <summary>
		/// Link attribute points the editor at the building group path; the value is a plain int
		/// with no lookup here.
		/// </summary>
		[RentaRo.RentaRo_Link(Title = "Groupe où est localisée la machine thermodynamique sur boucle d'eau", Link = "projet/batiment/zone/groupe")]
		[DataMember()]
		[RentaRo.RentaRo_Property( Value = "0" , Min = "0")]
		public int Id_Groupe { get { return m_Id_Groupe; } set { m_Id_Groupe = value; } }

        #endregion

        #region Groupe Chauffage
		/// <summary>
		/// Forwarded to the heating sub-generator. It has no DataMember, so data-contract
		/// serialization skips it, but it has no XmlIgnore, so XmlSerializer still writes it as a
		/// public read/write property.
		/// </summary>
		[RentaRo.RentaRo_Group("Chauffage")]
        [RentaRo.RentaRo_Link(Title = "Identifiant de la source amont en chauffage", Link = "projet/generation/source_amont")]
        public int Id_Source_Amont_Ch { get { return m_Generateur_Thermo_Chauffage.Id_Source_Amont; } set { m_Generateur_Thermo_Chauffage.Id_Source_Amont = value; } }

        /// <summary>
        /// Whether certified or measured heating performance exists; forwarded to the heating
        /// sub-generator, with an attribute default of 0.
        /// </summary>
        [DataMember()]
        [RentaRo.RentaRo_Property(Title = "Statut des données concernant l'existance des valeurs de performance certifiées ou mesurées en chauffage", Value = "0")]
        public E_Existe_Valeur_Certifiee Statut_Donnee_Ch { get { return m_Generateur_Thermo_Chauffage.Statut_Donnee; } set { m_Generateur_Thermo_Chauffage.Statut_Donnee = value; } }


        /// <summary>
        /// Downstream temperature set for a classic air/water heating machine; forwarded unchanged.
        /// </summary>
        [DataMember()]
        [RentaRo.RentaRo_Property(Title = "Valeurs des températures aval pour la machine air / eau classique en chauffage", Value = "1")]
        public E_Temperatures_Aval_Air_Eau_classique Theta_Aval_Air_Eau_classique { get { return m_Generateur_Thermo_Chauffage.Theta_Aval_Air_Eau_classique; } set { m_Generateur_Thermo_Chauffage.Theta_Aval_Air_Eau_classique = value; } }


        /// <summary>
        /// Upstream outdoor-air temperature set for heating; the name has no _Ch suffix but it
        /// targets the heating sub-generator.
        /// </summary>
        [DataMember()]
        [RentaRo.RentaRo_Property(Title = "Valeurs des températures amont pour la machine air / eau", Value = "1")]
        public E_Temperatures_Amont_Air_Exterieur Theta_Amont_Air_Eau { get { return m_Generateur_Thermo_Chauffage.Theta_Amont_Air_Eau; } set { m_Generateur_Thermo_Chauffage.Theta_Amont_Air_Eau = value; } }


        /// <summary>
        /// Upstream temperature set for a water/water machine in heating.
        /// </summary>
        [DataMember()]
        [RentaRo.RentaRo_Property(Title = "Valeurs des températures amont pour la machine eau / eau en chauffage", Value = "1")]
        public E_Temperatures_Amont_Eau_Eau Theta_Amont_Eau_Eau { get { return m_Generateur_Thermo_Chauffage.Theta_Amont_Eau_Eau; } set { m_Generateur_Thermo_Chauffage.Theta_Amont_Eau_Eau = value; } }

        /// <summary>
        /// Downstream temperature set for a water/water machine in heating.
        /// </summary>
        [DataMember()]
        [RentaRo.RentaRo_Property(Title = "Valeurs des températures aval pour la machine eau / eau en chauffage", Value = "1")]
        public E_Temperatures_Aval_Eau_Eau Theta_Aval_Eau_Eau { get { return m_Generateur_Thermo_Chauffage.Theta_Aval_Eau_Eau; } set { m_Generateur_Thermo_Chauffage.Theta_Aval_Eau_Eau = value; } }

        /// <summary>
        /// Heating performance matrix. It is hidden from XmlSerializer, which cannot handle
        /// two-dimensional arrays, and reaches XML through GUE_Ch_DTO instead. The getter returns
        /// whatever the sub-generator's GUE property returns.
        /// </summary>
        [XmlIgnore]
        [DataMember()]
        [RentaRo.RentaRo_Property(Title = "Matrice des performances en chauffage", Value = "0" , Min ="0")]
        [RentaRo.RentaRo_Matrix(IsColored = true)]
        public double[,] GUE_Ch { get { return m_Generateur_Thermo_Chauffage.GUE; } set { m_Generateur_Thermo_Chauffage.GUE = value; } }
        [XmlElement("GUE_Ch")]
        [System.ComponentModel.Browsable(false)]
        [System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
        public string GUE_Ch_DTO { get { return new Outils_Data().ConvertDouble2DArrayToString(GUE_Ch); } set { GUE_Ch = new Outils_Data().ConvertStringToDouble2DArray(value); } }


        /// <summary>
        /// Full-load absorbed power matrix for heating, in kW per the attribute; serialized to XML
        /// through Pabs_Ch_DTO.
        /// </summary>
        [XmlIgnore]
        [DataMember()]
        [RentaRo.RentaRo_Property(Title = "Matrice des puissances absorbées à pleine charge en chauffage", Unit = "kW", Value = "0" , Min ="0")]
        [RentaRo.RentaRo_Matrix(IsColored = true)]
        public double[,] Pabs_Ch { get { return m_Generateur_Thermo_Chauffage.Pabs; } set {m_Generateur_Thermo_Chauffage.Pabs = value; } }
        /// <summary>
        /// String form of Pabs_Ch for XML; it converts on every access, as GUE_Ch_DTO does.
        /// </summary>
        [XmlElement("Pabs_Ch")]
        [System.ComponentModel.Browsable(false)]
        [System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
        public string Pabs_Ch_DTO { get { return new Outils_Data().ConvertDouble2DArrayToString(Pabs_Ch); } set { Pabs_Ch = new Outils_Data().ConvertStringToDouble2DArray(value); } }


        /// <summary>
        /// Per-cell certification indicators for heating: 1 means certified and 2 means justified,
        /// with 0 to 2 as the attribute range. The setter does not enforce that range.
        /// </summary>
        [XmlIgnore]
        [DataMember()]
        [RentaRo.RentaRo_Property(Title = "Matrice des indiateurs de certification (1) ou de justification (2) en chauffage", Value = "0", Min = "0", Max="2")]
        [RentaRo.RentaRo_Matrix(IsColored = true)]
        public double[,] COR_Ch { get { return m_Generateur_Thermo_Chauffage.COR; } set { m_Generateur_Thermo_Chauffage.COR = value; } }
        /// <summary>
        /// String form of COR_Ch for XML, converted on each access.
        /// </summary>
        [XmlElement("COR_Ch")]
        [System.ComponentModel.Browsable(false)]
        [System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
        public string COR_Ch_DTO { get { return new Outils_Data().ConvertDouble2DArrayToString(COR_Ch); } set { COR_Ch = new Outils_Data().ConvertStringToDouble2DArray(value); } }

        /// <summary>
        /// Full-load auxiliary power matrix for heating, in kW; serialized to XML through
        /// Paux_pc_Ch_DTO.
        /// </summary>
        [XmlIgnore]
        [DataMember()]
        [RentaRo.RentaRo_Property(Title = "Matrice des puissances d’auxiliaires à pleine charge en chauffage", Unit = "kW", Value = "0", Min = "0")]
        [RentaRo.RentaRo_Matrix(IsColored = true)]
        public double[,] Paux_pc_Ch { get { return m_Generateur_Thermo_Chauffage.Paux_pc; } set { m_Generateur_Thermo_Chauffage.Paux_pc = value; } }
        /// <summary>
        /// String form of Paux_pc_Ch for XML, converted on each access.
        /// </summary>
        [XmlElement("Paux_pc_Ch")]
        [System.ComponentModel.Browsable(false)]
        [System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
        public string Paux_pc_Ch_DTO { get { return new Outils_Data().ConvertDouble2DArrayToString(Paux_pc_Ch); } set { Paux_pc_Ch = new Outils_Data().ConvertStringToDouble2DArray(value); } }

        /// <summary>
        /// Whether the heating performance pivot value is declared (1) or default (2).
        /// </summary>
        [DataMember()]
        [RentaRo.RentaRo_Property(Title = "Statut de la valeur pivot, 1: valeur déclarée, 2: valeur par défaut", Value = "1")]
        public RT_Valeur_Declaree_Defaut Statut_GUE_Pivot_Ch { get { return m_Generateur_Thermo_Chauffage.Statut_GUE_Pivot; } set { m_Generateur_Thermo_Chauffage.Statut_GUE_Pivot = value; } }

        /// <summary>
        /// Declared heating performance pivot, used when no certified or justified matrix exists;
        /// forwarded to the heating sub-generator.
        /// </summary>
        [DataMember()]
        [RentaRo.RentaRo_Property(Title = "Valeur pivot déclarée de la performance des machines lorsqu’il n’y a pas de performance certifiée ou justifiée", Value = "0", Min = "0")]
        public double Val_GUE_Ch { get { return m_Generateur_Thermo_Chauffage.Val_GUE; } set { m_Generateur_Thermo_Chauffage.Val_GUE = value; } }

        /// <summary>
        /// Declared-or-default status for the heating auxiliary-power pivot.
        /// </summary>
        [DataMember()]
        [RentaRo.RentaRo_Property(Title = "Statut de la valeur pivot, 1: valeur déclarée, 2: valeur par défaut", Value = "1")]
        public RT_Valeur_Declaree_Defaut Statut_Paux_Pivot_Ch { get { return m_Generateur_Thermo_Chauffage.Statut_Paux_Pivot; } set { m_Generateur_Thermo_Chauffage.Statut_Paux_Pivot = value; } }

        /// <summary>
        /// Declared heating auxiliary-power pivot in kW, stored as Val_Paux_pc on the heating
        /// sub-generator.
        /// </summary>
        [DataMember()]
        [RentaRo.RentaRo_Property(Title = "Valeur pivot déclarée de la puissance absorbée  des machines lorsqu’il n’y a pas de performance certifiée ou justifiée", Unit = "kW", Value = "0", Min="0")]
        public double Val_Paux_pc_Ch { get { return m_Generateur_Thermo_Chauffage.Val_Paux_pc; } set { m_Generateur_Thermo_Chauffage.Val_Paux_pc = value; } }

        /// <summary>
        /// Declared heating absorbed-power pivot in kW, stored as Val_Pabs; it shares its attribute
        /// title with Val_Paux_pc_Ch, but the two are separate fields.
        /// </summary>
        [DataMember()]
        [RentaRo.RentaRo_Property(Title = "Valeur pivot déclarée de la puissance absorbée  des machines lorsqu’il n’y a pas de performance certifiée ou justifiée", Unit = "kW", Value="0" , Min="0")]
        public double Val_Pabs_Ch { get { return m_Generateur_Thermo_Chauffage.Val_Pabs; } set { m_Generateur_Thermo_Chauffage.Val_Pabs = value; } }

        #region Températures limite de fonctionnement

		/// <summary>
		/// Whether the heating side stops at the source temperature limits; it opens the
		/// limit-temperature group for heating.
		/// </summary>
		[RentaRo.RentaRo_Group("Températures limites de fonctionnement")]
        [DataMember()]
        [RentaRo.RentaRo_Property(Title = "Arrêt de la machine dû aux limites des températures des sources en chauffage", Value = "0")]
        public E_Lim_T Lim_Theta_Ch { get { return m_Generateur_Thermo_Chauffage.Lim_Theta; } set { m_Generateur_Thermo_Chauffage.Lim_Theta = value; } }

        /// <summary>
        /// Heating downstream maximum in °C; despite the missing _Ch suffix, it belongs to the
        /// heating sub-generator.
        /// </summary>
        [DataMember()]
        [RentaRo.RentaRo_Property(Title = "Température maximale aval au delà de laquelle la machine ne peut plus fonctionner en chauffage" , Unit = "°C", Value = "0", Min="0")]
        public double Theta_Max_Av { get { return m_Generateur_Thermo_Chauffage.Theta_Max_Av; } set { m_Generateur_Thermo_Chauffage.Theta_Max_Av = value; } }

        /// <summary>
        /// Heating upstream minimum in °C; it has no Min in the attribute, so negative values are
        /// allowed there.
        /// </summary>
        [DataMember()]
        [RentaRo.RentaRo_Property(Title = "Température minimale amont en-dessous de laquelle la machine ne peut plus fonctionner en chauffage" , Unit = "°C", Value = "0")]
        public double Theta_Min_Am { get { return m_Generateur_Thermo_Chauffage.Theta_Min_Am; } set { m_Generateur_Thermo_Chauffage.Theta_Min_Am = value; } }

        #endregion

        /// <summary>
        /// Read-only upstream fluid identifier taken from the heating sub-generator; it is neither
        /// XML- nor data-contract-serialized.
        /// </summary>
        [XmlIgnore]
        public RT_Id_Fl_Amont Id_Fl_Amont_Ch { get { return m_Generateur_Thermo_Chauffage.Id_Fl_Amont; } }

        #region Données de fonctionnement à charge réelle

		/// <summary>
		/// Declared-or-default status for the heating burner data; it starts the part-load heating
		/// group.
		/// </summary>
		[RentaRo.RentaRo_Group("Fonctionnement à charge réelle")]
        [DataMember()]
        [RentaRo.RentaRo_Property(Title = "Valeurs déclarées et par défaut" , Value = "1")]
        public RT_Valeur_Declaree_Defaut Statut_Bruleur_Ch { get { return m_Generateur_Thermo_Chauffage.Statut_Bruleur; } set { m_Generateur_Thermo_Chauffage.Statut_Bruleur = value; } }

        /// <summary>
        /// Heating burner operating mode, forwarded unchanged.
        /// </summary>
        [DataMember()]
        [RentaRo.RentaRo_Property(Title = "Le mode de fonctionnement du brûleur en chauffage" , Value = "1")]
        public E_Fonctionnement_Bruleur Fonctionnement_Bruleur_Ch { get { return m_Generateur_Thermo_Chauffage.Fonctionnement_Bruleur; } set { m_Generateur_Thermo_Chauffage.Fonctionnement_Bruleur = value; } }

        /// <summary>
        /// Minimum heating load ratio for continuous operation; the attribute keeps it between 0
        /// and 1.
        /// </summary>
        [DataMember()]
        [RentaRo.RentaRo_Property(Title = "Taux minimal de charge en fonctionnement continu en chauffage", Value = "0", Min = "0", Max = "1")]
        public double LRcontmin_Ch { get { return m_Generateur_Thermo_Chauffage.LRcontmin; } set { m_Generateur_Thermo_Chauffage.LRcontmin = value; } }

        /// <summary>
        /// Heating performance correction applied at LRcontmin; the attribute range is 0 to 2.
        /// </summary>
        [DataMember()]
        [RentaRo.RentaRo_Property(Title = "Correction performance en fonction de la charge à LRcontmin en chauffage", Value = "0", Min = "0", Max = "2")]
        public double CCP_LRcontmin_Ch { get { return m_Generateur_Thermo_Chauffage.CCP_LRcontmin; } set { m_Generateur_Thermo_Chauffage.CCP_LRcontmin = value; } }

        /// <summary>
        /// Certified, justified or default status for the remaining heating data.
        /// </summary>
        [DataMember()]
        [RentaRo.RentaRo_Property(Title = "Statut autres données"     , Value = "0")]
        public E_Valeur_Certifie_Justifiee_Defaut Statut_Autres_Donnees_Ch { get { return m_Generateur_Thermo_Chauffage.Statut_Autres_Donnees; } set { m_Generateur_Thermo_Chauffage.Statut_Autres_Donnees = value; } }

        /// <summary>
        /// Heating auxiliary power at zero load; its attribute unit is W, unlike the kW used by the
        /// full-load matrices.
        /// </summary>
        [DataMember()]
        [RentaRo.RentaRo_Property(Title = "Puissances d’auxiliaires à charge nulle en chauffage" , Unit = "W", Value = "0" , Min = "0")]
        public double Paux0_Ch {get{ return m_Generateur_Thermo_Chauffage.Paux0;}set {m_Generateur_Thermo_Chauffage.Paux0 = value;}}

        /// <summary>
        /// Heating emitter typology, forwarded to the heating sub-generator.
        /// </summary>
        [DataMember()]
        [RentaRo.RentaRo_Property(Title = "Typologies du système d'émission en chauffage"       , Value = "0")]
        public Enums.E_Emetteur Typo_Emetteur_Ch {get{return m_Generateur_Thermo_Chauffage.Typo_Emetteur;} set {m_Generateur_Thermo_Chauffage.Typo_Emetteur = value;}}

		#endregion
        #endregion
        #region Données d'entrée pour le mode combustible Gaz

        #region Performance de combustion en chaud

		/// <summary>
		/// Declared-or-default status for the heating exchanger data; it opens the heating
		/// combustion group.
		/// </summary>
		[RentaRo.RentaRo_Group("Performance de combustion en chaud")]
        [DataMember()]
        [RentaRo.RentaRo_Property(Title = "Valeurs déclarées et par défaut", Value = "1")]
        public RT_Valeur_Declaree_Defaut Statut_Echangeur_Ch { get { return m_Generateur_Thermo_Chauffage.Statut_Echangeur; } set { m_Generateur_Thermo_Chauffage.Statut_Echangeur = value; } }

        /// <summary>
        /// Yes/no flag for the heating water or flue-gas exchanger; only the heating sub-generator
        /// receives it.
        /// </summary>
        [DataMember()]
        [RentaRo.RentaRo_Property(Title = "Echangeur eau chauffage ou fumeés" , Value = "0")]
        public RT_Oui_Non Echangeur_Eau_Ch_Fumee { get { return m_Generateur_Thermo_Chauffage.Echangeur_Eau_Ch_Fumee; } set { m_Generateur_Thermo_Chauffage.Echangeur_Eau_Ch_Fumee = value; } }

        /// <summary>
        /// Heating gas combustion efficiency on PCI, in percent; the attribute allows 0 to 150.
        /// </summary>
        [DataMember()]
        [RentaRo.RentaRo_Property(Title = "Rendement sur PCI de combustion du gaz en chauffage (en %)" , Value = "0", Min = "0", Max = "150")]
        public double Rdt_Comp_Ch {get{ return m_Generateur_Thermo_Chauffage.Rdt_Comp;}set {m_Generateur_Thermo_Chauffage.Rdt_Comp = value;}}

        /// <summary>
        /// Heating standby losses for a 40-degree difference, in W, stored as Pertes_40deg on the
        /// heating sub-generator.
        /// </summary>
        [DataMember()]
        [RentaRo.RentaRo_Property(Title = "Pertes_40deg de la machine durant les phases arrêt en chauffage" , Unit = "W", Value = "0", Min="0")]
        public double Pertes_40deg_Ch {get{ return m_Generateur_Thermo_Chauffage.Pertes_40deg;}set {m_Generateur_Thermo_Chauffage.Pertes_40deg = value;}}
		#endregion
		#endregion




		// Groupe Refroidissement
		#region Caractéristiques

		[RentaRo.RentaRo_Group("Refroidissement")]
		[RentaRo.RentaRo_Link(Title = "Identifiant de la source amont en refroidissement", Link = "projet/generation/source_amont")]
		public int Id_Source_Amont_Fr { get { return m_Generateur_Thermo_Refroidissement.Id_Source_Amont; } set { m_Generateur_Thermo_Refroidissement.Id_Source_Amont = value; } }


		/// <summary>
		/// First cooling data-contract member; its attribute default is 1, whereas the heating
		/// counterpart defaults to 0.
		/// </summary>
		[DataMember()]
		[RentaRo.RentaRo_Group("Performances à pleine charge")]
		[RentaRo.RentaRo_Property(Title = "Statut des données concernant l'existance des valeurs de performance certifiées ou mesurées en refrodissement", Value = "1")]
		public E_Existe_Valeur_Certifiee Statut_Donnee_Fr { get { return m_Generateur_Thermo_Refroidissement.Statut_Donnee; } set { m_Generateur_Thermo_Refroidissement.Statut_Donnee = value; } }

        /// <summary>
        /// Cooling machine cycle type; it exists only on the cooling side.
        /// </summary>
        [DataMember()]
		[RentaRo.RentaRo_Property(Title = "Types de cycle de machine en refroidissement", Value = "1")]
		public Enums.E_Cycle_Fr Cycle_Fr { get { return m_Generateur_Thermo_Refroidissement.Cycle_Fr; } set { m_Generateur_Thermo_Refroidissement.Cycle_Fr = value; } }

        /// <summary>
        /// Upstream air temperature set for an air/water machine in cooling.
        /// </summary>
        [DataMember()]
        [RentaRo.RentaRo_Property(Title = "Valeurs des températures amont pour la machine air /eau en fonctionnement refroidissement", Value = "1")]
        public E_Temperatures_Amont_Air_Eau Theta_Amont_Air_Eau_Fr { get { return m_Generateur_Thermo_Refroidissement.Theta_Amont_Air_Eau_Fr; } set { m_Generateur_Thermo_Refroidissement.Theta_Amont_Air_Eau_Fr = value; } }

		/// <summary>
		/// Downstream temperature set for the air/water machine in cooling, typed with the chiller
		/// water/water enum as declared.
		/// </summary>
		[DataMember()]
        [RentaRo.RentaRo_Property(Title = "Valeurs des températures aval pour la machine air / eau en fonctionnement refroidissement", Value = "1")]
        public E_Temperatures_Aval_Refroidisseur_Eau_Eau Theta_Aval_Air_Eau_Fr { get { return m_Generateur_Thermo_Refroidissement.Theta_Aval_Air_Eau_Fr; } set { m_Generateur_Thermo_Refroidissement.Theta_Aval_Air_Eau_Fr = value; } }

		/// <summary>
		/// Upstream cooling-tower water temperature set for the cooling sub-generator.
		/// </summary>
		[DataMember()]
        [RentaRo.RentaRo_Property(Title = "Valeurs des températures amont pour la machine air extrait /air recyclé  en fonctionnement refroidissement", Value = "1")]
        public E_Temperatures_Amont_Eau_Tour Theta_Amont_Eau_Tour_Fr { get { return m_Generateur_Thermo_Refroidissement.Theta_Amont_Eau_Tour; } set { m_Generateur_Thermo_Refroidissement.Theta_Amont_Eau_Tour = value; } }

		/// <summary>
		/// Cooling performance matrix. It has the same XML arrangement as GUE_Ch and reaches XML
		/// through GUE_Fr_DTO.
		/// </summary>
		[XmlIgnore]
		[DataMember()]
		[RentaRo.RentaRo_Property(Title = "Matrice des performances en refroidissement", Value = "0" , Min = "0")]
		[RentaRo.RentaRo_Matrix(IsColored = true)]
		public double[,] GUE_Fr { get { return m_Generateur_Thermo_Refroidissement.GUE; } set { m_Generateur_Thermo_Refroidissement.GUE = value; } }
		/// <summary>
		/// String form of GUE_Fr under element GUE_Fr. A set parses the string and stores it in the
		/// cooling sub-generator through GUE_Fr.
		/// </summary>
		[XmlElement("GUE_Fr")]
		[System.ComponentModel.Browsable(false)]
		[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
		public string GUE_Fr_DTO { get { return new Outils_Data().ConvertDouble2DArrayToString(GUE_Fr); } set { GUE_Fr = new Outils_Data().ConvertStringToDouble2DArray(value); } }

		/// <summary>
		/// Full-load absorbed power matrix for cooling, in kW; it travels to XML as Pabs_Fr_DTO.
		/// </summary>
		[XmlIgnore]
		[DataMember()]
		[RentaRo.RentaRo_Property(Title = "Matrice des puissances absorbées à pleine charge en refroidissement", Unit = "kW", Value = "0", Min = "0")]
		[RentaRo.RentaRo_Matrix(IsColored = true)]
		public double[,] Pabs_Fr { get { return m_Generateur_Thermo_Refroidissement.Pabs; } set { m_Generateur_Thermo_Refroidissement.Pabs = value; } }
		/// <summary>
		/// String form of Pabs_Fr, converted on every access.
		/// </summary>
		[XmlElement("Pabs_Fr")]
		[System.ComponentModel.Browsable(false)]
		[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
		public string Pabs_Fr_DTO { get { return new Outils_Data().ConvertDouble2DArrayToString(Pabs_Fr); } set { Pabs_Fr = new Outils_Data().ConvertStringToDouble2DArray(value); } }

		/// <summary>
		/// Per-cell cooling indicators, where 1 means certified and 2 means justified; the range
		/// appears only in the attribute.
		/// </summary>
		[XmlIgnore]
		[DataMember()]
		[RentaRo.RentaRo_Property(Title = "Matrice des indiateurs de certification (1) ou de justification (2) en refroidissement", Value = "0", Min = "0", Max = "2")]
		[RentaRo.RentaRo_Matrix(IsColored = true)]
		public double[,] COR_Fr { get { return m_Generateur_Thermo_Refroidissement.COR; } set { m_Generateur_Thermo_Refroidissement.COR = value; } }
		/// <summary>
		/// String form of COR_Fr for XML.
		/// </summary>
		[XmlElement("COR_Fr")]
		[System.ComponentModel.Browsable(false)]
		[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
		public string COR_Fr_DTO { get { return new Outils_Data().ConvertDouble2DArrayToString(COR_Fr); } set { COR_Fr = new Outils_Data().ConvertStringToDouble2DArray(value); } }

		/// <summary>
		/// Full-load auxiliary power matrix for cooling, in kW.
		/// </summary>
		[XmlIgnore]
		[DataMember()]
		[RentaRo.RentaRo_Property(Title = "Matrice des puissances d’auxiliaires à pleine charge en refroidissement", Unit = "kW", Value = "0", Min = "0")]
		[RentaRo.RentaRo_Matrix(IsColored = true)]
		public double[,] Paux_pc_Fr { get { return m_Generateur_Thermo_Refroidissement.Paux_pc; } set { m_Generateur_Thermo_Refroidissement.Paux_pc = value; } }
		/// <summary>
		/// String form of Paux_pc_Fr for XML.
		/// </summary>
		[XmlElement("Paux_pc_Fr")]
		[System.ComponentModel.Browsable(false)]
		[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
		public string Paux_pc_Fr_DTO { get { return new Outils_Data().ConvertDouble2DArrayToString(Paux_pc_Fr); } set { Paux_pc_Fr = new Outils_Data().ConvertStringToDouble2DArray(value); } }

		/// <summary>
		/// Declared (1) or default (2) status of the cooling performance pivot.
		/// </summary>
		[DataMember()]
		[RentaRo.RentaRo_Property(Title = "Statut de la valeur pivot, 1: valeur déclarée, 2: valeur par défaut", Value = "1")]
		public RT_Valeur_Declaree_Defaut Statut_GUE_Pivot_Fr { get { return m_Generateur_Thermo_Refroidissement.Statut_GUE_Pivot; } set { m_Generateur_Thermo_Refroidissement.Statut_GUE_Pivot = value; } }

		/// <summary>
		/// Declared cooling performance pivot, used when no certified or justified matrix exists.
		/// </summary>
		[DataMember()]
		[RentaRo.RentaRo_Property(Title = "Valeur pivot déclarée de la performance des machines lorsqu’il n’y a pas de performance certifiée ou justifiée", Value = "0", Min = "0")]
		public double Val_GUE_Fr { get { return m_Generateur_Thermo_Refroidissement.Val_GUE; } set { m_Generateur_Thermo_Refroidissement.Val_GUE = value; } }

		/// <summary>
		/// Declared-or-default status for the cooling auxiliary-power pivot.
		/// </summary>
		[DataMember()]
		[RentaRo.RentaRo_Property(Title = "Statut de la valeur pivot, 1: valeur déclarée, 2: valeur par défaut", Value = "1")]
		public RT_Valeur_Declaree_Defaut Statut_Paux_Pivot_Fr { get { return m_Generateur_Thermo_Refroidissement.Statut_Paux_Pivot; } set { m_Generateur_Thermo_Refroidissement.Statut_Paux_Pivot = value; } }

		/// <summary>
		/// Declared cooling auxiliary-power pivot in kW.
		/// </summary>
		[DataMember()]
		[RentaRo.RentaRo_Property(Title = "Valeur pivot déclarée de la puissance d'auxiliaire des machines lorsqu’il n’y a pas de performance certifiée ou justifiée.", Unit = "kW", Value = "0", Min = "0")]
		public double Val_Paux_pc_Fr { get { return m_Generateur_Thermo_Refroidissement.Val_Paux_pc; } set { m_Generateur_Thermo_Refroidissement.Val_Paux_pc = value; } }


		/// <summary>
		/// Declared cooling absorbed-power pivot in kW, kept apart from the auxiliary pivot.
		/// </summary>
		[DataMember()]
        [RentaRo.RentaRo_Property(Title = "Valeur pivot déclarée de la puissance absorbée  des machines lorsqu’il n’y a pas de performance certifiée ou justifiée", Unit = "kW", Value = "0", Min = "0")]
		public double Val_Pabs_Fr { get { return m_Generateur_Thermo_Refroidissement.Val_Pabs; } set { m_Generateur_Thermo_Refroidissement.Val_Pabs = value; } }

        #region Températures limite de fonctionnement

		/// <summary>
		/// Whether the cooling side stops at the source temperature limits; it opens the cooling
		/// limit group.
		/// </summary>
		[RentaRo.RentaRo_Group("Températures limites de fonctionnement")]
		[DataMember()]
		[RentaRo.RentaRo_Property(Title = "Arrêt de la machine dû aux limites des températures des sources en refroidissement", Value = "0")]
		public E_Lim_T Lim_Theta_Fr { get { return m_Generateur_Thermo_Refroidissement.Lim_Theta; } set { m_Generateur_Thermo_Refroidissement.Lim_Theta = value; } }

		/// <summary>
		/// Cooling upstream maximum in °C; the name has no _Fr suffix, but it targets the cooling
		/// sub-generator.
		/// </summary>
		[DataMember()]
		[RentaRo.RentaRo_Property(Title = "Température maximale amont en mode froid au dessus de laquelle la machine ne peut plus fonctionner en refroidissement", Unit = "°C", Value = "0", Min = "0")]
		public double Theta_Max_Am { get { return m_Generateur_Thermo_Refroidissement.Theta_Max_Am; } set { m_Generateur_Thermo_Refroidissement.Theta_Max_Am = value; } }

		/// <summary>
		/// Cooling downstream minimum in °C; it has no Min in the attribute.
		/// </summary>
		[DataMember()]
		[RentaRo.RentaRo_Property(Title = "Température minimale aval en mode froid en-dessous de laquelle la machine ne peut plus fonctionner refroidissement", Unit = "°C", Value = "0")]
		public double Theta_Min_Av { get { return m_Generateur_Thermo_Refroidissement.Theta_Min_Av; } set { m_Generateur_Thermo_Refroidissement.Theta_Min_Av = value; } }

        #endregion

		/// <summary>
		/// Read-only upstream fluid identifier from the cooling sub-generator; it is not
		/// serialized.
		/// </summary>
		[XmlIgnore]
		public RT_Id_Fl_Amont Id_Fl_Amont_Fr { get { return m_Generateur_Thermo_Refroidissement.Id_Fl_Amont; } }

        #region Données de fonctionnement à charge réelle

		/// <summary>
		/// Declared-or-default status for the cooling burner data; it opens the part-load cooling
		/// group.
		/// </summary>
		[RentaRo.RentaRo_Group("Fonctionnement à charge réelle")]
		[DataMember()]
		[RentaRo.RentaRo_Property(Title = "Valeurs déclarées et par défaut", Value = "1")]
		public RT_Valeur_Declaree_Defaut Statut_Bruleur_Fr { get { return m_Generateur_Thermo_Refroidissement.Statut_Bruleur; } set { m_Generateur_Thermo_Refroidissement.Statut_Bruleur = value; } }


		/// <summary>
		/// Cooling burner operating mode.
		/// </summary>
		[DataMember()]
		[RentaRo.RentaRo_Property(Title = "Le mode de fonctionnement du brûleur en refroidissement", Value = "1")]
		public E_Fonctionnement_Bruleur Fonctionnement_Bruleur_Fr { get { return m_Generateur_Thermo_Refroidissement.Fonctionnement_Bruleur; } set { m_Generateur_Thermo_Refroidissement.Fonctionnement_Bruleur = value; } }

		/// <summary>
		/// Certified, justified or default status for the remaining cooling data.
		/// </summary>
		[DataMember()]
		[RentaRo.RentaRo_Property(Title = "Statut autres données", Value = "0")]
		public E_Valeur_Certifie_Justifiee_Defaut Statut_Autres_Donnees_Fr { get { return m_Generateur_Thermo_Refroidissement.Statut_Autres_Donnees; } set { m_Generateur_Thermo_Refroidissement.Statut_Autres_Donnees = value; } }


		/// <summary>
		/// Minimum cooling load ratio for continuous operation, with an attribute range of 0 to 1.
		/// </summary>
		[DataMember()]
		[RentaRo.RentaRo_Property(Title = "Taux minimal de charge en fonctionnement continu en refroidissement", Value = "0", Min = "0", Max = "1")]
		public double LRcontmin_Fr { get { return m_Generateur_Thermo_Refroidissement.LRcontmin; } set { m_Generateur_Thermo_Refroidissement.LRcontmin = value; } }

		/// <summary>
		/// Cooling performance correction at LRcontmin, with an attribute range of 0 to 2.
		/// </summary>
		[DataMember()]
		[RentaRo.RentaRo_Property(Title = "Correction performance en fonction de la charge à LRcontmin en refroidissement", Value = "0", Min = "0", Max = "2")]
		public double CCP_LRcontmin_Fr { get { return m_Generateur_Thermo_Refroidissement.CCP_LRcontmin; } set { m_Generateur_Thermo_Refroidissement.CCP_LRcontmin = value; } }


		/// <summary>
		/// Cooling auxiliary power at zero load; unlike Paux0_Ch, its attribute gives no unit.
		/// </summary>
		[DataMember()]
		[RentaRo.RentaRo_Property(Title = "Puissances d’auxiliaires à charge nulle en refroidissement", Value = "0", Min = "0")]
		public double Paux0_Fr { get { return m_Generateur_Thermo_Refroidissement.Paux0; } set { m_Generateur_Thermo_Refroidissement.Paux0 = value; } }


		/// <summary>
		/// Cooling emitter typology; its attribute default is 1, whereas the heating side defaults
		/// to 0.
		/// </summary>
		[DataMember()]
		[RentaRo.RentaRo_Property(Title = "Typologies du système d'émission en refroidissement", Value = "1")]
		public Enums.E_Emetteur Typo_Emetteur_Fr { get { return m_Generateur_Thermo_Refroidissement.Typo_Emetteur; } set { m_Generateur_Thermo_Refroidissement.Typo_Emetteur = value; } }
        #endregion
        #region Données d'entrée pour le mode combustible Gaz

        #region Performance de combustion en froid

		/// <summary>
		/// Cooling gas combustion efficiency on PCI, in percent, from 0 to 150; it opens the
		/// cooling combustion group.
		/// </summary>
		[RentaRo.RentaRo_Group("Performance de combustion en froid")]
		[DataMember()]
		[RentaRo.RentaRo_Property(Title = "Rendement sur PCI de combustion du gaz en refroidissement (en %)", Value = "0", Min = "0", Max = "150")]
		public double Rdt_Comp_Fr { get { return m_Generateur_Thermo_Refroidissement.Rdt_Comp; } set { m_Generateur_Thermo_Refroidissement.Rdt_Comp = value; } }

		/// <summary>
		/// Cooling standby losses for a 40-degree difference, in W. The public name drops the 40deg
		/// part, but it maps to Pertes_40deg on the cooling sub-generator.
		/// </summary>
		[DataMember()]
		[RentaRo.RentaRo_Property(Title = "Pertes de la machine durant les phases arrêt en refroidissement pour 40°C d'écart", Unit = "W", Value = "0", Min = "0")]
		public double Pertes_Fr { get { return m_Generateur_Thermo_Refroidissement.Pertes_40deg; } set { m_Generateur_Thermo_Refroidissement.Pertes_40deg = value; } }
		#endregion
		#endregion
		#region Accesseurs internes

		/// <summary>
		/// Gives code in the same assembly direct access to the heating sub-generator, so settings
		/// not exposed above can be read or changed there.
		/// </summary>
		[XmlIgnore]
		internal RT_Data_Generateur_Thermodynamique_AbsoGaz_NonReversible Generateur_Thermo_Chauffage { get { return this.m_Generateur_Thermo_Chauffage; } }
		/// <summary>
		/// Internal access to the cooling sub-generator, matching the heating accessor.
		/// </summary>
		[XmlIgnore]
		internal RT_Data_Generateur_Thermodynamique_AbsoGaz_NonReversible Generateur_Thermo_Refroidissement { get { return this.m_Generateur_Thermo_Refroidissement; } }

		#endregion
		#region Pivot

		/// <summary>
		/// Position of the heating pivot value as computed by the heating sub-generator; it is
		/// read-only and not serialized.
		/// </summary>
		[XmlIgnore]
        public PointPivot PositionValeurPivotCh { get { return m_Generateur_Thermo_Chauffage.PositionValeurPivot; } }

		/// <summary>
		/// Position of the cooling pivot value, taken from the cooling sub-generator.
		/// </summary>
		[XmlIgnore]
        public PointPivot PositionValeurPivotFr { get { return m_Generateur_Thermo_Refroidissement.PositionValeurPivot; } }

		#endregion
		#endregion
		#endregion 

		#region Constructeurs
		/// <summary>
		/// Constructeur. Initialise les variables internes.
		/// </summary>
		public RT_Data_Generateur_Thermodynamique_AbsoGaz_Reversible() : base()
		{
			// Builds both halves at once, so every forwarding property works right after
			// construction.
			Creer_Sous_Generateurs();
		}
		/// <summary>
		/// Destructeur.
		/// </summary>
		~RT_Data_Generateur_Thermodynamique_AbsoGaz_Reversible()
		{
			// Drops the heating sub-generator reference when the object is finalized; no other
			// cleanup is done here.
			m_Generateur_Thermo_Chauffage = null;
			// Drops the cooling sub-generator reference in the same way.
			m_Generateur_Thermo_Refroidissement = null;
		}

		/// <summary>
		/// Initialisation des sous-générateurs avant la désérialisation par contrat de données
		/// </summary>
		[OnDeserializing]
		private void InitialiserAvantDeserialisation(StreamingContext context)
		{
			// DataContractSerializer does not run constructors, so without this call the
			// forwarding setters would hit null sub-generators while members are being read back.
			Creer_Sous_Generateurs();
		}

		/// <summary>
		/// Replaces both sub-generators with new instances. Anything set on the previous ones is
		/// discarded, so it is only called before any data is assigned.
		/// </summary>
		private void Creer_Sous_Generateurs()
		{
			// New heating half, whose defaults hold until the forwarding setters or Sys_Thermo
			// change them.
			m_Generateur_Thermo_Chauffage = new RT_Data_Generateur_Thermodynamique_AbsoGaz_NonReversible();
          // Marks this half as the heating mode, using the Mode7 enum.
          m_Generateur_Thermo_Chauffage.Id_FouGen_Mod = Enums.E_Id_FouGen_Mode7.Chauffage;
			// New cooling half, built the same way as the heating one.
			m_Generateur_Thermo_Refroidissement = new RT_Data_Generateur_Thermodynamique_AbsoGaz_NonReversible();
          // Marks this half as the cooling mode, so the two halves can be told apart by mode.
          m_Generateur_Thermo_Refroidissement.Id_FouGen_Mod = Enums.E_Id_FouGen_Mode7.Refroidissement;
		}
		#endregion
	}
}
