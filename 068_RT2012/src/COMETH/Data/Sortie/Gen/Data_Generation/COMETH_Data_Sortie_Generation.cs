/*
 * Generation output record that owns one generation regulation output. That object is created in
 * the constructor, so the property is non-null right after construction. The setter can swap in
 * another instance. Building this object also runs the nested constructor, which reads the
 * simulation length from Cadenceur.
 */
using RentaRo;
using COMETH.Data.Sortie.Gen.Data_Gestion_Regulation_Generation;

namespace COMETH.Data.Sortie.Gen.Data_Generation
{
    public class COMETH_Data_Sortie_Generation : COMETH_Data_Objet_Base
    {
        #region Variables
        COMETH_Data_Sortie_Gestion_Regulation_Generation m_Data_Sortie_Gestion_Regulation_Generation;
        #endregion

        #region Constructeur
        public COMETH_Data_Sortie_Generation()
        {
            m_Data_Sortie_Gestion_Regulation_Generation = new COMETH_Data_Sortie_Gestion_Regulation_Generation();
        }
        #endregion

        #region Get/Set
        public COMETH_Data_Sortie_Gestion_Regulation_Generation Data_Sortie_Gestion_Regulation_Generation
        {
            get { return m_Data_Sortie_Gestion_Regulation_Generation; }
            set { m_Data_Sortie_Gestion_Regulation_Generation = value; }
        }
        #endregion
    }
}
