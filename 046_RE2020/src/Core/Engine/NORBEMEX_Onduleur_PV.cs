using System.Collections;
using System.Collections.Generic;

#pragma warning disable CA1069, CS8981
namespace RE2020.Core.Engine
{
    /// <summary>
    /// Défini l'interface de calcul des données photovoltaiques
    /// </summary>
    interface NORBEMEX_Onduleur_PV : IObjetBase
    {
        /// <summary>
        /// Two-dimensional table; the interface fixes neither its bounds nor which index is which.
        /// </summary>
        double[,] Rend_Onduleur { get; set; }
        double Pac_Onduleur { get; set; }
        double Fm { get; set; }
        IEnumerator<NORBEMEX_Capteur_PV> ICapteur_PV_iterator { get; }
    }
}
