/*
 * Declares the regulation state of an intergroup distribution: mostly settable doubles, a settable
 * Delta_Fonc integer, three int-keyed ratio dictionaries, a read-only Theta_air_aval_eq, and Init.
 */
using System.Collections.Generic;
using RT2012.Extensions.Distribution_Groupe;

namespace RT2012.Extensions.Distribution_Intergroupe
{
    public interface IMoteur_Gestion_Regulation_Intergroupe
    {
        double Sum_Agr_Prim { get; set; }
        double Adess { get; set; }
        /// <summary>
        /// These int-keyed dictionaries have the same shape as the arguments that the group
        /// collections' Calcul_Ratio_Repartition_Surfaciques and Run take.
        /// </summary>
        Dictionary<int, double> Rat_Surf_Gr { get; set; }
        Dictionary<int, double> Rat_Surf_Dess_Gr { get; set; }
        Dictionary<int, double> Rat_Bes_Gr { get; set; }
        double Phi_ds_req { get; set; }
        double Qresid { get; set; }
        double Qtot_Req { get; set; }
        double Qnom { get; set; }
        double Theta_Depart { get; set; }
        double Mod_pertes { get; set; }
        int Delta_Fonc { get; set; }
        double Theta_air_aval_eq { get; }
        void Init();
    }
}
