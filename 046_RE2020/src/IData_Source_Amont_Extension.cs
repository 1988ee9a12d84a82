namespace RE2020
{
    /// <summary>
    /// Input data of a Titre V upstream source.
    /// </summary>
    public interface IData_Source_Amont_Extension : IRT_Data_Source_Amont, NORBEMEX_Data_Source_Amont, IData_Extension
    {
    }
}
