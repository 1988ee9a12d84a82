namespace RE2020
{
    /// <summary>
    /// Declares Name and Index directly, not through NORBEMEX_Data_Base.
    /// </summary>
    public interface NORBEMEX_Data_Distribution_Groupe_ECS
    {
        string Name { get; set; }
        int Index { get; set; }
    }
}
