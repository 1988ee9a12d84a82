/*
 * Output of intergroup distribution regulation, holding the distribution-group records it manages.
 * The constructor starts the list empty so callers can add to it without a null check, but the
 * public setter can replace it with another list or with null.
 */
using System.Collections.Generic;
using RentaRo;


namespace COMETH.Data.Sortie.Dis.Data_Gestion_Regulation_Distribution_Intergroupe
{
    public class COMETH_Data_Sortie_Gestion_Regulation_Distribution_Intergroupe
                : COMETH_Data_Objet_Base
    {
        #region Constructeur

        public COMETH_Data_Sortie_Gestion_Regulation_Distribution_Intergroupe()
        {
            Data_Sortie_Distribution_Collection = new List<Data_Distribution.COMETH_Data_Sortie_Distribution_Groupe>();
        }

        #endregion

        #region Get/Set

        public List<Data_Distribution.COMETH_Data_Sortie_Distribution_Groupe> Data_Sortie_Distribution_Collection { get; set; }     
        #endregion
    }
}
