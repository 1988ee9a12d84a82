namespace RE2020.Core.Enums
{
    /// <summary>
    /// Valeurs des enumerations associées à la liste déroulante de l'élément "typeregulQ" (Table GeneParam_Generateur)
    /// du Treeview : Detail_Primaire_Chauffage, sous-element de la classe Mot_Cle "GeneParam_Generateur"
    /// </summary>
    /// <remarks>
    /// Les valeurs qui suivent DOIVENT être strictement identiques à celles de l'interface utilisateur
    /// </remarks>
    internal enum E_typeregulQ
    {
        /// <summary>
        /// The values are implicit, 0 and 1. Debit_Eau_Constant, at 0, is the default of an unset
        /// field.
        /// </summary>
        Debit_Eau_Constant,
        Debit_Eau_Variable
    }

}
