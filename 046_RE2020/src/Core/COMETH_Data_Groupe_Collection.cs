/*
 * Typed collection of COMETH_Data_Groupe entries that adds nothing to its base collection.
 */
namespace RE2020.Core
{
    class COMETH_Data_Groupe_Collection : COMETH_Data_Base_Collection<COMETH_Data_Groupe>
    {
        #region Constructors

        public COMETH_Data_Groupe_Collection()
            : base()
        {
        }
        #endregion
    }
}
