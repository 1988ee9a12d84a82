namespace RE2020
{
    /// <summary>
    /// Input data of a Titre V photovoltaic module.
    /// </summary>
    public interface IData_PV_Extension : IRT_Data_PV, NORBEMEX_Data_PV, IData_Extension
    {
    }
}
