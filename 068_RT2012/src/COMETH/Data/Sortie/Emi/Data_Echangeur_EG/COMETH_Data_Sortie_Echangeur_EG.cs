/*
 * Empty output record that adds nothing to COMETH_Data_Objet_Base.
 */
namespace COMETH.Data.Sortie.Emi.Data_Echangeur_EG
{
    public class COMETH_Data_Sortie_Echangeur_EG : COMETH_Data_Objet_Base
    {
        public COMETH_Data_Sortie_Echangeur_EG()
        {
        }
    }
}
