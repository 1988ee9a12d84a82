/*
 * Holds one window's input data for the building model and serializes it in two ways. Plain values
 * carry DataMember for DataContract serialization, and the class is also the XML root "Baie" for
 * XmlSerializer. Every two-dimensional matrix is marked XmlIgnore and travels as a string through
 * a paired _DTO property. Each DTO get or set converts through a new Outils_Data, so the matrix is
 * the only stored state. The RentaRo attributes give each value a group, title, unit or matrix
 * editor. The constructor sets up the mask collection before any property is read.
 */
using System;
using System.Xml.Serialization;
using System.Runtime.Serialization;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using RT2012.Extensions.PlugOut;
using COMETH.Extensions.Enums.Bat;
using E_Type_GPM = COMETH.Extensions.Enums.Bat.Baie.E_Type_GPM;

namespace RT2012.Entree.Bat
{
	/// <summary>
	/// Window (glazing) of a group: geometry, thermal transmission, solar factors and light
	/// transmission with and without mobile protection, masks, mobile protections and their control,
	/// and opening. The pre-processing (Prepro_RT_Service.Convert_Data_Baie) turns it into COMETH_Data_Baie.
	/// </summary>
	[DataContract]
	[KnownType(typeof(RT_Data_Baie))]
	[XmlRoot("Baie")]
	public class RT_Data_Baie : RT_Data_Objet_Base
	{
		/// <summary>
		/// Parameterless, so XmlSerializer can build the object before it sets properties from the
		/// XML.
		/// </summary>
		public RT_Data_Baie()
		{
			// A new baie gets a mask collection at once, so code that reads Masque_Collection on a
			// freshly built object does not meet null unless a caller assigns null later.
			Masque_Collection = new Data_Masque_Collection();
		}

		/// <summary>
		/// Angles are in degrees, not radians. Alpha is measured in the horizontal plane and Beta
		/// from the upward horizontal, so an ordinary wall window has Beta = 90.
		/// </summary>
		[RentaRo_Group("Orientation")]
		[DataMember]
		[RentaRo_Property(Title = "Azimut (0° : Sud ; 90° : Ouest ; 180° : Nord ; 270° : Est)", Unit = "°")]
		public double Alpha { get; set; }

		[DataMember]
		[RentaRo_Property(Title = "Inclinaison (0° : horizontale vers le haut ; 90° : verticale ; 180° : horizontale vers le bas)", Unit = "°")]
		public double Beta { get; set; }

		/// <summary>
		/// Ab is the only size stored for the window; nothing in this class derives it from other
		/// dimensions.
		/// </summary>
		[RentaRo_Group("Géométrie")]
		[DataMember]
		[RentaRo_Property(Title = "Surface de la baie", Unit = "m²")]
		public double Ab { get; set; }



		[DataMember]
		[RentaRo_Property(Title = "Local occupé de manière passagère")]
		public RT_Oui_Non Loc_Occ_Pass { get; set; }

		[DataMember]
		[RentaRo_Property(Title = "Niveau d'exposition au bruit")]
		public RT_Niveau_Exposition_Bruit Exp_BR { get; set; }

		/// <summary>
		/// The vertical and horizontal U values are kept side by side, with and without protection,
		/// giving four values. This class does not choose among them by Beta; it stores all four as
		/// set.
		/// </summary>
		[RentaRo_Group("Transmission thermique")]
		[DataMember]
		[RentaRo_Property(Title = "Coefficient de transmission thermique sans protection mobile, baie verticale", Unit = "W/m²K")]
		public double Usp_Vert { get; set; }

		[DataMember]
		[RentaRo_Property(Title = "Coefficient de transmission thermique sans protection mobile, baie horizontale", Unit = "W/m²K")]
		public double Usp_Horiz { get; set; }

		[DataMember]
		[RentaRo_Property(Title = "Coefficient de transmission thermique avec protection mobile, baie verticale", Unit = "W/m²K")]
		public double Uap_Vert { get; set; }

		[DataMember]
		[RentaRo_Property(Title = "Coefficient de transmission thermique avec protection mobile, baie horizontale", Unit = "W/m²K")]
		public double Uap_Horiz { get; set; }

		/// <summary>
		/// The _c triple serves the Th-B and Th-C calculations and the _e triple serves the Th-D
		/// calculation, so the same window can carry different Sw values for each.
		/// </summary>
		[RentaRo_Group("Facteurs solaires sans protection mobile")]
		[DataMember]
		[RentaRo_Property(Title = "Facteur solaire Sw1 sans protection mobile (calcul Th-B et Th-C)")]
		public double Sw1_sp_c { get; set; }

		[DataMember]
		[RentaRo_Property(Title = "Facteur solaire Sw2 sans protection mobile (calcul Th-B et Th-C)")]
		public double Sw2_sp_c { get; set; }

		[DataMember]
		[RentaRo_Property(Title = "Facteur solaire Sw3 sans protection mobile (calcul Th-B et Th-C)")]
		public double Sw3_sp_c { get; set; }

		[DataMember]
		[RentaRo_Property(Title = "Facteur solaire Sw1 sans protection mobile (calcul Th-D)")]
		public double Sw1_sp_e { get; set; }

		[DataMember]
		[RentaRo_Property(Title = "Facteur solaire Sw2 sans protection mobile (calcul Th-D)")]
		public double Sw2_sp_e { get; set; }

		[DataMember]
		[RentaRo_Property(Title = "Facteur solaire Sw3 sans protection mobile (calcul Th-D)")]
		public double Sw3_sp_e { get; set; }

		[DataMember]
		[RentaRo_Property(Title = "Transmission lumineuse sans protection mobile")]
		public double Tli_sp { get; set; }

		[DataMember]
		[RentaRo_Property(Title = "Transmission lumineuse diffuse sans protection mobile")]
		public double Tlid_sp { get; set; }

		/// <summary>
		/// Stored as set; nothing here computes it from Tli_sp or Tlid_sp.
		/// </summary>
		[DataMember]
		[RentaRo_Property(Title = "Transmission lumineuse sans protection mobile interpolée")]
		public double Tli_sp_interpole { get; set; }

		/// <summary>
		/// Type_PM and Typo_Permea_PM describe the first protection. PM2 only says whether a second
		/// one exists; this class has no separate fields for its values.
		/// </summary>
		[RentaRo_Group("Protection mobile")]
		[DataMember]
		[RentaRo_Property(Title = "Type de protection mobile")]
		public E_Type_PM Type_PM { get; set; }

		[DataMember]
		[RentaRo_Property(Title = "Typologie de perméabilité de la protection mobile")]
		public E_Typologie_PM Typo_Permea_PM { get; set; }

		[DataMember]
		[RentaRo_Property(Title = "Présence d'une seconde protection mobile")]
		public RT_Oui_Non PM2 { get; set; }

		[DataMember]
		[RentaRo_Property(Title = "Facteur solaire Sw1 avec protection mobile")]
		public double Sw1_ap { get; set; }

		[DataMember]
		[RentaRo_Property(Title = "Facteur solaire Sw2 avec protection mobile")]
		public double Sw2_ap { get; set; }

		[DataMember]
		[RentaRo_Property(Title = "Facteur solaire Sw3 avec protection mobile")]
		public double Sw3_ap { get; set; }

		[DataMember]
		[RentaRo_Property(Title = "Transmission lumineuse avec protection mobile")]
		public double Tli_ap { get; set; }

		[DataMember]
		[RentaRo_Property(Title = "Transmission lumineuse diffuse avec protection mobile")]
		public double Tlid_ap { get; set; }

		/// <summary>
		/// Like every matrix here, it has no DataMember and is ignored by XmlSerializer, so it
		/// reaches XML only through its _DTO string.
		/// </summary>
		[XmlIgnore]
		[RentaRo_Property(Title = "Facteurs solaires du store vénitien fixe, configurations B et C")]
		[RentaRo_Matrix]
		public double[,] M_fixe_Sw_BC { get; set; }

		/// <summary>
		/// Text form of M_fixe_Sw_BC for XML (XmlSerializer cannot write two-dimensional arrays).
		/// </summary>
		[XmlElement("M_fixe_Sw_BC")]
		[System.ComponentModel.Browsable(false)]
		public string M_fixe_Sw_BC_DTO
		{
			// The getter rebuilds the string from the current matrix on every read, so the text
			// never lags behind the array. The setter replaces the whole array, so partial edits
			// through the string are not possible.
			get { return new Outils_Data().ConvertDouble2DArrayToString(M_fixe_Sw_BC); }
			set { M_fixe_Sw_BC = new Outils_Data().ConvertStringToDouble2DArray(value); }
		}

		[XmlIgnore]
		[RentaRo_Property(Title = "Facteurs solaires du store vénitien fixe, configuration E")]
		[RentaRo_Matrix]
		public double[,] M_fixe_Sw_E { get; set; }

		/// <summary>
		/// Text form of M_fixe_Sw_E for XML (XmlSerializer cannot write two-dimensional arrays).
		/// </summary>
		[XmlElement("M_fixe_Sw_E")]
		[System.ComponentModel.Browsable(false)]
		public string M_fixe_Sw_E_DTO
		{
			get { return new Outils_Data().ConvertDouble2DArrayToString(M_fixe_Sw_E); }
			set { M_fixe_Sw_E = new Outils_Data().ConvertStringToDouble2DArray(value); }
		}

		/// <summary>
		/// Solar factors come in two matrices, one for B and C and one for E, while the light
		/// transmission below also has separate B/C and E matrices.
		/// </summary>
		[XmlIgnore]
		[RentaRo_Property(Title = "Transmissions lumineuses du store vénitien fixe, configurations B et C")]
		[RentaRo_Matrix]
		public double[,] M_fixe_Tl_BC { get; set; }

		/// <summary>
		/// Text form of M_fixe_Tl_BC for XML (XmlSerializer cannot write two-dimensional arrays).
		/// </summary>
		[XmlElement("M_fixe_Tl_BC")]
		[System.ComponentModel.Browsable(false)]
		public string M_fixe_Tl_BC_DTO
		{
			get { return new Outils_Data().ConvertDouble2DArrayToString(M_fixe_Tl_BC); }
			set { M_fixe_Tl_BC = new Outils_Data().ConvertStringToDouble2DArray(value); }
		}

		[XmlIgnore]
		[RentaRo_Property(Title = "Transmissions lumineuses du store vénitien fixe, configuration E")]
		[RentaRo_Matrix]
		public double[,] M_fixe_Tl_E { get; set; }

		/// <summary>
		/// Text form of M_fixe_Tl_E for XML (XmlSerializer cannot write two-dimensional arrays).
		/// </summary>
		[XmlElement("M_fixe_Tl_E")]
		[System.ComponentModel.Browsable(false)]
		public string M_fixe_Tl_E_DTO
		{
			get { return new Outils_Data().ConvertDouble2DArrayToString(M_fixe_Tl_E); }
			set { M_fixe_Tl_E = new Outils_Data().ConvertStringToDouble2DArray(value); }
		}

		[XmlIgnore]
		[RentaRo_Property(Title = "Facteurs solaires du store vénitien orientable (suivi du soleil), configurations B et C")]
		[RentaRo_Matrix]
		public double[,] M_suntracking_Sw_BC { get; set; }

		/// <summary>
		/// Text form of M_suntracking_Sw_BC for XML (XmlSerializer cannot write two-dimensional arrays).
		/// </summary>
		[XmlElement("M_suntracking_Sw_BC")]
		[System.ComponentModel.Browsable(false)]
		public string M_suntracking_Sw_BC_DTO
		{
			get { return new Outils_Data().ConvertDouble2DArrayToString(M_suntracking_Sw_BC); }
			set { M_suntracking_Sw_BC = new Outils_Data().ConvertStringToDouble2DArray(value); }
		}

		[XmlIgnore]
		[RentaRo_Property(Title = "Facteurs solaires du store vénitien orientable (suivi du soleil), configuration E")]
		[RentaRo_Matrix]
		public double[,] M_suntracking_Sw_E { get; set; }

		/// <summary>
		/// Text form of M_suntracking_Sw_E for XML (XmlSerializer cannot write two-dimensional arrays).
		/// </summary>
		[XmlElement("M_suntracking_Sw_E")]
		[System.ComponentModel.Browsable(false)]
		public string M_suntracking_Sw_E_DTO
		{
			get { return new Outils_Data().ConvertDouble2DArrayToString(M_suntracking_Sw_E); }
			set { M_suntracking_Sw_E = new Outils_Data().ConvertStringToDouble2DArray(value); }
		}

		/// <summary>
		/// Unlike the solar factors, the sun-tracking light transmission uses one matrix for all
		/// three configurations B, C and E, so there is no separate _E counterpart.
		/// </summary>
		[XmlIgnore]
		[RentaRo_Property(Title = "Transmissions lumineuses du store vénitien orientable (suivi du soleil), configurations B, C et E")]
		[RentaRo_Matrix]
		public double[,] M_suntracking_Tl_BCE { get; set; }

		/// <summary>
		/// Text form of M_suntracking_Tl_BCE for XML (XmlSerializer cannot write two-dimensional arrays).
		/// </summary>
		[XmlElement("M_suntracking_Tl_BCE")]
		[System.ComponentModel.Browsable(false)]
		public string M_suntracking_Tl_BCE_DTO
		{
			get { return new Outils_Data().ConvertDouble2DArrayToString(M_suntracking_Tl_BCE); }
			set { M_suntracking_Tl_BCE = new Outils_Data().ConvertStringToDouble2DArray(value); }
		}

		/// <summary>
		/// E_Type_GPM comes through the using alias to the COMETH Bat.Baie enum, so this input
		/// stores the calculation engine's own type and its numeric codes directly.
		/// </summary>
		[RentaRo_Group("Gestion de la protection mobile")]
		[DataMember]
		[RentaRo_Property(Title = "Type de gestion de la protection mobile")]
		public E_Type_GPM Type_GPM { get; set; }

		[DataMember]
		[RentaRo_Property(Title = "Type d'horloge")]
		public E_Type_Horl Type_Horl { get; set; }

		/// <summary>
		/// The daily clock matrix sits alongside Type_Horl. This class does not check that the
		/// matrix shape suits the chosen clock type.
		/// </summary>
		[XmlIgnore]
		[RentaRo_Property(Title = "Horloge journalière de la gestion")]
		[RentaRo_Matrix]
		public double[,] M_Horl_Jour { get; set; }

		/// <summary>
		/// Text form of M_Horl_Jour for XML (XmlSerializer cannot write two-dimensional arrays).
		/// </summary>
		[XmlElement("M_Horl_Jour")]
		[System.ComponentModel.Browsable(false)]
		public string M_Horl_Jour_DTO
		{
			get { return new Outils_Data().ConvertDouble2DArrayToString(M_Horl_Jour); }
			set { M_Horl_Jour = new Outils_Data().ConvertStringToDouble2DArray(value); }
		}

		[DataMember]
		[RentaRo_Property(Title = "Détection de présence")]
		public RT_Oui_Non Detec_Pres { get; set; }

		/// <summary>
		/// There are two automatic-control matrices, one for shutters and one for venetian blinds
		/// (_SV). Both are kept whatever Type_PM says, and the choice between them is not made
		/// here.
		/// </summary>
		[XmlIgnore]
		[RentaRo_Property(Title = "Matrice de gestion automatique de la protection mobile (volets)")]
		[RentaRo_Matrix]
		public double[,] M_Rprot1_Auto { get; set; }

		/// <summary>
		/// Text form of M_Rprot1_Auto for XML (XmlSerializer cannot write two-dimensional arrays).
		/// </summary>
		[XmlElement("M_Rprot1_Auto")]
		[System.ComponentModel.Browsable(false)]
		public string M_Rprot1_Auto_DTO
		{
			get { return new Outils_Data().ConvertDouble2DArrayToString(M_Rprot1_Auto); }
			set { M_Rprot1_Auto = new Outils_Data().ConvertStringToDouble2DArray(value); }
		}

		[XmlIgnore]
		[RentaRo_Property(Title = "Matrice de gestion automatique de la protection mobile (stores vénitiens)")]
		[RentaRo_Matrix]
		public double[,] M_Rprot1_Auto_SV { get; set; }

		/// <summary>
		/// Text form of M_Rprot1_Auto_SV for XML (XmlSerializer cannot write two-dimensional arrays).
		/// </summary>
		[XmlElement("M_Rprot1_Auto_SV")]
		[System.ComponentModel.Browsable(false)]
		public string M_Rprot1_Auto_SV_DTO
		{
			get { return new Outils_Data().ConvertDouble2DArrayToString(M_Rprot1_Auto_SV); }
			set { M_Rprot1_Auto_SV = new Outils_Data().ConvertStringToDouble2DArray(value); }
		}

		/// <summary>
		/// The automatic control has four thresholds, in W/m², m/s and °C. The low and high
		/// operative temperatures are independent doubles, and nothing here checks that the low one
		/// stays below the high one.
		/// </summary>
		[DataMember]
		[RentaRo_Property(Title = "Ensoleillement limite de la gestion automatique", Unit = "W/m²")]
		public double Eclim_Auto { get; set; }

		[DataMember]
		[RentaRo_Property(Title = "Vitesse de vent limite de la gestion automatique", Unit = "m/s")]
		public double Vvent_Lim_Auto { get; set; }

		[DataMember]
		[RentaRo_Property(Title = "Température opérative limite basse de la gestion automatique", Unit = "°C")]
		public double Temp_Op_Limb_Auto { get; set; }

		[DataMember]
		[RentaRo_Property(Title = "Température opérative limite haute de la gestion automatique", Unit = "°C")]
		public double Temp_Op_Limh_Auto { get; set; }

		[RentaRo_Group("Ouverture")]
		[DataMember]
		[RentaRo_Property(Title = "Baie ouvrable")]
		public RT_Ouvrable Baie_ouvrable { get; set; }

		[DataMember]
		[RentaRo_Property(Title = "Type d'ouvrant")]
		public E_Type_Ouvrant Type_Ouvrant { get; set; }

		/// <summary>
		/// The flag records whether Rouv_Max was entered or taken by default. Both values are
		/// stored side by side, and this class does not replace Rouv_Max when the flag changes.
		/// </summary>
		[DataMember]
		[RentaRo_Property(Title = "Taux d'ouverture maximal saisi ou par défaut")]
		public RT_Valeur_Saisie_Defaut Valeur_Saisie_Defaut_Rouvmax { get; set; }

		[DataMember]
		[RentaRo_Property(Title = "Taux d'ouverture maximal")]
		public double Rouv_Max { get; set; }

		[DataMember]
		[RentaRo_Property(Title = "Gestion automatique de l'ouverture")]
		public RT_Oui_Non Has_Gestion_Auto_Ouverture { get; set; }

		[DataMember]
		[RentaRo_Property(Title = "Paramètres de l'ouverture automatique déclarés ou par défaut")]
		public RT_Valeur_Declaree_Defaut Valeur_Declaree_Defaut_Ouverture_Baie_Auto { get; set; }

		/// <summary>
		/// These are one-dimensional arrays, which both serializers can write directly, so unlike
		/// the matrices they need no _DTO string form. Their length is not checked here.
		/// </summary>
		[DataMember]
		[RentaRo_Property(Title = "Paramètres de l'ouverture automatique en hiver")]
		public double[] Param_OuvBaie_Hiver { get; set; }

		[DataMember]
		[RentaRo_Property(Title = "Paramètres de l'ouverture automatique en mi-saison")]
		public double[] Param_OuvBaie_MiSaison { get; set; }

		[DataMember]
		[RentaRo_Property(Title = "Paramètres de l'ouverture automatique en été")]
		public double[] Param_OuvBaie_Ete { get; set; }

		[DataMember]
		[RentaRo_Property(Title = "Paramètres d'ouverture automatique des baies en période de refroidissement (calcul Th-E)")]
		public double[] Param_OuvBaie_E { get; set; }

		/// <summary>
		/// There is one mode per season, matching the parameter arrays above one to one: Hiver,
		/// MiSaison, Ete and the Th-E cooling period.
		/// </summary>
		[RentaRo_Group("Gestion de l'ouverture")]
		[DataMember]
		[RentaRo_Property(Title = "Mode de gestion de l'ouverture en hiver")]
		public RT_Type_Gestion_Ouverture_Baie Mode_Gestion_Hiver { get; set; }

		[DataMember]
		[RentaRo_Property(Title = "Mode de gestion de l'ouverture en mi-saison")]
		public RT_Type_Gestion_Ouverture_Baie Mode_Gestion_MiSaison { get; set; }

		[DataMember]
		[RentaRo_Property(Title = "Mode de gestion de l'ouverture en été")]
		public RT_Type_Gestion_Ouverture_Baie Mode_Gestion_Ete { get; set; }

		[DataMember]
		[RentaRo_Property(Title = "Mode de gestion de l'ouverture en été (calcul Th-E)")]
		public RT_Type_Gestion_Ouverture_Baie Mode_Gestion_E { get; set; }

		/// <summary>
		/// Holds an index, not a reference to the buffer space, so the matching entry is looked up
		/// by this number. An unset field holds 0. It has no DataMember, so only XmlSerializer
		/// writes it.
		/// </summary>
		[RentaRo_Group("Espace tampon")]
		[RentaRo_Link(Title = "Indice de l'espace tampon", Link = "projet/batiment/espace_tampon")]
		public int Id_Et { get; set; }

		/// <summary>
		/// It has no DataMember or RentaRo attribute, so DataContract serialization skips it, while
		/// XmlSerializer writes it as a public read/write property.
		/// </summary>
		public Data_Masque_Collection Masque_Collection { get; set; }
	}
}
