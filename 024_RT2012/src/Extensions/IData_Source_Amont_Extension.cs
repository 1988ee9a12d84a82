namespace RT2012.Extensions
{
    /// <summary>
    /// Data of an upstream source exported by a plug-in.
    /// </summary>
    public interface IData_Source_Amont_Extension : IRT_Data_Source_Amont, NORBEMEX_Data_Source_Amont, IData_Extension
    {
    }

    /// <summary>
    /// Export metadata; the data exports carry none, so DataType defaults to null.
    /// </summary>
    public interface IData_Source_Amont_Extension_Metadata
    {
        [System.ComponentModel.DefaultValue(null)]
        string DataType { get; }
    }
}
