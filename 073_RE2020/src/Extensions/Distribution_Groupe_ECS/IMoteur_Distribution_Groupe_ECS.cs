/*
 * Contract for the engine of one secondary DHW group distribution, linked to its group and DHW
 * emitter engines, exposing index links, read-only values and a Run method.
 */
using RE2020.Extensions.Emetteur_ECS;
using RE2020.Extensions.Enums;
using RE2020.Extensions.EspaceTampon;
using RE2020.Extensions.Groupe;
using System.ComponentModel.Composition;

namespace RE2020.Extensions.Distribution_Groupe_ECS
{
    public interface IMoteur_Distribution_Groupe_ECS : IMoteur_Element_Systeme_Connecte_Espace_Tampon
    {
        #region Properties
        double Phi_Sys_2nd_Ecs { get; }
        double theta_2nd_e { get; }
        double V_ef_ECS { get; }
        /// <summary>
        /// i_ecs is the only array here and has a setter, so its values are assigned from outside.
        /// </summary>
        double[] i_ecs { get; set; }
        int Id_encl_e { get; }
        int Id_Gr { get; }
        int Id_Em { get; }
        int Id_Et { get; }
        /// <summary>
        /// Marqueur pointant sur le moteur de calcul du groupe
        /// </summary>
        IMoteur_Groupe Groupe { get; set; }
        IMoteur_Emetteur_ECS Emetteur_ECS { get; set; }
        #endregion

        #region Methods
        void Run();
        #endregion
    }
}
