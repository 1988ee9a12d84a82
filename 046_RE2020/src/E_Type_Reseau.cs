namespace RE2020
    {
    /// <summary>
    /// Type de réseau de distribution
    /// </summary>
    public enum E_Type_Reseau
        {
        /// <summary>
        /// There are no XmlEnum codes, so XmlSerializer would write member names and a rename
        /// changes the stored text.
        /// </summary>
        Reseau_Distribution_Fictif,
        Reseau_Distribution_Hydraulique
        }
    }
