using COMETH.Moteur.Eex.Meteo;

namespace COMETH.Moteur.Eex.Meteo
{
    

    /// <summary>
    /// Orientation prise en entrée afin de déterminer le radical du nom de la table associée à l'inclinaison PV choisie.
    /// 
    ///         - 0 : Ouest.
    ///         - 1 : Sud-Ouest.
    ///         - 2 : Sud.
    ///         - 3 : Sud-Est.
    ///         - 4 : Est.
    ///     
    /// </summary>
    internal enum E_Orientation_pv
    {
        /// <summary>
        /// Ouest.
        /// </summary>
        Ouest = 0,
        /// <summary>
        /// Sud-Ouest.
        /// </summary>
        SudOuest = 1,
        /// <summary>
        /// Sud.
        /// </summary>
        Sud = 2,
        /// <summary>
        /// Sud-Est.
        /// </summary>
        SudEst = 3,
        /// <summary>
        /// Est.
        /// </summary>
        Est = 4,
    }

    }
