namespace RE2020
{
    /// <summary>
    /// Input data of the base source of a storage tank.
    /// </summary>
    public interface IRT_Data_Source_Ballon_Base : IRT_Data_Generateur
    {
    }
}
