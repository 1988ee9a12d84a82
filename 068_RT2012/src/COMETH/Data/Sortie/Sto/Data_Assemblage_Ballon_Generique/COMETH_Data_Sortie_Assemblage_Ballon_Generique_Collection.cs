using RT2012.Extensions;

namespace COMETH.Data.Sortie.Sto.Data_Assemblage_Ballon_Generique
{
    /// <summary>
    /// Représentation d'un assemblage de ballon genérique
    /// </summary>
    internal class COMETH_Data_Sortie_Assemblage_Ballon_Generique_Collection : COMETH_Data_Base_Collection<COMETH_Data_Sortie_Assemblage_Ballon_Generique>
    {
        ///<summary>
        /// Constucteur sans paramètre
        ///</summary>
        public COMETH_Data_Sortie_Assemblage_Ballon_Generique_Collection()
        {
        }
        /// <summary>
        /// The empty finalizer makes each instance wait for the finalizer thread before it is
        /// reclaimed.
        /// </summary>
        ~COMETH_Data_Sortie_Assemblage_Ballon_Generique_Collection()
        {
        }
    }
}
