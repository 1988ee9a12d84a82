using COMETH.Data.Sortie.Pv;
using COMETH.Data.Entree.Gen.Data_Generateur.Thermodynamique;
using COMETH.Data.Entree.Gen.Data_Generateur;
using COMETH.Data.Sortie.Gen.Data_Generateur;
using RT2012.Extensions;


namespace COMETH.Data.Sortie.Pv.Data_Onduleur
{
    /// <summary>
    /// Représentation d'une collection d'onduleurs avec rendement
    /// </summary>
    internal class COMETH_Data_Sortie_Onduleur_Collection : COMETH_Data_Base_Collection<COMETH_Data_Sortie_Onduleur>
    {
        ///<summary>
        /// Constucteur sans paramètre
        ///</summary>
        public COMETH_Data_Sortie_Onduleur_Collection()
        {
        }
        /// <summary>
        /// The empty finalizer adds a finalization pass for every instance and does no cleanup.
        /// </summary>
        ~COMETH_Data_Sortie_Onduleur_Collection()
        {
        }
    }
}
