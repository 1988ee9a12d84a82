namespace RT2012.Extensions.Boucle_Solaire
{
    /// <summary>
    /// Solar loop data carried by a plug-in data class (for instance a solar-assisted water
    /// heater).
    /// </summary>
    public interface IData_Boucle_Solaire : IRT_Data_Boucle_Solaire, NORBEMEX_Data_Boucle_Solaire
    {
    }

    /// <summary>
    /// Solar loop engine feeding a heat production (PCAD), loaded as an extension.
    /// </summary>
    public interface IMoteur_Boucle_Solaire_ProdCAD_Extension : IMoteur_Boucle_Solaire, IMoteur_Extension
    {
    }
}
