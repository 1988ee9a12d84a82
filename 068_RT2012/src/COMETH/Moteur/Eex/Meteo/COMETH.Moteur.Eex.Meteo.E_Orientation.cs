namespace COMETH.Moteur.Eex.Meteo
{
    

    /// <summary>
    /// Orientation prise en entrée afin de calculer l’ensoleillement selon celle-ci.
    /// 
    ///         - 0 : Nord (N).
    ///         - 1 : Sud (S).
    ///         - 2 : Ouest (O).
    ///         - 3 : Est (E).
    ///         - 4 : Horizontal (H).
    ///     
    /// </summary>
    internal enum E_Orientation
    {
        /// <summary>
        /// Nord (N).
        /// </summary>
        Nord = 0,
        /// <summary>
        /// Sud (S).
        /// </summary>
        Sud = 1,
        /// <summary>
        /// Ouest (O).
        /// </summary>
        Ouest = 2,
        /// <summary>
        /// Est (E).
        /// </summary>
        Est = 3,
        /// <summary>
        /// Horizontal (H).
        /// </summary>
        Horizontal = 4,
    }

    }
