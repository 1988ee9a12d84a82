namespace RE2020.Core.Enums
{
    ///<summary>
    /// "Absent" N'EST PAS UN TYPE INDIQU2 POUR LE CALCUL!
    /// "Resille Store Volet"
    /// "Resille Venitienne"
    /// "Store Enroulable"
    /// "Store Venitien"
    /// "Volet"
    /// </summary>
    public enum E_Type_PM
    {
        /// <summary>
        /// Surtout ne jamais utiliser cette valeur, elle est là pour definir l'absence d'objet
        /// et une valeur coherente d'index, qui n'existe pas en base et qui ne renvoit pas d'avertissement
        /// DOIT etre la premiere
        /// </summary>
        Pas_PM,

        /// <summary>
        /// Position gives the value, so Volet is 1 and Resille_Store_Volet is 5. Inserting a member
        /// shifts every later value.
        /// </summary>
        Volet,

        Store_Enroulable,

        Store_Venitien,

        Resille_Venitienne,

        Resille_Store_Volet
    }
}
