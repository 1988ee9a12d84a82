namespace RE2020
{
    /// <summary>
    /// Engine of a Titre V generator (instantaneous or tank source).
    /// </summary>
    public interface IMoteur_Generateur_Extension : IMoteur_Generateur, IMoteur_Extension
    {
    }
}
