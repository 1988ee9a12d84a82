using RentaRo;
using System.Xml.Serialization;
namespace COMETH.Extensions.Interfaces_Extension.Enums.DistributionIntergroupeEcsMTA
{
    /// <summary>
    ///  Statut donnée échangeur CH
    /// </summary>
    public enum E_Statut_Donnees_Echangeur_CH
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
