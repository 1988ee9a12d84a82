/*
 * Combines a service (heating, cooling or DHW) with an energy carrier into one value from 0 to 17.
 */
using RentaRo;
using System.Xml.Serialization;
namespace RT2012.Extensions
{
    public enum E_Fonction_Gen_Id_En_Gen{
        Chauffage_Gaz = 0,

        Chauffage_Fioul = 1,

        Chauffage_Charbon = 2,

        Chauffage_Bois = 3 ,

        Chauffage_Electricite = 4,

        Chauffage_Reseau_de_fourniture = 5,

        Refroidissement_Gaz = 6,

        Refroidissement_Fioul = 7,

        Refroidissement_Charbon = 8,

        Refroidissement_Bois = 9,

        Refroidissement_Electricite = 10,

        Refroidissement_Reseau_de_fourniture = 11,

        /// <summary>
        /// Values run in blocks of six per service, with carriers in the same order each time, so
        /// value = block × 6 + carrier position. For example, ECS_Bois = 2 × 6 + 3 = 15.
        /// </summary>
        ECS_Gaz = 12,

        ECS_Fioul = 13,

        ECS_Charbon = 14,

        ECS_Bois = 15,

        ECS_Electricite = 16,

        ECS_Reseau_de_fourniture = 17,
    }
}
