namespace RT2012.Extensions
{
    /// <summary>
    /// Upstream source engine loaded as an extension.
    /// </summary>
    public interface IMoteur_Source_Amont_Extension : IMoteur_Source_Amont, IMoteur_Extension
    {
    }
}
