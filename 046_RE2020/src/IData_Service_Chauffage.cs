using RE2020.GARTARADecoration;

namespace RE2020
{ 
    /// <summary>
    /// Both heating fields are get-only here. NORBEMEX_Assemblage_Ballon redeclares
    /// Theta_max_av_IGen with a setter.
    /// </summary>
    public interface IData_Service_Chauffage : NORBEMEX_Data_Generateur
    {
        //Champ spécifique au générateur de chauffage
        int Idpriorite_Ch { get; }
        double Theta_max_av_IGen { get; }
    }
}
