/*
 * Extends IMoteur_Ventil_Specifique_Repris with two settable flows, Qv_rep_ZN_cond and
 * Qv_rep_CH_cond.
 */
namespace RT2012.Extensions
{
    public interface IMoteur_Ventil_Specifique_Repris_DAV : IMoteur_Ventil_Specifique_Repris
    {
        double Qv_rep_ZN_cond { get; set; }

        double Qv_rep_CH_cond { get; set; }
    }
}
