/*
 * Declares a contract exposing a data object, seven settable doubles, four read-only doubles and
 * three methods.
 */
namespace RT2012.Extensions
{
    internal interface IRT_Paroi_Opaque
    {
        IRT_Data_Paroi_Opaque Data { get; set; }
        double Drp { get; set; }
        double Dfp { get; set; }
        double Rrp { get; set; }
        double Qer { get; set; }
        double Bther { get; set; }
        double Bvoute { get; set; }
        double Bsol { get; set; }
        double H_THk { get; }
        double H_THk_ET { get; }
        double Flux_sh_s { get; }
        double Flux_sh_vc { get; }
        /// <summary>
        /// These three methods match the System.EventHandler signature, so they can be subscribed
        /// directly to events.
        /// </summary>
        void Initialise(object sender, System.EventArgs e);
        void CalculPasDeTemps(object sender, System.EventArgs e);
        void Termine(object sender, System.EventArgs e);
    }
}
