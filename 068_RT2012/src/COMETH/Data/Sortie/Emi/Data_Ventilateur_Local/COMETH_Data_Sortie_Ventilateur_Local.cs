/*
 * Empty output record with no members beyond COMETH_Data_Objet_Base.
 */
namespace COMETH.Data.Sortie.Emi.Data_Ventilateur_Local
{
    public class COMETH_Data_Sortie_Ventilateur_Local : COMETH_Data_Objet_Base
    {



        public COMETH_Data_Sortie_Ventilateur_Local()
        {
        }

    }
}
