namespace RT2012.Extensions.PlugOut
{
    /// <summary>
    /// Export metadata of a built-in mask; the exports carry none, so DataType defaults to null.
    /// </summary>
    public interface IRT_Data_Masque_Metadata
    {
        [System.ComponentModel.DefaultValue(null)]
        string DataType { get; }
    }

    /// <summary>
    /// Export metadata of a built-in exterior opaque wall; DataType defaults to null.
    /// </summary>
    public interface IRT_Data_Paroi_Opaque_Ext_Metadata
    {
        [System.ComponentModel.DefaultValue(null)]
        string DataType { get; }
    }

    /// <summary>
    /// Export metadata of a built-in backup tank source; DataType defaults to null.
    /// </summary>
    public interface IRT_Data_Source_Ballon_Appoint_Metadata
    {
        [System.ComponentModel.DefaultValue(null)]
        string DataType { get; }
    }
}
