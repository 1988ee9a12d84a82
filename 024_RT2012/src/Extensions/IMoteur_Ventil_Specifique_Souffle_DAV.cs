/*
 * Extends IMoteur_Ventil_Specifique_Souffle with two settable flows, Qv_souf_ZN_cond and
 * Qv_souf_CH_cond.
 */
namespace RT2012.Extensions
{
    public interface IMoteur_Ventil_Specifique_Souffle_DAV : IMoteur_Ventil_Specifique_Souffle
    {
        double Qv_souf_ZN_cond { get; set; }

        double Qv_souf_CH_cond { get; set; }
    }
}
