/*
 * Adds a settable Is_Fan_Connected flag to the generic emitter contract.
 */
using RT2012.Extensions.Emetteur;



namespace RT2012.Extensions.Emetteur_Froid
{
    public interface IMoteur_Emetteur_Froid : IMoteur_Emetteur
    {
        bool Is_Fan_Connected { get; set; }
    }
}
