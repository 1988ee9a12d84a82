namespace RE2020
{
    /// <summary>
    /// Engine-side view of the upstream source input data.
    /// </summary>
    public interface NORBEMEX_Data_Source_Amont
    {
    }
}
