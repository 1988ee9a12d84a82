namespace RE2020
{
    /// <summary>
    /// Engine of a Titre V production-storage system.
    /// </summary>
    internal interface IMoteur_Production_Stockage_Extension : IMoteur_Production_Stockage, IMoteur_Extension
    {
    }
}
