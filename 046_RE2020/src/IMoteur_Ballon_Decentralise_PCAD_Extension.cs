namespace RE2020
{
    /// <summary>
    /// Engine of a Titre V decentralised tank fed by a solar loop.
    /// </summary>
    public interface IMoteur_Ballon_Decentralise_PCAD_Extension : IMoteur_Extension
    {
    }
}
