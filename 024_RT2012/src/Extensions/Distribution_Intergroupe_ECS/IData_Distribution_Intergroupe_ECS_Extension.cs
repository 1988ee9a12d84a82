namespace RT2012.Extensions.Distribution_Intergroupe_ECS
{
    /// <summary>
    /// Data of an inter-group hot water distribution exported by a plug-in.
    /// </summary>
    public interface IData_Distribution_Intergroupe_ECS_Extension : IRT_Data_Distribution_Intergroupe_ECS, NORBEMEX_Data_Distribution_Intergroupe_ECS, IData_Extension
    {
    }

    /// <summary>
    /// Export metadata; the data exports carry none, so DataType defaults to null.
    /// </summary>
    public interface IData_Distribution_Intergroupe_ECS_Extension_Metadata
    {
        [System.ComponentModel.DefaultValue(null)]
        string DataType { get; }
    }
}
