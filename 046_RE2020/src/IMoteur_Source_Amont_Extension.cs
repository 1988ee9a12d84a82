namespace RE2020
{
    /// <summary>
    /// Engine of a Titre V upstream source.
    /// </summary>
    public interface IMoteur_Source_Amont_Extension : IMoteur_Source_Amont, IMoteur_Extension
    {
    }
}
