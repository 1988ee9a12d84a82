namespace RE2020
{
    /// <summary>
    /// Input data of a Titre V direct-cooling emission.
    /// </summary>
    public interface IData_Emission_Rafraichissement_Direct_Extension : IRT_Data_Emission_Rafraichissement_Direct, NORBEMEX_Data_Emission_Rafraichissement_Direct, IData_Extension
    {
    }
}
