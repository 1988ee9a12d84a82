namespace RT2012.Extensions
{
    /// <summary>
    /// Data of a direct cooling distribution exported by a plug-in.
    /// </summary>
    public interface IData_Distribution_Rafraichissement_Direct_Extension : IRT_Data_Distribution_Rafraichissement_Direct, NORBEMEX_Data_Distribution_Rafraichissement_Direct, IData_Extension
    {
    }

    /// <summary>
    /// Export metadata; the data exports carry none, so DataType defaults to null.
    /// </summary>
    public interface IData_Distribution_Rafraichissement_Direct_Extension_Metadata
    {
        [System.ComponentModel.DefaultValue(null)]
        string DataType { get; }
    }

    /// <summary>
    /// Data of a direct cooling emitter exported by a plug-in.
    /// </summary>
    public interface IData_Emission_Rafraichissement_Direct_Extension : IRT_Data_Emission_Rafraichissement_Direct, NORBEMEX_Data_Emission_Rafraichissement_Direct, IData_Extension
    {
    }

    /// <summary>
    /// Export metadata; the data exports carry none, so DataType defaults to null.
    /// </summary>
    public interface IData_Emission_Rafraichissement_Direct_Extension_Metadata
    {
        [System.ComponentModel.DefaultValue(null)]
        string DataType { get; }
    }

    /// <summary>
    /// Engine of a direct cooling distribution loaded as an extension.
    /// </summary>
    public interface IMoteur_Distribution_Rafraichissement_Direct_Extension : IMoteur_Distribution_Rafraichissement_Direct, IMoteur_Extension
    {
    }

    /// <summary>
    /// Engine of a direct cooling emitter loaded as an extension.
    /// </summary>
    public interface IMoteur_Emission_Rafraichissement_Direct_Extension : IMoteur_Emission_Rafraichissement_Direct, IMoteur_Extension
    {
    }
}
