namespace RE2020
{
    /// <summary>
    /// Id pour les visuels (fiche H construction)
    /// </summary>
    internal enum E_Visuel
    {
        /// <summary>
        /// There are no stored codes or labels. Initial is value 0 and the default.
        /// </summary>
        Initial,
        Renove,
        Neuf
    }
}
