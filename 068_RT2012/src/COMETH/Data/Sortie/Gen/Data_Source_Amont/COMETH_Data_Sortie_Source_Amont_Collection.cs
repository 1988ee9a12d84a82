using COMETH.Data.Entree.Gen.Data_Generateur.Thermodynamique.Gaz;

using RT2012.Extensions;

namespace COMETH.Data.Sortie.Gen.Data_Source_Amont
{
    /// <summary>
    /// Réprésentation d'une collection de source amont en sortie
    /// </summary>
    internal class COMETH_Data_Sortie_Source_Amont_Collection : COMETH_Data_Base_Collection<COMETH_Data_Sortie_Source_Amont>
    {
        ///<summary>
        /// Constucteur sans paramètre
        ///</summary>
        public COMETH_Data_Sortie_Source_Amont_Collection()
        {
        }
        /// <summary>
        /// The empty finalizer only adds a finalization pass for each instance.
        /// </summary>
        ~COMETH_Data_Sortie_Source_Amont_Collection()
        {
        }
    }
}
