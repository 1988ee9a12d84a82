/*
 * Typed collection of COMETH_Data_Paroi_Ext_Espace_Tampon entries that adds nothing to its base
 * collection.
 */
namespace RE2020.Core
{
    class COMETH_Data_Paroi_Ext_Espace_Tampon_Collection : COMETH_Data_Base_Collection<COMETH_Data_Paroi_Ext_Espace_Tampon>
    {
        #region Constructors

        public COMETH_Data_Paroi_Ext_Espace_Tampon_Collection()
            : base()
        {
        }
        #endregion
    }
}
