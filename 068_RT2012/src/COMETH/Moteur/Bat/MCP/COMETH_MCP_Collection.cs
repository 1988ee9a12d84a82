
using RT2012.Extensions;

using COMETH.Data.Sortie.Bat.Data_Espace_Tampon;

using COMETH.Moteur.Constantes;
using System.ComponentModel.Composition;

/**
* \defgroup Moteur_Batiment_MCP Moteur_Batiment_MCP
* \ingroup Moteur_Batiment
* @{
*/
namespace COMETH.Moteur.Bat.MCP
{
    #region [-- COMETH_MCM_Collection --]
    /// <summary>
    /// Classe représentant une collection de paroie MCP
    /// </summary>
    [System.Reflection.Obfuscation(Exclude = true)]
    internal class COMETH_MCP_Collection : COMETH_Collection_Base<COMETH_MCP>
    {
        #region [-- Constructeurs --]
        #region [-- Defaut--]
        // Constructeur par défaut
        /// <summary>
        /// Constructeur par défaut
        /// </summary>
        public COMETH_MCP_Collection()
        {
        }
        #endregion
        #endregion

        #region [--Methodes--]
        /// <summary>
        /// Méthode spécifique de calcul des paroies MCP
        /// </summary>
        public double Calcul_MCP()
        {
            // An empty collection returns 0, so MCP walls then contribute no power.
            double l_P_Absorbee = 0;
            foreach (COMETH_MCP Mcp in this)
            {
                // Each wall advances its own state, so calling this twice in one hour recomputes
                // every wall from the same previous temperature.
                l_P_Absorbee = l_P_Absorbee + Mcp.Calcul_MCP();
            }
            return l_P_Absorbee;
        }
        #endregion
    }
    /**@}*/
    #endregion
}
