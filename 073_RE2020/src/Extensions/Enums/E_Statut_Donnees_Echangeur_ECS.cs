using RentaRo;
using System.Xml.Serialization;

namespace RE2020.Extensions.Enums
{
    /// <summary>
    ///  Statut donnée échangeur ECS
    /// </summary>
    public enum E_Statut_Donnees_Echangeur_ECS
    {
        /// <summary>
        /// Valeurs par défaut
        /// </summary>
        [XmlEnum("0")]
        [RentaRo_EnumAttribute("Par défaut")]
        Par_Defaut = 0,

        /// <summary>
        /// Valeurs déclarées
        /// </summary>
        [XmlEnum("1")]
        [RentaRo_EnumAttribute("Déclaré")]
        Declare = 1,
  
    }
}
