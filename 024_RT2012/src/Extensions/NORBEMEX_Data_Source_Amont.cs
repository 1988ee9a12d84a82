namespace RT2012.Extensions
{
    /// <summary>
    /// Data of an upstream source as the engine holds it (IMoteur_Source_Amont.Data).
    /// </summary>
    public interface NORBEMEX_Data_Source_Amont
    {
    }
}
