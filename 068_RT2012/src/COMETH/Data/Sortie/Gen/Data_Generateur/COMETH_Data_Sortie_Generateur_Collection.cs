using COMETH.Data.Entree.Gen.Data_Generateur;
using COMETH.Data.Entree.Gen.Data_Generateur.Thermodynamique.Gaz;
using COMETH.Data.Entree.Gen.Data_Generateur.Thermodynamique.Algo_RT;
using RT2012.Extensions;


namespace COMETH.Data.Sortie.Gen.Data_Generateur
{
    /// <summary>
    /// Réprésentation de la collection de générateur sortie
    /// </summary>
    internal class COMETH_Data_Sortie_Generateur_Collection : COMETH_Data_Base_Collection<COMETH_Data_Sortie_Generateur>
    {
        ///<summary>
        /// Constucteur sans paramètre
        ///</summary>
        public COMETH_Data_Sortie_Generateur_Collection()
        {
        }
        /// <summary>
        /// The empty finalizer does no cleanup and delays reclaiming each instance through
        /// finalization.
        /// </summary>
        ~COMETH_Data_Sortie_Generateur_Collection()
        {
        }
    }
}
