namespace RE2020.Core.Enums
{
    /// <summary>
    /// Valeurs des enumerations associées à la liste déroulante de l'élément "typeregulT" (Table GeneParam_Generateur)
    /// du Treeview : Detail_Primaire_Chauffage, sous-element de la classe Mot_Cle "GeneParam_Generateur"
    /// </summary>
    /// <remarks>
    /// Les valeurs qui suivent DOIVENT être strictement identiques à celles de l'interface utilisateur
    /// </remarks>
    internal enum E_typeregulT
    {
        /// <summary>
        /// The values are implicit, 0 and 1. Temperature_Depart_Fixe, at 0, is what an unset field
        /// holds.
        /// </summary>
        Temperature_Depart_Fixe,
        Temperature_Depart_Variable
    }

}
