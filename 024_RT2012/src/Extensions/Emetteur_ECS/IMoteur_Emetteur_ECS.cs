/*
 * Declares an ECS emitter with a settable agr_em_e and i_ecs array, a read-only qw and a
 * Calcul_Besoins_ECS step.
 */
namespace RT2012.Extensions.Emetteur_ECS
{
    public interface IMoteur_Emetteur_ECS
    {
        double agr_em_e { get; set; }
        double[] i_ecs { get; set; }
        double qw { get; }
        void Calcul_Besoins_ECS();

    }
}
