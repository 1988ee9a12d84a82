using System.Collections.Generic;
using System.Xml.Serialization;

namespace RE2020
{
    /// <summary>
    /// Moteur d'échange produisant de l'énergie et couplé à des composants de stockage
    /// </summary>
    internal interface IMoteur_Production_Stockage : IMoteur_Generateur, IMoteur_Service_Chauffage, IMoteur_Service_ECS
    {
        /// <summary>
        /// Liste des ballons se trouvant avant le générateur
        /// </summary>
        List<IMoteur_Assemblage_Generateur_Echangeur_Pour_Ballon> Generateur_Ballon { get; set; }
    }
    /// <summary>
    /// Constructeurs spécifiques pour les extensions PER2020
    /// </summary>
    internal interface IMoteur_Production_Stockage_Extension_Metadata
    {
        /// <summary>
        /// Internal, like IMoteur_Production_Stockage itself.
        /// </summary>
        string DataType { get; }
    }
}
