
/*
 * Empty ventilation grille output record with no members beyond COMETH_Data_Objet_Base.
 */
namespace COMETH.Data.Sortie.Ven.Grille
{
    public class COMETH_Data_Sortie_Grille : COMETH_Data_Objet_Base
    {
        #region Constructeur

        public COMETH_Data_Sortie_Grille()
        {            
        }

        #endregion
    }
}
