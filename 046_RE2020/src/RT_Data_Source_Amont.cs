using System;
using System.Xml;
using System.Xml.Serialization;
using RE2020;
using System.Runtime.Serialization;
using System.Collections.Generic;
using RE2020.GARTARADecoration;

namespace RE2020
{
	#region Data
	/// <summary>
	/// Holds the upstream-source inputs for one generator as plain values. Setters store whatever
	/// they receive, so the Min, Max and Value figures in the attributes are not enforced here. The
	/// XmlRoot name "Source_Amont" is the element name that the collection's ReadXml maps back to
	/// this type, so the two must change together.
	/// </summary>
	[System.Runtime.Serialization.DataContract]
	[KnownType(typeof(RT_Data_Source_Amont))]
	[XmlRoot("Source_Amont")]
	public class RT_Data_Source_Amont : RT_Data_Objet_Base, IRT_Data_Source_Amont, IObjetBase
	{

        #region Attributes

        /// <summary>
        /// Nothing in this class applies the attribute Value defaults, so fields start at C#
        /// defaults: 0, or the enum member whose value is 0. For example, Idmois_Mini starts at 0
        /// although its declared range is 1 to 12, and Theta_min_sol starts at 0 rather than -4.
        /// </summary>
        private int m_Id_Et;
		private int m_id_SF_Extraction;
		private double m_Tair_Lim;
		private double m_Tair_Lim_Fr;
		private RT_Type_Fluide		    m_Id_Fl_Amont;
		private RT_Source_Amont_Eau	    m_Source_Amont_Eau;
		private RT_Types_Source_Amont_Air m_TypeSourceAmont;
		private RT_Gestion_Captage		m_IdGestion_Capt;
		private RT_Gestion_Pompe_Captage	m_IdGestion_Pompe_Capt;
		private RT_Echangeur		    m_Type_Echangeur;
		private RT_Type_Generateur_Fr		m_Type_Gene_Fr;
		double						    m_Pvent_Gaine;
		double						    m_Delta_Theta_Evap_Ch;
		double						    m_Delta_Theta_Cond_Fr;
		double						    m_Ppompes_Tour;
		double						    m_Pvent_Tour;
		double						    m_Delta_Theta_Tour;	
		double						    m_Theta_Es_Tour_Consigne;
		double						    m_Ppompes_Cap;
		double						    m_Ppompes_Nappe;
		double						    m_Ppompes_Inter;
		double						    m_Ppompes_Boucle_Eau;
		int						        m_Idmois_Mini;
		double						    m_Theta_Min_Source;
		double						    m_Theta_Max_Source;
		double						    m_Theta_Max_Rech_BE;
		double						    m_Theta_Min_Fr_BE;
		double						    m_Theta_Min_Boucle;
		double						    m_Theta_Max_Boucle;
		double						    m_Rb;
		double						    m_L;
		double						    m_Qv_nappe_nom;
		double						    m_Qv_inter_nom;
		double						    m_Qv_nom_tour;
		double						    m_Rho_inter;
		double						    m_UA;
		double						    m_Cpe_inter;
		int						        m_Idmois_Mini_sol;
		double						    m_Theta_min_sol;
		double						    m_Theta_max_sol;
        #endregion

        #region Constructeurs
        public RT_Data_Source_Amont()
        {
        }

        ~RT_Data_Source_Amont()
        {
        }
        #endregion

        #region Donnees générales
        /// <summary>
        /// Identificateur du fluide amont
        /// </summary>
        [System.Runtime.Serialization.DataMember()]
        [RentaRo_Property(Title = "Identificateur du fluide amont Eau(1) Air (2) Sol(3)", Value = "1")]
        public virtual RT_Type_Fluide Id_Fl_Amont
		{
			get { return m_Id_Fl_Amont; }
			set { m_Id_Fl_Amont = value; }
        }
        /// <summary>
        /// Identificateur du mode de réalisation amont Eau (boucle ou nappe)
        /// </summary>
        [System.Runtime.Serialization.DataMember()]
        [RentaRo_Property(Title = "Type de source amont eau du générateur", Value = "1")]
        public virtual RT_Source_Amont_Eau Source_Amont_Eau
        {
            get { return m_Source_Amont_Eau; }
            set { m_Source_Amont_Eau = value; }
        }
        /// <summary>
        /// Identificateur du mode de réalisation amont Air (sonde, direct)
        /// </summary>
        [System.Runtime.Serialization.DataMember()]
        [RentaRo_Property(Title = "Type de source amont air du générateur", Value = "1")]
        public virtual RT_Types_Source_Amont_Air Source_Amont_Air
        {
            get { return m_TypeSourceAmont; }
            set { m_TypeSourceAmont = value; }
        }
        /// <summary>
        /// Identificateur de l'espace tampon sur lequel est branchée la source amont
        /// </summary>
        [RentaRo_Link(Title = "Identifiant de l'espace tampon sur lequel est branché la source amont", Link = "projet/batiment/espace_tampon")]
        public int Id_Et
		{
			// Id_Et and Id_SF_Extraction carry no DataMember, so a DataContract serialiser skips
			// them. XmlSerializer still writes them, because they are public read/write
			// properties.
			get { return m_Id_Et; }
			set { m_Id_Et = value; }
        }
        /// <summary>
        /// Identificateur du simple flux où est localisée la source amont (note : 0 si ce n'est pas un sous-système simple flux)
        /// </summary>
        [RentaRo_Link(Title = "Ventilation mécanique où est localisée le simple flux", Link = "projet/batiment/zone/ventilation_mecanique")]
        public virtual int Id_SF_Extraction
		{
			get { return m_id_SF_Extraction; }
			set { m_id_SF_Extraction = value; }
        }
        #endregion

        #region PAC sur air
        /// <summary>
        /// Température minimale autorisée de sortie d’air en sortie de source amont en mode chaud ou ECS(air ou eau pour les ballons)
        /// </summary>
        [System.Runtime.Serialization.DataMember()]
        [RentaRo_Property(Title = "Température minimale autorisée de l’air en sortie de source amont en mode chaud ou ECS", Unit = "°C", Value = "0", Min = "-273")]
        public double Tair_Lim
        {
            // Min -273 only bars values below absolute zero in °C. Because 0 is both the default
            // and a valid temperature, an unset limit cannot be told apart from a real 0 °C limit.
            get { return m_Tair_Lim; }
            set { m_Tair_Lim = value; }
        }
        /// <summary>
        /// Température maximale autorisée de sortie d’air en sortie de source amont en mode refroidissement
        /// </summary>
        [System.Runtime.Serialization.DataMember()]
        [RentaRo_Property(Title = "Température maximale autorisée de l’air en sortie de source amont en mode froid", Unit = "°C", Value = "0", Min = "-273")]
        public double Tair_Lim_Fr
        {
            get { return m_Tair_Lim_Fr; }
            set { m_Tair_Lim_Fr = value; }
        }
        /// <summary>
        /// Gestion des auxiliaires sur capteurs thermodynamique
        /// Sert uniquement dans le cas source eau et si le générateur est ECS instantanné thermodynamique
        /// </summary>
        [System.Runtime.Serialization.DataMember()]
        [RentaRo_Property(Title = "Type de gestion des auxiliaires de captage", Value = "1")]
        public RT_Gestion_Captage Idgestion_Captage
        {
            get { return m_IdGestion_Capt; }
            set { m_IdGestion_Capt = value; }
        }
        /// <summary>
        /// Sert uniquement dans le cas où la gestion des auxiliaires sur capteurs thermodynamique est défini à 1
        /// </summary>
        [System.Runtime.Serialization.DataMember()]
        [RentaRo_Property(Title = "Type de gestion des pompes de captage", Value = "1")]
        public RT_Gestion_Pompe_Captage Idgestion_Pompe_Captage
        {
            get { return m_IdGestion_Pompe_Capt; }
            set { m_IdGestion_Pompe_Capt = value; }
        }
        /// <summary>
        /// Type d'échangeur associé à la source amont eau (Utile aussi pour la definition des rendements d'echange pour les pac à absorbtion ou eau/eau)
        /// </summary>
        [System.Runtime.Serialization.DataMember()]
        [RentaRo_Property(Title = "Nature de l’échangeur de barrage", Value = "1")]
        public RT_Echangeur Type_Echangeur
        {
            get { return m_Type_Echangeur; }
            set { m_Type_Echangeur = value; }
        }
        /// <summary>
        /// Type de générateur frigorifique (0-compression reversible, 1-machine frigo dédiée, 2-absorption simple effet, 3-absorption double effet)
        /// </summary>
        [System.Runtime.Serialization.DataMember()]
        [RentaRo_Property(Title = "Type de générateur de froid", Value = "1")]
        public RT_Type_Generateur_Fr Type_Generateur_Fr
        {
            get { return m_Type_Gene_Fr; }
            set { m_Type_Gene_Fr = value; }
        }
        #endregion

        #region PAC sur air gainés
        /// <summary>
        /// Puissance électrique des ventilateurs dans le cas de machines sur air gainées
        /// </summary>
        [System.Runtime.Serialization.DataMember()]
        [RentaRo_Property(Title = "Puissances des ventilateurs dans le cas de machines sur air gainées", Unit = "W", Value = "0", Min = "0")]
        public virtual double Pvent_Gaine
        {
            get { return m_Pvent_Gaine; }
            set { m_Pvent_Gaine = value; }
        }
        /// <summary>
        /// Ecart de température aux bornes de l'évaporateur en mode chauffage
        /// Permet de définir, en mode chauffage, l’écart entre la température jugée inconfortable, c’est-à-dire la température juste en dessous du seuil de 18 °C (sans tenir compte des pertes thermiques à vide de l'installation), et la température de l’air en entrée de la source amont.
        /// Seulement nécessaire dans le cas des PAC sur air extérieur gainées
        /// 
        /// </summary>
        [System.Runtime.Serialization.DataMember()]
        [RentaRo_Property(Title = "Ecart de température aux bornes de l'évaporateur en mode chauffage", Unit = "°C", Value = "5")]
        public double Delta_Theta_Evap_Ch
        {
            // Unlike the power fields, the two temperature differences declare no Min, so a
            // negative value stays within the attribute limits. Both default to 5 °C.
            get { return m_Delta_Theta_Evap_Ch; }
            set { m_Delta_Theta_Evap_Ch = value; }
        }
        /// <summary>
        /// Ecart de température aux bornes du condenseur en mode de refroidissement
        /// Permet de définir, en mode refroidissement, l’écart entre la température jugée inconfortable, c’est-à-dire la température juste au-dessus du seuil de 26 °C (sans tenir compte des gains thermiques à vide de l'installation), et la température de l’air en entrée de la source amont.
        /// Seulement nécessaire dans le cas des PAC sur air extérieur gainées
        /// 
        /// </summary>
        [System.Runtime.Serialization.DataMember()]
        [RentaRo_Property(Title = "Ecart de température aux bornes du condenseur en mode de refroidissement", Unit = "°C", Value = "5")]
        public double Delta_Theta_Cond_Fr
        {
            get { return m_Delta_Theta_Cond_Fr; }
            set { m_Delta_Theta_Cond_Fr = value; }
        }
        #endregion

        #region Source amont sur Humide
        /// <summary>
        /// Puissance électrique des pompes du circuit de refroidissement
        /// </summary>
        [System.Runtime.Serialization.DataMember()]
        [RentaRo_Property(Title = "Puissance électrique des pompes du circuit de refroidissement", Unit = "W", Value = "0", Min = "0")]
        public double Ppompes_Tour
        {
            get { return m_Ppompes_Tour; }
            set { m_Ppompes_Tour = value; }
        }
        /// <summary>
        /// Puissance électrique des ventilateurs de la tour
        /// </summary>
        [System.Runtime.Serialization.DataMember()]
        [RentaRo_Property(Title = "Puissance électrique des ventilateurs de la tour", Unit = "W", Value = "0", Min = "0")]
        public double Pvent_Tour
        {
            get { return m_Pvent_Tour; }
            set { m_Pvent_Tour = value; }
        }
        /// <summary>
        /// Ecart de température entre l’eau en sortie de tour et la température humide de l’air extérieur
        /// </summary>
        [System.Runtime.Serialization.DataMember()]
		[RentaRo_Property(Title = "Ecart de température entre l’eau en sortie de tour et la température humide de l’air extérieur", Unit = "°C", Value = "0", Min = "0")]
		public double Delta_Theta_Tour
        {
            get { return m_Delta_Theta_Tour; }
            set { m_Delta_Theta_Tour = value; }
        }
        /// <summary>
        /// Consigne de température d’eau en sortie de tour
        /// </summary>
        [System.Runtime.Serialization.DataMember()]
        [RentaRo_Property(Title = "Consigne de température d’eau en sortie de tour", Unit = "°C", Value = "0")]
        public double Theta_Es_Tour_Consigne
        {
            get { return m_Theta_Es_Tour_Consigne; }
            set { m_Theta_Es_Tour_Consigne = value; }
        }
        #endregion

        #region PAC sur eau
        /// <summary>
        /// Puissance électrique des pompes de captage pour les capteurs type nappe, boucle ou sonde
        /// </summary>
        [System.Runtime.Serialization.DataMember()]
        [RentaRo_Property(Title = "Puissance électrique des pompes de captage", Unit = "W", Value = "0", Min = "0")]
        public double Ppompes_Cap
        {
            get { return m_Ppompes_Cap; }
            set { m_Ppompes_Cap = value; }
        }
        /// <summary>
        /// Puissance électrique des pompes de la nappe
        /// </summary>
        [System.Runtime.Serialization.DataMember()]
        [RentaRo_Property(Title = "Puissance électrique de la pompe de nappe", Unit = "W", Value = "0", Min = "0")]
        public double Ppompes_Nappe
        {
            get { return m_Ppompes_Nappe; }
            set { m_Ppompes_Nappe = value; }
        }
        /// <summary>
        /// Puissance électrique des pompes de circuit amont
        /// </summary>
        [System.Runtime.Serialization.DataMember()]
        [RentaRo_Property(Title = "Puissance électrique de la pompe de cicuit amont", Unit = "W", Value = "0", Min = "0")]
        public double Ppompes_Inter
        {
            get { return m_Ppompes_Inter; }
            set { m_Ppompes_Inter = value; }
        }
        /// <summary>
        /// Puissance électrique des pompes de boucle d'eau
        /// </summary>
        [System.Runtime.Serialization.DataMember()]
        [RentaRo_Property(Title = "Puissance électrique de la pompe de la boucle d'eau", Unit = "W", Value = "0", Min = "0")]
        public double Ppompes_Boucle_Eau
        {
            get { return m_Ppompes_Boucle_Eau; }
            set { m_Ppompes_Boucle_Eau = value; }
        }
        /// <summary>
        /// Mois ou les températures de captage sont les plus faibles
        /// </summary>
        [System.Runtime.Serialization.DataMember()]
        [RentaRo_Property(Title = "N° du mois durant lequel la température d’eau de captage est la plus faible", Value = "1", Min = "1", Max = "12")]
        public int Idmois_Mini
        {
            // This is a month number from 1 to 12, not a zero-based position. Indexing a 12-entry
            // monthly array with it needs a subtraction of 1.
            get { return m_Idmois_Mini; }
            set { m_Idmois_Mini = value; }
        }
        /// <summary>
        /// Température minimale annuelle de captage
        /// </summary>
        [System.Runtime.Serialization.DataMember()]
        [RentaRo_Property(Title = "Température minimale annuelle d’eau de captage", Unit = "°C", Value = "0")]
        public double Theta_Min_Source
        {
            // Nothing here ties a minimum to its maximum, whether for source, loop or soil. A
            // minimum above its maximum is stored as given.
            get { return m_Theta_Min_Source; }
            set { m_Theta_Min_Source = value; }
        }
        /// <summary>
        /// Température maximale annuelle de captage
        /// </summary>
        [System.Runtime.Serialization.DataMember()]
        [RentaRo_Property(Title = "Température maximale annuelle d’eau de captage", Unit = "°C", Value = "0")]
        public double Theta_Max_Source
        {
            get { return m_Theta_Max_Source; }
            set { m_Theta_Max_Source = value; }
        }
        /// <summary>
        /// Température maximale de fonctionnement d'un générateur de chauffage pour une boucle d'eau
        /// </summary>
        [System.Runtime.Serialization.DataMember()]
        [RentaRo_Property(Title = "Température de fonctionnement maximale du générateur de chauffage de la boucle d’eau", Unit = "°C", Max = "80", Min = "30", Value = "30")]
        public double Theta_Max_Rech_BE
        {
            // The declared range is 30 to 80 °C for the heating generator and 0 to 30 °C for the
            // cooling one (Theta_Min_Fr_BE, default 15). The two ranges only meet at 30 °C.
            get { return m_Theta_Max_Rech_BE; }
            set { m_Theta_Max_Rech_BE = value; }
        }
        /// <summary>
        /// Température minimale de fonctionnement d'un générateur de refroidissement pour une boucle d'eau
        /// </summary>
        [System.Runtime.Serialization.DataMember()]
        [RentaRo_Property(Title = "Température de fonctionnement minimale du générateur de refroidissement de la boucle d’eau", Unit = "°C", Max = "30", Min = "0", Value = "15")]
        public double Theta_Min_Fr_BE
        {
            get { return m_Theta_Min_Fr_BE; }
            set { m_Theta_Min_Fr_BE = value; }
        }
        /// <summary>
        /// Température minimale de l'eau dans la boucle d'eau
        /// Ces paramètres servent uniquement en cas de Boucle d'eau et de PAC eau
        /// </summary>
        [System.Runtime.Serialization.DataMember()]
        [RentaRo_Property(Title = "Température minimale annuelle de l’eau dans la boucle", Unit = "°C", Value = "0")]
        public double Theta_Min_Boucle
        {
            get { return m_Theta_Min_Boucle; }
            set { m_Theta_Min_Boucle = value; }
        }
        /// <summary>
        /// Température maximale de l'eau dans la boucle d'eau
        /// </summary>
        [System.Runtime.Serialization.DataMember()]
        [RentaRo_Property(Title = "Température maximale annuelle de l’eau dans la boucle", Unit = "°C", Value = "0")]
        public double Theta_Max_Boucle
        {
            get { return m_Theta_Max_Boucle; }
            set { m_Theta_Max_Boucle = value; }
        }
        /// <summary>
        /// Résistance thermique de la section comprise entre le fluide caloporteur à l’intérieur de la sonde et le sol à l’extérieur de la sonde.
        /// Paramètres qui servent pour les sondes seulement.
        /// </summary>
        [System.Runtime.Serialization.DataMember()]
        [RentaRo_Property(Title = "Résistance thermique entre le fluide dans la sonde et le sol", Unit = "m.K/W", Value = "0")]
        public double Rb
        {
            get { return m_Rb; }
            set { m_Rb = value; }
        }
        /// <summary>
        /// Longueur de la sonde quand elle existe
        /// </summary>
        [System.Runtime.Serialization.DataMember()]
        [RentaRo_Property(Title = "Longueur de la sonde de captage", Unit = "m", Value = "0", Min = "0")]
        public double L
        {
            get { return m_L; }
            set { m_L = value; }
        }
        /// <summary>
        /// Débit de nappe nominal si la source est une nappe
        /// </summary>
        [System.Runtime.Serialization.DataMember()]
        [RentaRo_Property(Title = "Débit nominal d’eau de nappe dans le circuit nappe", Unit = "m3/h", Value = "0", Min = "0")]
        public double Qv_nappe_nom
        {
            get { return m_Qv_nappe_nom; }
            set { m_Qv_nappe_nom = value; }
        }
        /// <summary>
        /// Débit nominal en entrée de l'échangeur (Amont côté Machine)
        /// </summary>
        [System.Runtime.Serialization.DataMember()]
        [RentaRo_Property(Title = "Débit total nominal de fluide (eau, eau glycolée) dans le circuit amont de la machine. Si plusieurs machines sont connectées au même échangeur, on compte le débit total.", Unit = "m3/h", Value = "0", Min = "0")]
        public double Qv_inter_nom
        {
            // Flows are in m3/h, while Rho_inter and Cpe_inter use per-second SI units, so a heat
            // capacity rate is Qv / 3600 × Rho × Cpe. For example, 3.6 m3/h of water at 1000 kg/m3
            // and 4180 J/kg/K gives 4180 W/K, which is directly comparable with UA.
            get { return m_Qv_inter_nom; }
            set { m_Qv_inter_nom = value; }
        }
        /// <summary>
        /// Débit d'eau nominal si la source est une tour humide ou sèche
        /// </summary>
        [System.Runtime.Serialization.DataMember()]
        [RentaRo_Property(Title = "Débit nominal d’eau à refroidir circulant dans la tour sèche ou humide (paramètre de dimensionnement).", Unit = "m3/h", Value = "0", Min = "0")]
        public double Qv_nom_tour
        {
            get { return m_Qv_nom_tour; }
            set { m_Qv_nom_tour = value; }
        }
        /// <summary>
        /// Masse volumique du fluide d'échange dans l’échangeur avec le circuit amont
        /// </summary>
        [System.Runtime.Serialization.DataMember()]
        [RentaRo_Property(Title = "Masse volumique du fluide dans le circuit amont de la machine", Unit = "Kg/m3", Value = "0", Min = "0")]
        public double Rho_inter
        {
            get { return m_Rho_inter; }
            set { m_Rho_inter = value; }
        }
        /// <summary>
        /// Coefficient de l’échangeur
        /// </summary>
        [System.Runtime.Serialization.DataMember()]
        [RentaRo_Property(Title = "Coefficient de l’échangeur", Unit = "W/K", Value = "0", Min = "0")]
        public double UA
        {
            get { return m_UA; }
            set { m_UA = value; }
        }
        /// <summary>
        /// Chaleur spécifique du fluide d'échange dans l’échangeur avec le circuit amont
        /// </summary>
        [System.Runtime.Serialization.DataMember()]
        [RentaRo_Property(Title = "Chaleur spécifique du fluide dans le circuit amont de la machine", Unit = "J/Kg/K", Value = "0", Min = "0")]
        public double Cpe_inter
        {
            get { return m_Cpe_inter; }
            set { m_Cpe_inter = value; }
        }
        /// <summary>
        /// Mois ou la température de l’interface de sol est la plus faible
        /// </summary>
        [System.Runtime.Serialization.DataMember()]
        [RentaRo_Property(Title = "N° du mois durant lequel la température d'interface entre le sol et les tubes de fluide frigorigène est la plus faible", Value = "1", Min = "1", Max = "12")]
        public int Idmois_Mini_sol
        {
            get { return m_Idmois_Mini_sol; }
            set { m_Idmois_Mini_sol = value; }
        }
        /// <summary>
        /// Température  minimale annuelle de l'interface sol
        /// </summary>
        [System.Runtime.Serialization.DataMember()]
        [RentaRo_Property(Title = "Température minimale annuelle de l'interface entre le sol et les tubes de fluide frigorigène", Unit = "°C", Value = "-4", Min = "-50")]
        public double Theta_min_sol
        {
            // Both soil-interface temperatures share the default of -4 °C and the lower bound of
            // -50 °C, and neither declares a Max.
            get { return m_Theta_min_sol; }
            set { m_Theta_min_sol = value; }
        }
        /// <summary>
        /// Température maximale annuelle de l'interface sol
        /// </summary>
        [System.Runtime.Serialization.DataMember()]
        [RentaRo_Property(Title = "Température maximale annuelle de l'interface entre le sol et les tubes de fluide frigorigène", Unit = "°C", Value = "-4", Min = "-50")]
        public double Theta_max_sol
        {
            get { return m_Theta_max_sol; }
            set { m_Theta_max_sol = value; }
        }
        #endregion
    }

	#endregion Data

	#region Data collection

	/// <summary>
	/// Custom XML reading and writing lets one collection hold the base type alongside types
	/// contributed by extensions. Each element is written and read under its own element name.
	/// </summary>
	public  class RT_Data_Source_Amont_Collection : RT_Data_Base_Collection, System.Xml.Serialization.IXmlSerializable, IRentaRo_Collection
	{
		#region Constructeurs

		public RT_Data_Source_Amont_Collection()
        {
        }
		#endregion

		#region Accesseurs

		/// <summary>
		/// Accès à l'élément s'il existe dans la collection
		/// </summary>
		///
		public IRT_Data_Source_Amont this[int aIndice]
		{
            // aIndice is a position in the list, not the Index property of an element.
            // RemoveElementAtIndex and GetIdAtIndex work on the Index property instead.
            get { return (IRT_Data_Source_Amont)List[aIndice]; }
        }
        #endregion

        #region Methodes
        /// <summary>
        /// There is no null or duplicate check; the same object or the same Index can appear twice.
        /// </summary>
        public void Add(IRT_Data_Source_Amont aSourceAmont)
        {
            List.Add(aSourceAmont);
		}

        /// <summary>
		/// Supprime l'élément d'index spécifié.
		/// </summary>
		/// <param name="aIndex">L'index de l'élément.</param>
		/// <exception cref="IndexOutOfRangeException">L'élément à l'index spécifié n'existe pas</exception>
		public override void RemoveElementAtIndex(int aIndex)
		{
            // Removes only the first element whose Index matches. Returning right after Remove
            // stops the enumeration from continuing over a list it has just changed.
            foreach (IRT_Data_Source_Amont elt in this)
            {
                if (elt.Index == aIndex)
                {
                    List.Remove(elt);
                    return;
                }
            }
            // A missing Index raises IndexOutOfRangeException here, whereas GetIdAtIndex raises
            // InputDataException for the same miss.
            throw new IndexOutOfRangeException("L'élement d'index " + aIndex.ToString() + " dans la collection " + this.GetType().ToString() + " n'existe pas");
		}

        /// <summary>
        /// Retourne l'élément de la collection à la position spécifiée.
        /// </summary>
        /// <param name="aId">La position de l'élément.</param>
        /// <exception cref="ArgumentOutOfRangeException">L'élément à la position spécifiée n'existe pas</exception>
        public IRT_Data_Source_Amont Get_At(int aId)
        {
            // Despite the parameter name, aId is a list position. An out-of-range value throws, as
            // the existing documentation states.
            return (IRT_Data_Source_Amont)List[aId];

        }


        /// <summary>
		/// Retourne la position dans la collection de l'élément d'index aIndex.
		/// </summary>
		/// <param name="aIndex">L'index de l'élément</param>
		/// <exception cref="InputDataException">L'élément à l'index spécifié n'existe pas</exception>
		public override int GetIdAtIndex(int aIndex)
		{
			// Linear scan that returns the position of the first element with this Index.
			// GetIdAtIndex followed by Get_At returns that element.
			for (int i = 0; i < Count; i++)
            {
                if (((IRT_Data_Source_Amont)List[i]).Index == aIndex)
					return i;
			}

			throw new InputDataException("L'élement d'index " + aIndex.ToString() + " dans la collection " + this.GetType().ToString() + " n'existe pas");
		}

		public System.Xml.Schema.XmlSchema GetSchema()
		{
			// Returning null is the expected answer for IXmlSerializable; schema export does not
			// use this method.
			return null;
		}

        public void ReadXml(XmlReader reader)
        {
            // Vérifie que l'on a bien un noeud avec contenu
            reader.MoveToContent();
            if (reader.IsEmptyElement) { reader.Read(); return; }
            // Consumes the wrapper element's start tag, so the loop below sees the child elements.
            reader.ReadStartElement();

            // Each Deserialize call consumes a whole child element. The loop stops at the first
            // node that is not an element, normally the wrapper's end tag.
            while (reader.NodeType == XmlNodeType.Element)
            {
                // "Source_Amont" is always mapped to the built-in type before extensions are
                // asked. An extension type registered under that same name is therefore never
                // chosen on read.
                System.Type ObjectType = null;
                //Pour la retrocompatibilité, on verifie si l'ancien élement RT_Data_Source_Amont existe
                // Dans ce cas le transforme en le nouveau polymorphique
                if (reader.Name == "Source_Amont")          
                    ObjectType = typeof(RT_Data_Source_Amont);                   
                else ObjectType = ObjectManager.Pool_ObjectFactory.ExtensionsManager.ObtientTypeDataSourceAmont(reader.Name);
                
                // An unknown element name aborts the whole read. Items added before it stay in the
                // collection.
                if (ObjectType == null)
                    throw new InputDataException(String.Format("L'élément {0} n'est pas reconnu", reader.Name), this, reader.Name);

               
                // A serializer for the concrete type expects the element name given by that type's
                // XmlRoot. The Type-only constructor reuses a cached generated assembly, so
                // building one per element does not regenerate code.
                System.Xml.Serialization.XmlSerializer serializer = new System.Xml.Serialization.XmlSerializer(ObjectType);

                // Deserialise l'objet data
                IRT_Data_Source_Amont aSourceAmont = (IRT_Data_Source_Amont)serializer.Deserialize(reader);

                // Ajoute le source amont à la collection
                Add(aSourceAmont);
            }
            // Consumes the wrapper's end tag so the caller's reader resumes after this collection.
            reader.ReadEndElement();
        }

        /// <summary>
        /// The wrapper element is written by the caller, and this method writes only the children.
        /// </summary>
        public void WriteXml(XmlWriter writer)
        {
            // Parcours de la collection de source amont
            foreach (IRT_Data_Source_Amont elem in this)
            {
                // Serialising with the runtime type makes extension items keep their own root
                // element name, which ReadXml needs to find the type again.
                System.Xml.Serialization.XmlSerializer serializer = new System.Xml.Serialization.XmlSerializer(elem.GetType());
                serializer.Serialize(writer, elem);
            }
        } 

        /// <summary>
        /// Détermine la liste des type possible à ajouter dans la collection
        /// </summary>
        /// <returns>Un dictionnaire avec en clé le type et en valuer le libelle xml</returns>
        public Dictionary<System.Type, String> GetCollectionTypes()
        {
            // The built-in entry pairs the type with the same "Source_Amont" name that ReadXml
            // checks.
            Dictionary<System.Type, String> listType = new Dictionary<System.Type, String>();
            listType.Add(typeof(RT_Data_Source_Amont), "Source_Amont");

            //Types de sources amont chargés depuis les extensions
            foreach (KeyValuePair<System.Type, String> elem in ObjectManager.Pool_ObjectFactory.ExtensionsManager.ObtientTypesDataSourceAmont())
            {
                // Dictionary.Add throws ArgumentException if an extension returns a type that is
                // already listed, including RT_Data_Source_Amont itself.
                listType.Add(elem.Key, elem.Value);
            }
            return listType;
        }
      #endregion
    }
	#endregion Data collection
}
