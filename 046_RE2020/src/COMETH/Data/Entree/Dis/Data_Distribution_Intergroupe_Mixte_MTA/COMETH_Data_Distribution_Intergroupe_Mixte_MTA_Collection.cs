/*
 * Gives the mixed intergroup MTA data items their own collection type, adding nothing to
 * COMETH_Data_Base_Collection, whose constructor does all the setup.
 */
using RE2020.Extensions;
using RE2020.Extensions.Distribution_Intergroupe_Mixte;

namespace COMETH.Data.Entree.Dis.Data_Distribution_Intergroupe_Mixte_MTA
{
    public class COMETH_Data_Distribution_Intergroupe_Mixte_MTA_Collection : COMETH_Data_Base_Collection<NORBEMEX_Data_Distribution_Intergroupe_Mixte_MTA>
    {
        #region CONSTANTES

        #endregion

        #region VARIABLES

        #endregion

        #region PROPRIETES

        #endregion

        #region CONSTRUCTEUR
        public COMETH_Data_Distribution_Intergroupe_Mixte_MTA_Collection()
            : base()
        {
        }
        #endregion
    }


}
