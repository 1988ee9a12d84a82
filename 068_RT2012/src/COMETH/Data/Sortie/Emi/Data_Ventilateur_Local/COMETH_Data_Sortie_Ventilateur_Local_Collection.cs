using COMETH.Data.Entree.Gen.Data_Generateur;
using RT2012.Extensions;


namespace COMETH.Data.Sortie.Emi.Data_Ventilateur_Local
{
    /// <summary>
    /// <para>Classe héritière de L_Ventilateur_Local - Collection de ventilateurs locaux électriques -</para>
    /// </summary>  
    public class COMETH_Data_Sortie_Ventilateur_Local_Collection : COMETH_Data_Base_Collection<COMETH_Data_Sortie_Ventilateur_Local>
    {
        /// <summary>
        /// <para>Constructeur de la classe COMETH_Data_Sortie_Ventilateur_Local_Collection</para>
        /// </summary>
        public COMETH_Data_Sortie_Ventilateur_Local_Collection()
        {
        }

        /// <summary>
        /// This is public, not internal. The empty finalizer does no cleanup and puts each instance
        /// on the finalization queue.
        /// </summary>
        ~COMETH_Data_Sortie_Ventilateur_Local_Collection()
        {
        }
    }
}
