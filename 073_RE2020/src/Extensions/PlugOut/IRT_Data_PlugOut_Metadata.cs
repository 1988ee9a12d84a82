namespace RE2020.Extensions.PlugOut
{
    /// <summary>
    /// MEF metadata of a built-in mask that PlugOutManager imports; the exports carry none, so DataType defaults to null.
    /// </summary>
    public interface IRT_Data_Masque_Metadata
    {
        [System.ComponentModel.DefaultValue(null)]
        string DataType { get; }
    }

    /// <summary>
    /// MEF metadata of a built-in exterior opaque wall that PlugOutManager imports; the exports carry none, so DataType defaults to null.
    /// </summary>
    public interface IRT_Data_Paroi_Opaque_Ext_Metadata
    {
        [System.ComponentModel.DefaultValue(null)]
        string DataType { get; }
    }

    /// <summary>
    /// MEF metadata of a built-in base tank source that PlugOutManager imports; the exports carry none, so DataType defaults to null.
    /// </summary>
    public interface IRT_Data_Source_Ballon_Base_Metadata
    {
        [System.ComponentModel.DefaultValue(null)]
        string DataType { get; }
    }

    /// <summary>
    /// MEF metadata of a built-in backup tank source that PlugOutManager imports; the exports carry none, so DataType defaults to null.
    /// </summary>
    public interface IRT_Data_Source_Ballon_Appoint_Metadata
    {
        [System.ComponentModel.DefaultValue(null)]
        string DataType { get; }
    }

    /// <summary>
    /// MEF metadata of a built-in post-processing that PlugOutManager imports; the exports carry none, so DataType defaults to null.
    /// </summary>
    public interface IRT_Data_PostTraitement_Metadata
    {
        [System.ComponentModel.DefaultValue(null)]
        string DataType { get; }
    }
}
