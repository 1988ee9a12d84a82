namespace RT2012.Extensions
{
    /// <summary>
    /// Base source of a tank (Data_Source_Ballon_Base_Collection), exposed as a generator with an
    /// index and name.
    /// </summary>
    public interface IRT_Data_Source_Ballon_Base : IRT_Data_Generateur
    {
    }

    /// <summary>
    /// Export metadata of a built-in base tank source; the data exports carry none, so DataType
    /// defaults to null.
    /// </summary>
    public interface IRT_Data_Source_Ballon_Base_Metadata
    {
        [System.ComponentModel.DefaultValue(null)]
        string DataType { get; }
    }
}
