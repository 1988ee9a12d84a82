/*
 * Output record for an intergroup distribution. It sets the inherited Name to its class name and
 * links to a regulation output, which stays null until a caller assigns it.
 */
using RentaRo;
using COMETH.Data.Sortie.Dis.Data_Gestion_Regulation_Distribution_Intergroupe;

namespace COMETH.Data.Sortie.Dis.Data_Distribution
{
    public class COMETH_Data_Sortie_Distribution_Intergroupe:COMETH_Data_Objet_Base
    {
        #region Constructeur
        public COMETH_Data_Sortie_Distribution_Intergroupe()
        {
			Name = "COMETH_Data_Sortie_Distribution_Intergroupe";
		}

        #endregion

        #region Get/Set
        public COMETH_Data_Sortie_Gestion_Regulation_Distribution_Intergroupe Data_Sortie_Gestion_Regulation_Distribution_Intergroupe { get; set; }
        #endregion
    }
}
