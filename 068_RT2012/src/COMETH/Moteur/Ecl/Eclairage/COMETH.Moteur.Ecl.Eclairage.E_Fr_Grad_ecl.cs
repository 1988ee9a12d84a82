namespace COMETH.Moteur.Ecl.Eclairage
{
    

    /// <summary>
    /// Choix du fractionnement de la gradation
    /// </summary>
    internal enum E_Fr_Grad_ecl
    {
        /// <summary>
        /// The members are declared out of numeric order, but their values are explicit, so the
        /// order does not matter.
        /// </summary>
        Gestion_fractionnee = 2,
        Gestion_non_fractionnee = 1,
    }

    }
