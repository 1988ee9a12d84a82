namespace RE2020.Core.Enums
{
    ///<summary>
    /// "Automatique"
    /// "Fermé pour refroidissement"
    /// "Lame fixe"
    /// "Lame orientabe manuel"
    /// "Manuel"
    /// "Non motorisé"
    /// "Variation automatique"
    /// </summary>
    public enum E_Type_GPM
    {
        /// <summary>
        /// Surtout ne jamais utiliser cette valeur, elle est là pour definir l'absence d'objet
        /// et une valeur coherente d'index, qui n'existe pas en base et qui ne renvoit pas d'avertissement
        /// DOIT etre la premiere
        /// </summary>
        Sans_objet,

        /// <summary>
        /// Numbering follows position after Sans_objet at 0, so Automatique is 1 and Toujours_Ferme
        /// is 7. Append new entries at the end.
        /// </summary>
        Automatique,

        Manuel_Non_Motorisee,

        Manuel_Motorisee,

        Sun_Tracking,

        Manuel_Lame_Fixe,

        Automatique_45,

        Toujours_Ferme
    }
}
