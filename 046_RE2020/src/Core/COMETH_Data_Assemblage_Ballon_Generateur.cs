/*
 * Base class that adds a single assembly slot, null until set through Assemblage_Ballon, which
 * subclasses read through their own IAssemblage_Ballon alias of the protected field.
 */
namespace RE2020.Core
{
    class COMETH_Data_Assemblage_Ballon_Generateur : COMETH_Data_Generateur
    {
        #region champs
        protected COMETH_Data_Assemblage_Ballon m_Assemblage_Ballon;
        #endregion

        #region proprietes
        public COMETH_Data_Assemblage_Ballon Assemblage_Ballon
        {
            get
            {
                return m_Assemblage_Ballon;
            }
            set
            {
                m_Assemblage_Ballon = value;
            }
        }
        
        #endregion
        public COMETH_Data_Assemblage_Ballon_Generateur()
            : base()
        { }
    }
}
