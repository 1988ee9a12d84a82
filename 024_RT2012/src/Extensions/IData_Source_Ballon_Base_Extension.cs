namespace RT2012.Extensions
{
    /// <summary>
    /// Data of a base tank source exported by a plug-in; it is read into
    /// Data_Source_Ballon_Base_Collection.
    /// </summary>
    public interface IData_Source_Ballon_Base_Extension : IRT_Data_Source_Ballon_Base, NORBEMEX_Data_Generateur, IData_Extension
    {
    }

    /// <summary>
    /// Export metadata; the data exports carry none, so DataType defaults to null.
    /// </summary>
    public interface IData_Source_Ballon_Base_Extension_Metadata
    {
        [System.ComponentModel.DefaultValue(null)]
        string DataType { get; }
    }
}
