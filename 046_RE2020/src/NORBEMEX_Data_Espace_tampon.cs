namespace RE2020
{
    /// <summary>
    /// Redeclares Index and Name already inherited from NORBEMEX_Data_Base. These hide the base
    /// members, so an implementation must give both the same values.
    /// </summary>
    public interface NORBEMEX_Data_Espace_Tampon : NORBEMEX_Data_Base
    {
        int Index { get; set; }
        string Name { get; set; }
    }
}
