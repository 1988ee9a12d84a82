namespace RT2012.Extensions.Distribution_Intergroupe_Chaud
{
    /// <summary>
    /// Data of an inter-group heating distribution exported by a plug-in.
    /// </summary>
    public interface IData_Distribution_Intergroupe_Chaud_Extension : IRT_Data_Distribution_Intergroupe_Chaud, NORBEMEX_Data_Distribution_Intergroupe_Chaud, IData_Extension
    {
    }

    /// <summary>
    /// Export metadata; the data exports carry none, so DataType defaults to null.
    /// </summary>
    public interface IData_Distribution_Intergroupe_Chaud_Extension_Metadata
    {
        [System.ComponentModel.DefaultValue(null)]
        string DataType { get; }
    }

    /// <summary>
    /// Inter-group heating network of a decentralised tank assembly, with its regulation data.
    /// </summary>
    public interface NORBEMEX_Distribution_Intergroupe_Chaud : NORBEMEX_Data_Distribution_Intergroupe_Chaud
    {
    }
}
