using RT2012.Extensions;

namespace COMETH.Data.Sortie.Dis.Data_Distribution
{
    /// <summary>
    /// Réprésentation d'une collection d'intergroupe de distribution
    /// </summary>
    internal class COMETH_Data_Sortie_Distribution_Intergroupe_Collection : COMETH_Data_Base_Collection<COMETH_Data_Sortie_Distribution_Intergroupe>
    {
        ///<summary>
        /// Constucteur sans paramètre
        ///</summary>
        public COMETH_Data_Sortie_Distribution_Intergroupe_Collection()
        {
        }
        /// <summary>
        /// The empty finalizer makes each instance go through the finalization queue before it is
        /// reclaimed.
        /// </summary>
        ~COMETH_Data_Sortie_Distribution_Intergroupe_Collection()
        {
        }
    }
}
