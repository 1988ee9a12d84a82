using RT2012.Extensions;


namespace COMETH.Data.Sortie.Bat.Data_Baie
{
    /// <summary>
    /// Réprésentation d'une collection de baie sortie
    /// </summary>
    public class COMETH_Data_Sortie_Baie_Collection : COMETH_Data_Base_Collection<COMETH_Data_Sortie_Baie>
    {
        ///<summary>
        /// Constucteur sans paramètre
        ///</summary>
        public COMETH_Data_Sortie_Baie_Collection()
        {
        }
        /// <summary>
        /// This is public, not internal. The empty finalizer only delays reclaiming each instance.
        /// </summary>
        ~COMETH_Data_Sortie_Baie_Collection()
        {
        }
    }
}
