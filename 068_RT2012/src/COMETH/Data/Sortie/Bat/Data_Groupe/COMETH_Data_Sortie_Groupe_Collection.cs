using RT2012.Extensions;
using COMETH.Data.Sortie.Ven.Data_Ventilations_Mecaniques;

namespace COMETH.Data.Sortie.Bat.Data_Groupe
{
    /// <summary>
    /// Réprésentation d'une collection de groupe en sortie
    /// </summary>
    internal class COMETH_Data_Sortie_Groupe_Collection : COMETH_Data_Base_Collection<COMETH_Data_Sortie_Groupe>
    {
        ///<summary>
        /// Constucteur sans paramètre
        ///</summary>
        public COMETH_Data_Sortie_Groupe_Collection()
        {
        }
        /// <summary>
        /// The empty finalizer does no cleanup and delays reclaiming each instance.
        /// </summary>
        ~COMETH_Data_Sortie_Groupe_Collection()
        {
        }
    }
}
