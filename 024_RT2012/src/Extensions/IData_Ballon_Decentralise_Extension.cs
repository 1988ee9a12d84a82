namespace RT2012.Extensions
{
    /// <summary>
    /// Data of a decentralised tank exported by a plug-in.
    /// </summary>
    public interface IData_Ballon_Decentralise_Extension : IData_Extension
    {
    }

    /// <summary>
    /// Export metadata; the data exports carry none, so DataType defaults to null.
    /// </summary>
    public interface IData_Ballon_Decentralise_Extension_Metadata
    {
        [System.ComponentModel.DefaultValue(null)]
        string DataType { get; }
    }
}
