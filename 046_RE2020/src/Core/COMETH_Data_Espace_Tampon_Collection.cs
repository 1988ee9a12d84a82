using RE2020.Core.Engine;

namespace RE2020.Core
{
    /// <summary>
    /// Entries are typed on NORBEMEX_Data_Espace_Tampon, so any implementer of that interface can be
    /// stored.
    /// </summary>
    class COMETH_Data_Espace_Tampon_Collection : COMETH_Data_Base_Collection<NORBEMEX_Data_Espace_Tampon>
    {
        #region Constructors

        public COMETH_Data_Espace_Tampon_Collection()
            : base()
        {
        }
        #endregion
    }
}
