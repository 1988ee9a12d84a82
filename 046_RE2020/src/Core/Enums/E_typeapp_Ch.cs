using RE2020;

namespace RE2020.Core.Enums
{
    /// <summary>
    /// Valeurs des enumerations associées à la liste déroulante de l'élément "typeapp" (Table Conexes_Chauffage)
    /// du Treeview : Liste_Schema_Desserte_Chauffage, sous-element de la classe Mot_Cle "ConexesChauffage"
    /// Le nom comporte un underscore final afin de coller, avec la 1ere lettre capitale, avec les noms debutant par des minuscules ; ex : typeapp_Fr
    ///</summary>
    /// <remarks>
    /// Les valeurs qui suivent DOIVENT être strictement identiques à celles de l'interface utilisateur
    /// </remarks>
    internal enum E_typeapp_Ch
    {
        /// <summary>
        /// Emetteur Haute Température
        /// </summary>
        Haute_Temperature,
        /// <summary>
        /// Emetteur Basse Température
        /// </summary>
        Basse_Temperature
    }
}
