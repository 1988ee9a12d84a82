/*
 * Declares a list of ECS group distributions with read-only aggregate values and a settable
 * List_Gr of int identifiers. Its Init and Run steps take int-keyed ratio dictionaries, and
 * a_Rat_Surf_Gr_Ecs is passed to both.
 */
using System.Collections.Generic;

namespace RT2012.Extensions.Distribution_Groupe_ECS
{
    public interface IMoteur_Distribution_Groupe_ECS_Collection : IList<IMoteur_Distribution_Groupe_ECS>
    {
        double Phi_ds_req_Ecs { get; }
        List<int> List_Gr { get; set; }
        double Theta_depart_prim_e { get; }
        double V_ef_ECS { get; }
        int Id_encl_e { get; }
        void Init(Dictionary<int, double> a_Rat_Surf_Gr_Ecs, double m_Adess_e);
        void Run(Dictionary<int, double> a_Rat_Bes_Gr_Ecs, Dictionary<int, double> a_Rat_Surf_Gr_Ecs);
    }
}
