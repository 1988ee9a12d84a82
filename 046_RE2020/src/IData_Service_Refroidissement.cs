using RE2020.GARTARADecoration;

namespace RE2020
{
    /// <summary>
    /// Mirrors the heating service, with a minimum rather than a maximum downstream temperature.
    /// </summary>
    public interface IData_Service_Refroidissement : NORBEMEX_Data_Generateur
    {
        //Champ spécifique au générateur de refroidissement
        int Idpriorite_Fr { get; }
        double Theta_min_av_IGen { get; }


    }
}
