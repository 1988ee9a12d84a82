using System.Xml.Serialization;

namespace COMETH.Extensions.Cadenceur
{
    /// <summary>
    /// Exposes a matrix that no code here assigns, so Matrice_Cadenceur returns null.
    /// </summary>
    public class COMETH_Matrice_Cadenceur_Fr_Metro: NORBEMEX_Matrice_Cadenceur
    {
        private int[,] m_Matrice_Cadenceur;
        
        public int[,] Matrice_Cadenceur
        {
            get { return m_Matrice_Cadenceur; }
        }
    }
}
