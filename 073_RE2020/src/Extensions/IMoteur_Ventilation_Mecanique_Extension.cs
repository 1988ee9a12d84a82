/*
 * Adds the read-only C_Vent and the IMoteur_Extension lifecycle to IMoteur_Ventilation_Mecanique.
 * Init and Initialise are distinct members, so an implementation must supply both.
 */
using RE2020.Extensions.Enums;
using RE2020.Extensions.PlugOut;

namespace RE2020.Extensions
{
    public interface IMoteur_Ventilation_Mecanique_Extension : IMoteur_Ventilation_Mecanique, IMoteur_Extension
    {
        double C_Vent { get; }
        
    }

}
