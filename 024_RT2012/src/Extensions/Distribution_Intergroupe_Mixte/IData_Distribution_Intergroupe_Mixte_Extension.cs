namespace RT2012.Extensions.Distribution_Intergroupe_Mixte
{
    /// <summary>
    /// Data of a mixed inter-group distribution as the engine holds it
    /// (IMoteur_Distribution_Intergroupe_Mixte_Extension.Data).
    /// </summary>
    public interface NORBEMEX_Data_Distribution_Intergroupe_Mixte : Base.NORBEMEX_Data_Base
    {
    }

    /// <summary>
    /// Data of a mixed inter-group distribution exported by a plug-in.
    /// </summary>
    public interface IData_Distribution_Intergroupe_Mixte_Extension : IRT_Data_Distribution_Intergroupe_Mixte, NORBEMEX_Data_Distribution_Intergroupe_Mixte, IData_Extension
    {
    }

    /// <summary>
    /// Export metadata; the data exports carry none, so DataType defaults to null.
    /// </summary>
    public interface IData_Distribution_Intergroupe_Mixte_Extension_Metadata
    {
        [System.ComponentModel.DefaultValue(null)]
        string DataType { get; }
    }
}
