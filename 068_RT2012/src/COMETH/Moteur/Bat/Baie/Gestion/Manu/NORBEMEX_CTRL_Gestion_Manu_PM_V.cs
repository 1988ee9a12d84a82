/*
 * Declares the settable manual-management inputs for V movable protections, with separate matrices
 * for occupied and unoccupied periods and a presence-detection flag.
 */
using RT2012.Extensions;


namespace COMETH.Moteur.Bat.Baie.Gestion.Manu
{
    public interface NORBEMEX_CTRL_Gestion_Manu_PM_V
    {
        /// <summary>
        /// Tli is also declared, with the same type, on NORBEMEX_First_Protection_Mobile_Autre,
        /// which inherits this interface.
        /// </summary>
        double Tli { get; set; }

        E_Type_GPM_SE_V Type_GPM_SE_V { get; set; }

        double Vvent_Lim_Manu { get; set; }

        /// <summary>
        /// The occupied matrix here and the unoccupied matrix below are two independent properties,
        /// and either can be set on its own.
        /// </summary>
        double[,] M_Rprot1_Man_Occ { get; set; }

        double[,] M_Rprot1_Man_Inocc { get; set; }

        bool Detec_Pres { get; set; }

        double Temp_Op_Lim_Manu { get; set; }
    }
}
