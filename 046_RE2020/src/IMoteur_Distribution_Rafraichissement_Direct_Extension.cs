namespace RE2020
{
    /// <summary>
    /// Engine of a Titre V direct-cooling distribution.
    /// </summary>
    public interface IMoteur_Distribution_Rafraichissement_Direct_Extension : IMoteur_Distribution_Rafraichissement_Direct, IMoteur_Extension
    {
    }
}
