using RT2012.Extensions;

namespace COMETH.Data.Sortie.Bat.Data_Espace_Tampon
{
    /// <summary>
    /// Classe collection d'espaces tampon sortie
    /// </summary>
    internal class COMETH_Data_Sortie_Espace_Tampon_Collection : COMETH_Data_Base_Collection<COMETH_Data_Sortie_Espace_Tampon>
    {
        ///<summary>
        /// Constucteur sans paramètre
        ///</summary>
        public COMETH_Data_Sortie_Espace_Tampon_Collection()
        {
        }
        /// <summary>
        /// The empty finalizer does no cleanup and delays reclaiming each instance.
        /// </summary>
        ~COMETH_Data_Sortie_Espace_Tampon_Collection()
        {
        }
    }
}
