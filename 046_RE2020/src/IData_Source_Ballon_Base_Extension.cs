namespace RE2020
{
    /// <summary>
    /// Input data of a Titre V base source of a storage tank.
    /// </summary>
    public interface IData_Source_Ballon_Base_Extension : IRT_Data_Source_Ballon_Base, NORBEMEX_Data_Generateur, IData_Extension
    {
    }
}
