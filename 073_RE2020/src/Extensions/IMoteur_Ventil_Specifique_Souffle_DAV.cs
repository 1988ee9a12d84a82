/*
 * DAV variant of the Souffle contract, adding settable Qv_souf_ZN_cond and Qv_souf_CH_cond, as the
 * Repris DAV contract does.
 */
using RE2020.Extensions.PlugOut;

namespace RE2020.Extensions
{
    public interface IMoteur_Ventil_Specifique_Souffle_DAV : IMoteur_Ventil_Specifique_Souffle
    {
        double Qv_souf_ZN_cond { get; set; }
        double Qv_souf_CH_cond { get; set; }
    }
}
