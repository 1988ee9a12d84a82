using COMETH.Data.Entree.Gen.Data_Generateur;
using COMETH.Data.Entree.Gen.Data_Generateur.Thermodynamique.Gaz;
using COMETH.Data.Entree.Gen.Data_Generateur.Thermodynamique.Algo_RT;
using RT2012.Extensions;

namespace COMETH.Data.Sortie.Gen.Data_Boucle_Solaire
{
    /// <summary>
    /// Réprésentation d'une collection de boucle solaire en sortie
    /// </summary>
    internal class COMETH_Data_Sortie_Boucle_Solaire_Collection : COMETH_Data_Base_Collection<COMETH_Data_Sortie_Boucle_Solaire>
    {
        ///<summary>
        /// Constucteur sans paramètre
        ///</summary>
        public COMETH_Data_Sortie_Boucle_Solaire_Collection()
        {
        }
        /// <summary>
        /// The empty finalizer does no cleanup and puts each instance on the finalization queue.
        /// </summary>
        ~COMETH_Data_Sortie_Boucle_Solaire_Collection()
        {
        }
    }
}
