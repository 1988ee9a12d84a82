namespace RE2020.Core
{
    /// <summary>
    /// Classe des datas de sortie du système solaire
    /// </summary>
    internal class COMETH_Data_Sortie_PCAD_Collection : COMETH_Data_Base_Collection<COMETH_Data_Sortie_PCAD>
    {
        /// <summary>
        /// Constructeur
        /// </summary>
        public COMETH_Data_Sortie_PCAD_Collection()
        {
        }
    }
}
