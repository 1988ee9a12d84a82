namespace RT2012.Extensions
{
    /// <summary>
    /// Data of an instantaneous generator exported by a plug-in.
    /// </summary>
    public interface IData_Generateur_Instantane_Extension : IRT_Data_Generateur, NORBEMEX_Data_Generateur, IData_Extension
    {
    }

    /// <summary>
    /// Export metadata; the data exports carry none, so DataType defaults to null.
    /// </summary>
    public interface IData_Generateur_Instantane_Extension_Metadata
    {
        [System.ComponentModel.DefaultValue(null)]
        string DataType { get; }
    }
}
