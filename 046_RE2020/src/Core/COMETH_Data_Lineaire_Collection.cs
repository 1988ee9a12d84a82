/*
 * Typed collection of COMETH_Data_Lineaire entries. COMETH_Data_Groupe creates one in its
 * constructor.
 */
namespace RE2020.Core
{
    class COMETH_Data_Lineaire_Collection : COMETH_Data_Base_Collection<COMETH_Data_Lineaire>
    {
        #region Constructors

        public COMETH_Data_Lineaire_Collection()
            : base()
        {
        }
        #endregion
    }
}
