/*
 * Cooling emitter that adds a settable fan-connection flag to the base emitter.
 */
namespace RE2020
{
    public interface IMoteur_Emetteur_Froid: IMoteur_Emetteur
    {
        bool Is_Fan_Connected { get; set; }
    }
}
