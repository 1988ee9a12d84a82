namespace RE2020
    {
    /// <summary>
    /// Activation PC (ou PCo) pour Ventilation
    /// </summary>
    public enum E_activation_PC
        {
        /// <summary>
        /// Desactive is 0, so an unset field reads as disabled.
        /// </summary>
        Desactive,
        Active
        }
    }
