namespace RT2012.Extensions
{
    /// <summary>
    /// Generator engine loaded as an extension; its export names the data class it runs in
    /// IMoteur_Generateur_Extension_Metadata.DataType.
    /// </summary>
    public interface IMoteur_Generateur_Extension : IMoteur_Generateur, IMoteur_Extension
    {
    }
}
