/*
 * Declares a humidifier contract with a settable supply-fan list, settable W_cons, Qm_souf_cond
 * and Aut_Ch, and a get-only Q_Chaud.
 */
using System.Collections.Generic;

namespace RE2020.Core.Engine
{
    internal interface I_COMETH_Humidificateur
    {
        List<IMoteur_Ventil_Specifique_Souffle> Ventil_Specifique_Soufflage_Collection {get;set;}

        //DEBUT_210810
        double W_cons { get; set; }

        double Qm_souf_cond { get; set; }

        double Q_Chaud { get; }

        /// <summary>
        /// Aut_Ch is an int, not a bool.
        /// </summary>
        int Aut_Ch { get; set; }
        //FIN_210810
    }
}
