/*
 * Declares the ECS intergroup distribution. It has read-only computed outputs, settable ratio
 * dictionaries, scalars and List_Gr, and the ECS group collection it holds. Its steps are Init,
 * Calcul_Theta_moy_prim_e, which takes a departure value, and Run.
 */
using System.Collections.Generic;
using RT2012.Extensions.Distribution_Groupe;
using RT2012.Extensions.Distribution_Groupe_ECS;
using RT2012.Extensions.EspaceTampon;

namespace RT2012.Extensions.Distribution_Intergroupe_ECS
{
    public interface IMoteur_Distribution_Intergroupe_ECS : IMoteur_Element_Systeme_Connecte_Espace_Tampon
    {
        int Index { get; }
        double Phi_Sys_Prim_Ecs { get; }
        double theta_moy_prim_e { get; }
        double W_aux_e { get; }
        double W_rechauf_e { get; }
        double phi_pertes_vc_prim_e {get; }
        double phi_pertes_hvc_prim_e {get; }
        int id_encl_e {get; }
        /// <summary>
        /// Both dictionaries have the Dictionary&lt;int, double&gt; shape that the ECS group
        /// collection's Init and Run take.
        /// </summary>
        Dictionary<int, double> Rat_Bes_Gr_Ecs { get; set; }
        Dictionary<int, double> Rat_Surf_Gr_Ecs { get; set; }
        double Adess_e { get; set; }
        double Sum_Agr_e { get; set; }
        int Id_Et { get; set; }
        List<int> List_Gr { get; set; }
        IMoteur_Distribution_Groupe_ECS_Collection Dist_Second_ECS_Collection { get; set; }

        void Init();
        void Calcul_Theta_moy_prim_e(double aTheta_Depart_Prim_e);
        void Run();
    }
}
