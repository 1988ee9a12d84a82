/*
 * Combines the generic movable-protection contract with the automatic and manual V and SE
 * management contracts, so one object carries the parameters of both modes. It then declares light
 * and thermal values and repeats several management members. Through this interface, a repeated
 * member hides the inherited one of the same signature. A single public property in an
 * implementing class satisfies both declarations.
 */
using COMETH.Extensions.Enums.Bat;
using RT2012.Extensions;


namespace COMETH.Moteur.Bat.Protection_Solaire
{
    public interface NORBEMEX_First_Protection_Mobile_Autre : NORBEMEX_Protection_Mobile, IObjetBase, COMETH.Moteur.Bat.Baie.Gestion.Auto.NORBEMEX_CTRL_Gestion_Auto_PM_V, COMETH.NORBEMEX_CTRL_Gestion_Auto_PM_SE, COMETH.Moteur.Bat.Baie.Gestion.Manu.NORBEMEX_CTRL_Gestion_Manu_PM_V, COMETH.NORBEMEX_CTRL_Gestion_Manu_PM_SE
    {
        double Sw1
        {
            get;
            set;
        }

        double Sw2
        {
            get;
            set;
        }

        double Sw3
        {
            get;
            set;
        }

        /// <summary>
        /// The manual V interface also declares this, and one implementing property serves both.
        /// </summary>
        double Tli
        {
            get;
            set;
        }

        double Tlid
        {
            get;
            set;
        }

        E_Type_PM Type_PM
        {
            get;
            set;
        }

        /// <summary>
        /// This and most members below repeat declarations from the inherited V management
        /// interfaces.
        /// </summary>
        E_Type_GPM_SE_V Type_GPM_SE_V { get; set; }

        // Gestion Auto et Manu
        double Vvent_Lim_Auto { get; set; }
        double Vvent_Lim_Manu { get; set; }

        #region Divers
        double[,] M_Rprot1_Auto { get; set; }

        double Eclim_Auto { get; set; }

        double Temp_Op_Limh { get; set; }

        double Temp_Op_Limb { get; set; }

        /// <summary>
        /// These come from the manual V interface, which keeps occupied and unoccupied periods in
        /// separate matrices.
        /// </summary>
        double[,] M_Rprot1_Man_Occ { get; set; }

        double[,] M_Rprot1_Man_Inocc { get; set; }

        bool Detec_Pres { get; set; }
        E_Type_Horl Type_Horl { get; set; }

        double[,] M_Horl_Jour { get; set; }
        #endregion

        double Temp_Op_Lim_Manu { get; set; }
    }
}
