/*
 * List of secondary DHW group distribution engines that also exposes aggregated values; its Init
 * and Run take per-group ratio dictionaries keyed by int.
 */
using RE2020.Extensions.Distribution_Intergroupe_ECS;
using System.Collections.Generic;

namespace RE2020.Extensions.Distribution_Groupe_ECS
{
    public interface IMoteur_Distribution_Groupe_ECS_Collection : IList<IMoteur_Distribution_Groupe_ECS>
    {
        #region Properties
        double Phi_ds_req_Ecs { get; }
        List<int> List_Gr { get; set; }
        double Theta_depart_prim_e { get; }
        double V_ef_ECS { get; }
        int Id_encl_e { get; }
        #endregion

        #region Methods
        void Init(Dictionary<int, double> a_Rat_Surf_Gr_Ecs, double m_Adess_e);
        /// <summary>
        /// Run takes demand ratios as well as the surface ratios that are also passed to Init.
        /// </summary>
        void Run(Dictionary<int, double> a_Rat_Bes_Gr_Ecs, Dictionary<int, double> a_Rat_Surf_Gr_Ecs);
        #endregion
    }
}
