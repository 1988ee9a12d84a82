namespace RE2020
{
    /// <summary>
    /// Input data of a Titre V direct-cooling distribution.
    /// </summary>
    public interface IData_Distribution_Rafraichissement_Direct_Extension : IRT_Data_Distribution_Rafraichissement_Direct, NORBEMEX_Data_Distribution_Rafraichissement_Direct, IData_Extension
    {
    }
}
