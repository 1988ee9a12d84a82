namespace RE2020.Core
{
    /// <summary>
    /// Typed by interface, so any NORBEMEX_Data_Assemblage_Ballon_Decentralise_PCAD implementation
    /// can be stored.
    /// </summary>
    class COMETH_Data_Assemblage_Ballon_Decentralise_PCAD_Collection : COMETH_Data_Base_Collection<NORBEMEX_Data_Assemblage_Ballon_Decentralise_PCAD>
    {
        #region constructeurs
        public COMETH_Data_Assemblage_Ballon_Decentralise_PCAD_Collection()
            : base()
        {
        }
        #endregion
    }
}
