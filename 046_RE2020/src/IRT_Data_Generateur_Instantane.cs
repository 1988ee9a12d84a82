namespace RE2020
{
    /// <summary>
    /// Input data of a generator that produces without storage.
    /// </summary>
    public interface IRT_Data_Generateur_Instantane : IRT_Data_Generateur
    {
    }
}
