namespace RE2020.Entree.Emi
{
    /// <summary>
    /// Valeurs des enumerations associées à la liste déroulante de l'élément "Principe_Regulation" (Tab_Emetteurs)
    /// du Treeview : Schema_Emetteurs_Chauffage, sous-element de la Collection 
    ///</summary>
    /// <remarks>
    /// Les valeurs qui suivent DOIVENT être strictement identiques à celles de l'interface utilisateur
    /// </remarks>
    internal enum E_Reg_Emetteur_Fr
    {
        /// <summary>
        /// Valeur à saisir
        /// </summary>
        Valeur_a_Saisir,
        /// <summary>
        /// Couple régulateur-Emetteur sans arrêt total Emission
        /// </summary>
        Couple_Reg_Emetteur_Sans_Arret_Total_Emission,
        /// <summary>
        /// Couple régulateur-Emetteur avec arrêt total Emission
        /// </summary>
        Couple_Reg_Emetteur_Avec_Arret_Total_Emission,
        /// <summary>
        /// Régulation Terminale Certifiée
        /// </summary>
        Regulation_Terminale_Certifiee
    }
}
