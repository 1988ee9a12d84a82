using RentaRo;
using System.Xml.Serialization;
namespace RT2012.Extensions{
    /// <summary>
    /// Liste des numeros des types des generateurs
    /// </summary>
    public enum E_Numero_Generateur_ECS
    {
        /// <summary>
        /// Chaudière standard gaz
        /// </summary>
        Chaudiere_Standard_Gaz = 100,

        /// <summary>
        /// Chaudière BT gaz
        /// </summary>
        Chaudiere_Basse_Temperature_Gaz = 101,

        /// <summary>
        /// Chaudière à Condensation Gaz
        /// </summary>
        Chaudiere_Condensation_Gaz = 102,

        /// <summary>
        /// Générateurs air chaud gaz
        /// </summary>
        Generateurs_Air_Chaud_Gaz = 105,

        /// <summary>
        /// Tube et panneaux radiants Gaz
        /// </summary>
        Tube_Ou_Panneau_Radiant_Gaz = 106,

        /// <summary>
        /// Chaudière standard fioul
        /// </summary>
        Chaudiere_Standard_Fioul = 200,

        /// <summary>
        /// Chaudière fioul Condensation
        /// </summary>
        Chaudiere_Condensation_Fioul = 201,
        
        /// <summary>
        /// Chaudière standard charbon
        /// </summary>
        Chaudiere_au_Charbon = 300,

        /// <summary>
        /// Chaudière standard bois
        /// </summary>
        Chaudiere_au_Bois = 400,

        /// <summary>
        /// Générateur effet joule direct
        /// </summary>
        Generateur_Effet_Joule_Direct = 500,

        /// <summary>
        /// Générateurs ECS alimentés par électricité
        /// </summary>
        Generateur_ECS_Electrique_Direct = 501,

        /// <summary>
        /// Pompe à chaleur air eau à compression électrique  de chauffage
        /// </summary>
        PAC_Air_Eau_Compression_Electrique_De_Chauffage = 503,

        /// <summary>
        /// Pompe à chaleur air eau à compression électrique de refroidissement
        /// </summary>
        PAC_Air_Eau_Compression_Electrique_De_Refroidissement = 504,

        /// <summary>
        /// Réseau de chaleur
        /// </summary>
        Reseau_De_Chaleur = 600,

        /// <summary>
        /// Réseau de froid
        /// </summary>
        Reseau_De_Froid = 601,

        /// <summary>
        /// CESI_AI
        /// </summary>
        CESI_AI = 700,

        /// <summary>
        /// Ballon electrique
        /// </summary>
        Ballon_Elec = 701,
    }
}
