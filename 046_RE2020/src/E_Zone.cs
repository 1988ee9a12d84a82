namespace RE2020
    {
    /// <summary>
    /// Id pour les types de zone thermique
    /// </summary>
    internal enum E_Zone
        {
        /// <summary>
        /// Base is value 0 and the default. Appoint is 1.
        /// </summary>
        Base,
        Appoint
        }
    }
