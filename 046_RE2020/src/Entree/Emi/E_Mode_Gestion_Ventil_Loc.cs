namespace RE2020.Entree.Emi
{
    /// <summary>
    ///Mode de gestion des ventilateurs locaux
    /// </summary>
    internal enum E_Mode_Gestion_Ventil_Loc
    {
        /// <summary>
        /// Pas_Ventilateurs is 0, so an unset field means no local fans.
        /// </summary>
        Pas_Ventilateurs = 0,

        Ventilo_Convecteur_Regulation_Manuelle = 1,

        Ventilo_Convecteur_Regulation_Automatique = 2
    }
}
