using RentaRo;
using System.Xml.Serialization;
using System.Runtime.Serialization;

namespace RT2012.Extensions
{
    /// <summary>
	/// Enumérations des Types de Générateurs
	/// </summary>
    [DataContract]
	public enum E_Generateur
	{
        /// <summary>
		/// Pas de générateur
		/// </summary>
        [XmlEnum("0")]
		SansObjet = 0,


        /// <summary>
		/// Chaudière standard gaz
		/// </summary>
        [XmlEnum("100")]
		Chaudiere_Standard_Gaz = 100,

		/// <summary>
		/// Chaudière BT Gaz
		/// </summary>
        [XmlEnum("101")]
		Chaudiere_Basse_Temperature_Gaz = 101,

		/// <summary>
		/// Chaudière à condencaton gaz
		/// </summary>
        [XmlEnum("102")]
		Chaudiere_Condensation_Gaz = 102,

		/// <summary>
		/// Radiateurs gaz
		/// </summary>
        [XmlEnum("103")]
		Radiateurs_Gaz = 103,

		/// <summary>
		/// Chauffe-eau gaz instantané
		/// </summary>
        [XmlEnum("104")]
		Chauffe_Eau_Gaz = 104,

		/// <summary>
		/// Chauffe-eau gaz semi-instantané
		/// </summary>
        [XmlEnum("105")]
		Accumulateur_Gaz = 105,
		
        /// <summary>
		/// Générateur à air chaud standard
		/// </summary>
        [XmlEnum("106")]
		Generateur_Air_Chaud_Standard = 106,

		/// <summary>
		/// Générateur à air chaud à condensation
		/// </summary>
        [XmlEnum("107")]
		Generateur_Air_Chaud_Condensation = 107,

		/// <summary>
		/// Tube radiant gaz
		/// </summary>
        [XmlEnum("108")]
		Tube_Radiant_Gaz = 108,

		/// <summary>
		/// Panneau radiant gaz
		/// </summary>
        [XmlEnum("109")]
		Panneau_Radiant_Au_Gaz = 109,

		/// <summary>
		/// Chaudière standard fioul
		/// </summary>
        [XmlEnum("200")]
		Chaudiere_Standard_Fioul = 200,
		
        /// <summary>
		/// Chaudière à condencaton fioul
		/// </summary>
        [XmlEnum("201")]
		Chaudiere_Condensation_Fioul = 201,

        /// <summary>
		/// Chaudière standard au bois
		/// </summary>
        [XmlEnum("400")]
		Chaudiere_au_Bois = 400,

        /// <summary>
		/// Poele au bois
		/// </summary>
        [XmlEnum("403")]
		Poele_a_bois = 403,

		/// <summary>
		/// Insert au bois
		/// </summary>
        [XmlEnum("404")]
		Insert_bois = 404,

		/// <summary>
        /// Effet Joule direct
        /// </summary>
        [XmlEnum("500")]
        Generateur_Effet_Joule_Direct = 500,

        /// <summary>
		/// ECS électirique direct
		/// </summary>
        [XmlEnum("501")]
		Generateur_ECS_Effet_Joule_Direct = 501,
		
        /// <summary>
		/// Ballon d'eau chaude sanitaire à effet Joule
		/// </summary>
        [XmlEnum("502")]
		Ballon_Effet_Joule = 502,

        /// <summary>
		/// PAC dont la source énergétique est l'électricité (les rendements moyens saisonniers seuls peuvent être définis)
		/// </summary>
        [XmlEnum("503")]
		PAC_Compression_Electrique = 503,

		/// <summary>
		/// Chaudière PAC gaz à absorption (a priori à gaz)
		/// </summary>
        [XmlEnum("504")]
		PAC_A_Absorption = 504,

		/// <summary>
		/// PAC sur boucle d'eau (pas de PCI mais une énergie électrique)
		/// </summary>
        [XmlEnum("507")]
		Pac_Sur_Boucle_Eau = 507,
		
        /// <summary>
		/// Thermofrigopompe RRI
		/// </summary>
        [XmlEnum("508")]
		Thermofrigopompe = 508,
		
        /// <summary>
		/// DRV : Generateur Air/Air
		/// </summary>
        [XmlEnum("509")]
		Generateur_DRV = 509,

		/// <summary>
		/// Réseau de chaleur
		/// </summary>
        [XmlEnum("600")]
		Reseau_De_Chaleur = 600,

		/// <summary>
		/// Réseau de froid
		/// </summary>
        [XmlEnum("601")]
		Reseau_De_Froid = 601,

        /// <summary>
		/// Cogénération gaz
		/// </summary>
        [XmlEnum("700")]
		Systeme_cogeneration_gaz = 700,

		/// <summary>
		/// Cogénération fioul
		/// </summary>
        [XmlEnum("701")]
		Systeme_cogeneration_fioul = 701,

        /// <summary>
		/// Cogénération biomasse
		/// </summary>
        [XmlEnum("702")]
		Systeme_cogeneration_biomasse = 702,

		/// <summary>
		/// Production stockage
		/// </summary>
        [XmlEnum("800")]
		Production_Stockage = 800,
	};
}
