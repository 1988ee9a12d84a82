/*
 * Crosses three functions with the six energy sources of E_Id_En_Gen, in the same order. There are
 * no attributes, so values run implicitly from 0 to 17.
 */
using System.Xml.Serialization;
using RE2020.GARTARADecoration;


namespace RE2020 {

    public enum E_Fonction_Gen_Id_En_Gen {
        Chauffage_Gaz,
        Chauffage_Fioul,
        Chauffage_Charbon,
        Chauffage_Bois,
        Chauffage_Electricite,
        Chauffage_Reseau_de_fourniture,
        Refroidissement_Gaz,
        Refroidissement_Fioul,
        Refroidissement_Charbon,
        Refroidissement_Bois,
        Refroidissement_Electricite,
        Refroidissement_Reseau_de_fourniture,
        /// <summary>
        /// Each block holds six members, so value = block × 6 + E_Id_En_Gen value. For example,
        /// ECS_Bois = 2 × 6 + 3 = 15.
        /// </summary>
        ECS_Gaz,
        ECS_Fioul,
        ECS_Charbon,
        ECS_Bois,
        ECS_Electricite,
        ECS_Reseau_de_fourniture,
    }
}
