namespace RE2020
{
    /// <summary>
    /// Engine of a Titre V solar loop feeding decentralised tanks.
    /// </summary>
    public interface IMoteur_Boucle_Solaire_ProdCAD_Extension : IMoteur_Boucle_Solaire, IMoteur_Extension
    {
    }
}
