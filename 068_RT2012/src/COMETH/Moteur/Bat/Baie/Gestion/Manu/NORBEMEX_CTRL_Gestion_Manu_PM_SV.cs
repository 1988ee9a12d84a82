/*
 * Declares the settable manual-management inputs for SV movable protections: a management type,
 * Alpha_sv, a wind limit, a matrix and two lighting thresholds.
 */
using RT2012.Extensions;

namespace COMETH.Moteur.Bat.Baie.Gestion.Manu
{
    public interface NORBEMEX_CTRL_Gestion_Manu_PM_SV
    {
        E_Type_GPM_SV Type_GPM_SV { get; set; }

        double Alpha_sv { get; set; }

        double Vvent_Lim_Manu { get; set; }

        double[,] M_Rprot1_Manu { get; set; }

        /// <summary>
        /// The automatic SV interface also declares this, so one property in a class that
        /// implements both satisfies both.
        /// </summary>
        double Eclim_Auto { get; set; }

        double Eclim_Manu { get; set; }
    }
}
