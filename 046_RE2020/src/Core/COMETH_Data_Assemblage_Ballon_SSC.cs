/*
 * Defines the _Independant and _Raccorde assembly variants, which, like the other variants, only
 * set their name and expose the inherited assembly through a read-only property.
 */
namespace RE2020.Core
{
    class COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Independant : COMETH_Data_Assemblage_Ballon_Generateur
    {
        #region proprietes
        /// <summary>
        /// Returns the same object as the inherited Assemblage_Ballon, and is null until that
        /// property is set.
        /// </summary>
        public COMETH_Data_Assemblage_Ballon IAssemblage_Ballon
        {
            get
            {
                return m_Assemblage_Ballon;
            }
        }
        #endregion

        #region constructeurs
        public COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Independant()
        {
            m_Name = "Assemblage_Ballon_SSC_ap_ch_Independant";
        }
        #endregion
    }
    class COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Raccorde : COMETH_Data_Assemblage_Ballon_Generateur
    {
        #region proprietes
        public COMETH_Data_Assemblage_Ballon IAssemblage_Ballon
        {
            get
            {
                return m_Assemblage_Ballon;
            }
        }
        #endregion

        #region constructeurs
        public COMETH_Data_Assemblage_Ballon_SSC_ap_ch_Raccorde()
        {
            m_Name = "Assemblage_Ballon_SSC_ap_ch_Raccorde";
        }
        #endregion
    }
}
