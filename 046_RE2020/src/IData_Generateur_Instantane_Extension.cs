namespace RE2020
{
    /// <summary>
    /// Input data of a Titre V instantaneous generator.
    /// </summary>
    public interface IData_Generateur_Instantane_Extension : IRT_Data_Generateur, NORBEMEX_Data_Generateur, IData_Extension
    {
    }
}
