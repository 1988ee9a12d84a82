namespace RE2020.Core.Enums
{
    /// <summary>
    /// Les différentes configuration de la liste déroulante de l'élément "Conexes_Tableau_Balai" (EM)
    /// XML Balise : SIGNALETIQUE
    /// XML Element (primaire) =	Conexe_Id_Fou_Gen
    ///</summary>
    /// <remarks>
    /// Les valeurs DOIVENT être strictement identiques à celles de l'interface utilisateur
    /// </remarks>
    internal enum E_Id_Fou_Gen
    {
        ///<summary>
        ///"Valeur par défaut"
        ///</summary>
        Sans_objet = 0,
        /// <summary>
        ///"Circulateur et vanne"
        /// </summary>
        ECS_Seule = 1,
        /// <summary>
        ///"Circulateur et vanne + vanne (chauffage)"
        /// </summary>
        Chauffage_Et_ECS = 2,
    }
}
