using RT2012.Extensions;

namespace COMETH.Data.Sortie.Sto.Data_Assemblage_Ballon_AS_Instantane
{
    /// <summary>
    /// Réprésentation d'une collection d'assemblage de ballon AS instantanés
    /// </summary>
    internal class COMETH_Data_Sortie_Assemblage_Ballon_AS_Instantane_Collection : COMETH_Data_Base_Collection<COMETH_Data_Sortie_Assemblage_Ballon_AS_Instantane>
    {
        ///<summary>
        /// Constucteur sans paramètre
        ///</summary>
        public COMETH_Data_Sortie_Assemblage_Ballon_AS_Instantane_Collection()
        {
        }
        /// <summary>
        /// The empty finalizer puts each instance on the finalization queue, which delays
        /// reclaiming it.
        /// </summary>
        ~COMETH_Data_Sortie_Assemblage_Ballon_AS_Instantane_Collection()
        {
        }
    }
}
