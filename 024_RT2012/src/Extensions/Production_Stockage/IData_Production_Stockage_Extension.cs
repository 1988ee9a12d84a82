namespace RT2012.Extensions.Production_Stockage
{
    /// <summary>
    /// Data of a production with storage exported by a plug-in.
    /// </summary>
    public interface IData_Production_Stockage_Extension : IRT_Data_Production_Stockage, NORBEMEX_Data_Generateur, IData_Extension
    {
    }

    /// <summary>
    /// Export metadata; the data exports carry none, so DataType defaults to null.
    /// </summary>
    public interface IData_Production_Stockage_Extension_Metadata
    {
        [System.ComponentModel.DefaultValue(null)]
        string DataType { get; }
    }

    /// <summary>
    /// Production with storage engine loaded as an extension.
    /// </summary>
    public interface IMoteur_Production_Stockage_Extension : IMoteur_Production_Stockage, IMoteur_Extension
    {
    }
}
