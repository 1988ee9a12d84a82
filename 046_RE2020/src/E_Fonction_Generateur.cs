namespace RE2020 {

    /// <summary>
    /// Disriminant for Générateur
    /// </summary>
    public enum E_Fonction_Generateur {
        /// <summary>Fonction chauffage</summary>
        Chauffage = 1,
        /// <summary>Fonction refroidissement</summary>
        Refroidissement = 2,
        /// <summary>Fonction préparation ECS</summary>
        ECS = 3,
    }
}
