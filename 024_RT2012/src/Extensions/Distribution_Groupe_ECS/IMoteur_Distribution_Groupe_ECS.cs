/*
 * Declares an ECS group distribution built on the buffer-space connection contract. It exposes
 * read-only doubles and int identifiers, settable links to an IMoteur_Groupe and an
 * IMoteur_Emetteur_ECS, and a parameterless Run.
 */
using RT2012.Extensions.Distribution_Groupe;
using RT2012.Extensions.EspaceTampon;


using RT2012.Extensions.Distribution_Intergroupe;
using RT2012.Extensions.Emetteur_ECS;
using RT2012.Extensions.Enums;
using RT2012.Extensions.Groupe;

namespace RT2012.Extensions.Distribution_Groupe_ECS
{
    public interface IMoteur_Distribution_Groupe_ECS: IMoteur_Element_Systeme_Connecte_Espace_Tampon
    {
        double Phi_Sys_2nd_Ecs { get; }
        double theta_2nd_e {get; }
        double V_ef_ECS {get; }
        /// <summary>
        /// Settable as a whole array; IMoteur_Emetteur_ECS declares an i_ecs member with the same
        /// name and type.
        /// </summary>
        double[] i_ecs { get; set; }
        int Id_encl_e { get; }
        int Id_Gr { get; }
        int Id_Em { get; }
        int Id_Et { get; }
        IMoteur_Groupe Groupe { get; set; }
        IMoteur_Emetteur_ECS Emetteur_ECS { get; set; }
        void Run();
    }
}
