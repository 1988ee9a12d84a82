namespace RE2020
{
    /// <summary>
    /// Shared identity for data items. Several contracts below, such as NORBEMEX_Data_Generateur and
    /// NORBEMEX_Data_Paroi_Opaque, declare Name and Index themselves without inheriting this one.
    /// </summary>
    public interface NORBEMEX_Data_Base
    {
        string Name { get; set; }
        int Index { get; set; }
    }
}
