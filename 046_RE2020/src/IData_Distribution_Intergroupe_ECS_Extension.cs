namespace RE2020
{
    /// <summary>
    /// Input data of a Titre V inter-group hot-water distribution.
    /// </summary>
    public interface IData_Distribution_Intergroupe_ECS_Extension : IRT_Data_Distribution_Intergroupe_ECS, NORBEMEX_Data_Distribution_Intergroupe_ECS, IData_Extension
    {
    }
}
