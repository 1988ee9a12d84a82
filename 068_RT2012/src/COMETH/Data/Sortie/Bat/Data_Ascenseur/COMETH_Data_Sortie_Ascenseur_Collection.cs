using RT2012.Extensions;

namespace COMETH.Data.Sortie.Bat.Data_Ascenseur
{
    /// <summary>
    /// Réprésentation d'une collection d'ascenseurs en sortie
    /// </summary>
    internal class COMETH_Data_Sortie_Ascenseur_Collection : COMETH_Data_Base_Collection<COMETH_Data_Sortie_Ascenseur>
    {
        ///<summary>
        /// Constucteur sans paramètre
        ///</summary>
        public COMETH_Data_Sortie_Ascenseur_Collection()
        {
        }
        /// <summary>
        /// The empty finalizer does no cleanup and delays reclaiming each instance.
        /// </summary>
        ~COMETH_Data_Sortie_Ascenseur_Collection()
        {
        }
    }
}
