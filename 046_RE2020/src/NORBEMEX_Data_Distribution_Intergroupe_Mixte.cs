namespace RE2020
{
    /// <summary>
    /// Engine-side view of a mixed (heating and hot water) inter-group distribution: the engine hands it to both its heating and hot-water parts.
    /// </summary>
    public interface NORBEMEX_Data_Distribution_Intergroupe_Mixte : NORBEMEX_Data_Distribution_Intergroupe_Chaud, NORBEMEX_Data_Distribution_Intergroupe_ECS
    {
    }
}
