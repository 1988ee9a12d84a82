namespace RT2012.Extensions
{
    /// <summary>
    /// Data of a mechanical ventilation exported by a plug-in.
    /// </summary>
    public interface IData_Ventilation_Mecanique_Extension : IRT_Data_Ventilation_Mecanique, NORBEMEX_Data_Ventilation_Mecanique, IData_Extension
    {
    }

    /// <summary>
    /// Export metadata; the data exports carry none, so DataType defaults to null.
    /// </summary>
    public interface IData_Ventilation_Mecanique_Extension_Metadata
    {
        [System.ComponentModel.DefaultValue(null)]
        string DataType { get; }
    }

    /// <summary>
    /// Marks the data of a variable air flow (DAV) ventilation, whose supply fans are
    /// IMoteur_Ventil_Specifique_Souffle_DAV.
    /// </summary>
    public interface IData_Ventilation_Mecanique_DAV
    {
    }
}
