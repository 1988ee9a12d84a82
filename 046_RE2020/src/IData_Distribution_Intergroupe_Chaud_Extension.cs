namespace RE2020
{
    /// <summary>
    /// Input data of a Titre V inter-group heating distribution.
    /// </summary>
    public interface IData_Distribution_Intergroupe_Chaud_Extension : IRT_Data_Distribution_Intergroupe_Chaud, NORBEMEX_Data_Distribution_Intergroupe_Chaud, IData_Extension
    {
    }
}
