using COMETH.Moteur;
using COMETH.Moteur.Cadenceur;

namespace COMETH.Moteur.Cadenceur
{
    
    /// <summary>
    /// Interface pour le classemenet des matrices
    /// </summary>
    internal interface NORBEMEX_Matrice_Cadenceur
    {
        /// <summary>
        /// Matrice 
        /// </summary>
        int[,] Matrice_Cadenceur
        {
            // The matrix is exposed read-only, but the array it returns can still be changed
            // element by element.
            get;
        }
    }
    }
