namespace RE2020
{
    /// <summary>
    /// Input data of a Titre V mechanical ventilation.
    /// </summary>
    public interface IData_Ventilation_Mecanique_Extension : IRT_Data_Ventilation_Mecanique, NORBEMEX_Data_Ventilation_Mecanique, IData_Extension
    {
    }
}
