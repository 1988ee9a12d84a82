using RT2012.Extensions;

namespace COMETH.Data.Sortie.Ven.Data_Puits_Climatique
{
    /// <summary>
    /// Réprésentation d'une collection puits climatique de sortie
    /// </summary>
    internal class COMETH_Data_Sortie_Puits_Climatique_Collection : COMETH_Data_Base_Collection<COMETH_Data_Sortie_Puits_Climatique>
    {
        ///<summary>
        /// Constucteur sans paramètre
        ///</summary>
        public COMETH_Data_Sortie_Puits_Climatique_Collection()
        {
        }
        /// <summary>
        /// The empty finalizer does no cleanup and delays reclaiming each instance through
        /// finalization.
        /// </summary>
        ~COMETH_Data_Sortie_Puits_Climatique_Collection()
        {
        }
    }
}
