using RT2012.Extensions;

namespace COMETH.Data.Sortie.Bat.Data_Zone
{
    /// <summary>
    /// Réprésentation d'une collection de zone en sortie
    /// </summary>
    internal class COMETH_Data_Sortie_Zone_Collection : COMETH_Data_Base_Collection<COMETH_Data_Sortie_Zone>
    {
        ///<summary>
        /// Constucteur sans paramètre
        ///</summary>
        public COMETH_Data_Sortie_Zone_Collection()
        {
        }
        /// <summary>
        /// The empty finalizer only delays reclaiming each instance.
        /// </summary>
        ~COMETH_Data_Sortie_Zone_Collection()
        {
        }
    }
}
