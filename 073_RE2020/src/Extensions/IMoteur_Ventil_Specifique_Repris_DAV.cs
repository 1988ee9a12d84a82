/*
 * DAV variant of the Repris contract, adding settable Qv_rep_ZN_cond and Qv_rep_CH_cond.
 */
using RE2020.Extensions.PlugOut;

namespace RE2020.Extensions
{
    public interface IMoteur_Ventil_Specifique_Repris_DAV : IMoteur_Ventil_Specifique_Repris
    {
        double Qv_rep_ZN_cond { get; set; }
        double Qv_rep_CH_cond { get; set; }
    }
}
