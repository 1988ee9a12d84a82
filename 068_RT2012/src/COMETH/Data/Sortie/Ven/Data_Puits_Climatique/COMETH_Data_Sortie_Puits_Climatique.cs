

/*
 * Empty climatic-well output record that adds no members to COMETH_Data_Objet_Base.
 */
namespace COMETH.Data.Sortie.Ven.Data_Puits_Climatique
{
    public class COMETH_Data_Sortie_Puits_Climatique : COMETH_Data_Objet_Base
    {
        #region Constructeur

        public COMETH_Data_Sortie_Puits_Climatique()
        {            
        }

        #endregion
    }
}
