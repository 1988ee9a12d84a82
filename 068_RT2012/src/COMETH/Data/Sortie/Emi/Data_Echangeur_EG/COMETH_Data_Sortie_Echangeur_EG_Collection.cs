using RT2012.Extensions;

namespace COMETH.Data.Sortie.Emi.Data_Echangeur_EG
{
    /// <summary>
    /// Réprésentation d'une collection d'échangeurs sortie
    /// </summary>
    internal class COMETH_Data_Sortie_Echangeur_EG_Collection : COMETH_Data_Base_Collection<COMETH_Data_Sortie_Echangeur_EG>
    {
        ///<summary>
        /// Constucteur sans paramètre
        ///</summary>
        public COMETH_Data_Sortie_Echangeur_EG_Collection()
        {
        }
        /// <summary>
        /// The empty finalizer only delays reclaiming each instance.
        /// </summary>
        ~COMETH_Data_Sortie_Echangeur_EG_Collection()
        {
        }
    }
}
