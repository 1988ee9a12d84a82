/*
 * Mechanical ventilation engine that is also an IMoteur_Extension and exposes a read-only C_Vent.
 */
namespace RT2012.Extensions
{
    public interface IMoteur_Ventilation_Mecanique_Extension : IMoteur_Ventilation_Mecanique, RT2012.Extensions.EspaceTampon.IMoteur_Element_Systeme_Connecte_Espace_Tampon, IMoteur_Extension
    {
        double C_Vent { get; }
    }
}
