using RT2012.Extensions;

namespace COMETH.Data.Sortie.Sto.Data_Assemblage_Ballon_Autre
{
    /// <summary>
    /// Réprésentation d'une collection d'assemblage de ballon autre
    /// </summary>
    internal class COMETH_Data_Sortie_Assemblage_Ballon_Autre_Collection : COMETH_Data_Base_Collection<COMETH_Data_Sortie_Assemblage_Ballon_Autre>
    {
        ///<summary>
        /// Constucteur sans paramètre
        ///</summary>
        public COMETH_Data_Sortie_Assemblage_Ballon_Autre_Collection()
        {
        }
        /// <summary>
        /// The empty finalizer delays reclaiming each instance by one garbage-collection cycle.
        /// </summary>
        ~COMETH_Data_Sortie_Assemblage_Ballon_Autre_Collection()
        {
        }
    }
}
