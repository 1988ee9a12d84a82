using COMETH.Data.Entree.Gen.Data_Generateur;
using COMETH.Data.Entree.Gen.Data_Generateur.Thermodynamique.Gaz;
using COMETH.Data.Entree.Gen.Data_Generateur.Thermodynamique.Algo_RT;
using RT2012.Extensions;

 
namespace COMETH.Data.Sortie.Gen.Data_Generation
{
    /// <summary>
    /// Réprésentation de la collection de génération sortie
    /// </summary>
    internal class COMETH_Data_Sortie_Generation_Collection : COMETH_Data_Base_Collection<COMETH_Data_Sortie_Generation>
    {
        ///<summary>
        /// Constucteur sans paramètre
        ///</summary>
        public COMETH_Data_Sortie_Generation_Collection()
        {
        }
        /// <summary>
        /// The empty finalizer does no cleanup and makes each instance wait for the finalizer
        /// thread.
        /// </summary>
        ~COMETH_Data_Sortie_Generation_Collection()
        {
        }
    }
}
