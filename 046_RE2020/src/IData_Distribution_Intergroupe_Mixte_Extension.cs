namespace RE2020
{
    /// <summary>
    /// Input data of a Titre V mixed inter-group distribution.
    /// </summary>
    public interface IData_Distribution_Intergroupe_Mixte_Extension : IRT_Data_Distribution_Intergroupe_Mixte, NORBEMEX_Data_Distribution_Intergroupe_Mixte, IData_Extension
    {
    }
}
