namespace COMETH.Moteur.Ecl.Eclairage
{
    

    /// <summary>
    /// Choix du coefficent d'accessibilité à la lumière naturelle
    /// </summary>
    internal enum E_Acc_lum_nat
    {
        /// <summary>
        /// There is no zero value, so default(E_Acc_lum_nat) is not a named member.
        /// </summary>
        null_impossible = 1,
        effectif = 2,
    }
    }
