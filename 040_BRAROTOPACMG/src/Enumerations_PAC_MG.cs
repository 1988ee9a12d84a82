using System.Xml.Serialization;
using RentaRo;

namespace BRAROTO_PAC_MG
{
    /// <summary>
    /// Operating mode of the gas engine (heating and cooling data of the PAC MG).
    /// </summary>
    public enum E_Fonctionnement_Moteur
    {
        [RentaRo_EnumAttribute("Cycles marche-arrêt (par défaut)")]
        [XmlEnum("0")]
        Marche_arret = 0,
        [RentaRo_EnumAttribute("Vitesse variable")]
        [XmlEnum("1")]
        Vitesse_variable = 1,
    }

    /// <summary>
    /// Status of the indirect DHW production efficiency: 0 default value, 1 declared by the
    /// manufacturer, 2 justified, 3 certified.
    /// </summary>
    public enum E_Statut_ECS_Indirecte
    {
        [XmlEnum(Name = "0")]
        [RentaRo_Enum("Production indirecte d'ECS dont l’efficacité est non-connue (valeur par défaut)")]
        Defaut,
        [XmlEnum(Name = "1")]
        [RentaRo_Enum("Production indirecte d'ECS dont l’efficacité est déclarée par le fabricant")]
        Declare,
        [XmlEnum(Name = "2")]
        [RentaRo_Enum("Production indirecte d'ECS dont l’efficacité est justifiée")]
        Justifie,
        [XmlEnum(Name = "3")]
        [RentaRo_Enum("Production indirecte d'ECS dont l’efficacité est certifiée")]
        Certifie
    }
}
