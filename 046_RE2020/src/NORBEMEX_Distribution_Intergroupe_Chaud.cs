namespace RE2020
{
    /// <summary>
    /// Inter-group heating network as the engine reads it (the heating counterpart of NORBEMEX_Distribution_Intergroupe_ECS).
    /// </summary>
    public interface NORBEMEX_Distribution_Intergroupe_Chaud : NORBEMEX_Data_Distribution_Intergroupe_Chaud, NORBEMEX_Distribution_Intergroupe
    {
    }
}
