namespace RT2012.Extensions.PlugOut
{
    /// <summary>
    /// Data of a backup tank source exported by a plug-in; it is read into
    /// Data_Source_Ballon_Appoint_Collection. The engine hands it to the generator engine as its
    /// NORBEMEX_Data_Generateur.
    /// </summary>
    public interface IData_Source_Ballon_Appoint_Extension : IRT_Data_Source_Ballon_Appoint, NORBEMEX_Data_Generateur, IData_Extension
    {
    }

    /// <summary>
    /// Export metadata; the data exports carry none, so DataType defaults to null.
    /// </summary>
    public interface IData_Source_Ballon_Appoint_Extension_Metadata
    {
        [System.ComponentModel.DefaultValue(null)]
        string DataType { get; }
    }
}
