using RT2012.Extensions;

namespace COMETH.Data.Sortie.Ecl.Data_Eclairage
{
    /// <summary>
    /// <para>Classe héritière de L_Eclairage - Collection d'éclairage consommateurs chauds -</para>
    /// </summary>  
    public class COMETH_Data_Sortie_Eclairage_Collection : COMETH_Data_Base_Collection<COMETH_Data_Sortie_Eclairage>
    {
        /// <summary>
        /// <para>Constructeur de la classe COMETH_Data_Sortie_Eclairage_Collection</para>
        /// </summary>
        public COMETH_Data_Sortie_Eclairage_Collection()
        {
        }

        /// <summary>
        /// This is public while most output collections are internal. The empty finalizer only adds
        /// a finalization cost.
        /// </summary>
        ~COMETH_Data_Sortie_Eclairage_Collection()
        {
        }
    }
}
