namespace RE2020.Core
{
    /// <summary>
    /// Classe des datas de sortie de l'ensemble de ballon décentralisé en propre à chaque circulateur
    /// </summary>
    internal class COMETH_Data_Sortie_Ballon_Decentralise_PCAD_Collection : COMETH_Data_Base_Collection<COMETH_Data_Sortie_Ballon_PCAD>
    {
        /// <summary>
        /// Constructeur
        /// </summary>
        public COMETH_Data_Sortie_Ballon_Decentralise_PCAD_Collection()
        {
        }
    }
}
