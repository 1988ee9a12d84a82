namespace RE2020
{
    /// <summary>
    /// Input data of a Titre V backup source of a storage tank.
    /// </summary>
    public interface IData_Source_Ballon_Appoint_Extension : IRT_Data_Source_Ballon_Appoint, NORBEMEX_Data_Generateur, IData_Extension
    {
    }
}
