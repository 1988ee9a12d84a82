using RT2012.Extensions;


namespace COMETH.Data.Sortie.Bat.Data_Batiment
{
    /// <summary>
    /// Classe collection de batiments sortie
    /// </summary>
    internal class COMETH_Data_Sortie_Batiment_Collection : COMETH_Data_Base_Collection<COMETH_Data_Sortie_Batiment>
    {
        ///<summary>
        /// Constucteur sans paramètre
        ///</summary>
        public COMETH_Data_Sortie_Batiment_Collection()
        {
        }
        /// <summary>
        /// The empty finalizer only adds a finalization cost for each instance.
        /// </summary>
        ~COMETH_Data_Sortie_Batiment_Collection()
        {
        }
    }
}
