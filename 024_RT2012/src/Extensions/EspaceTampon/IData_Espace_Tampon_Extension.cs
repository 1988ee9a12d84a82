namespace RT2012.Extensions.EspaceTampon
{
    /// <summary>
    /// Data of a buffer space exported by a plug-in.
    /// </summary>
    public interface IData_Espace_Tampon_Extension : IRT_Data_Espace_Tampon, NORBEMEX_Data_Espace_Tampon, IData_Extension
    {
    }

    /// <summary>
    /// Export metadata; the data exports carry none, so DataType defaults to null.
    /// </summary>
    public interface IData_Espace_Tampon_Extension_Metadata
    {
        [System.ComponentModel.DefaultValue(null)]
        string DataType { get; }
    }
}
