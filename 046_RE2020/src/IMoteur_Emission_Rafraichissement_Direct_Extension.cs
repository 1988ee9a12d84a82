namespace RE2020
{
    /// <summary>
    /// Engine of a Titre V direct-cooling emission.
    /// </summary>
    public interface IMoteur_Emission_Rafraichissement_Direct_Extension : IMoteur_Emission_Rafraichissement_Direct, IMoteur_Extension
    {
    }
}
