using RentaRo;
using System.Xml.Serialization;
namespace RT2012.Extensions{
    /// <summary>
    /// Modes de fonctionnement affiché des modèles de combustion
    /// </summary>
    public enum E_Mode_Fonctionnement_Combustion
    {
        /// <summary>
        /// Displayed combustion mode. Here ECS is 2, not 3 as in E_Mode_Fonctionnement_Matrice.
        /// </summary>
        Arret = 0,

        Chauffage = 1,

        ECS = 2
    }
}
