/*
 * Empty distribution-group output record that serves as the element type of the intergroup
 * regulation output's list.
 */
using RentaRo;

namespace COMETH.Data.Sortie.Dis.Data_Distribution
{
    public class COMETH_Data_Sortie_Distribution_Groupe : COMETH_Data_Objet_Base
    {
        #region Constructeur
        public COMETH_Data_Sortie_Distribution_Groupe()
        {
        }
        #endregion
    }
}
