using RT2012.Extensions;
namespace COMETH.Data.Sortie.Ven.Grille
{
    /// <summary>
    /// Réprésentation d'une collection de grille sortie
    /// </summary>
    public class COMETH_Data_Sortie_Grille_Collection : COMETH_Data_Base_Collection<COMETH_Data_Sortie_Grille>
    {
        ///<summary>
        /// Constucteur sans paramètre
        ///</summary>
        public COMETH_Data_Sortie_Grille_Collection()
        {
        }
        /// <summary>
        /// This is public, not internal. The empty finalizer delays reclaiming each instance by one
        /// garbage-collection cycle.
        /// </summary>
        ~COMETH_Data_Sortie_Grille_Collection()
        {
        }
    }
}
