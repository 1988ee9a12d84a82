using COMETH.Moteur;
using COMETH.Moteur.Bat.MCP;

namespace COMETH.Moteur.Bat.MCP
{
    

    /// <summary>
    /// Interface définissant la structure d’un MaterieauChangementdePhase
    /// </summary>
    internal interface NORBEMEX_MCP : NORBEMEX_Objet_Base
    {
        /// <summary>
        /// Surface intérieure du MCP
        /// </summary>
        double A_mcp
        {
            // NORBEMEX_MCP adds phase-change material properties to the base object's Name and
            // Index.
            get;
            set;
        }
        /// <summary>
        /// Epaisseur du béton au dessus du MCP 
        /// </summary>
        double E_mcp
        {
            get;
            set;
        }
        /// <summary>
        /// Densité du MCP
        /// </summary>
        double Rho_mcp
        {
            get;
            set;
        }
        /// <summary>
        /// Capacité thermique massique du béton
        /// </summary>
        double Cp_mcp_b
        {
            get;
            set;
        }
        /// <summary>
        /// Chaleur latente
        /// </summary>
        double Lv
        {
            get;
            set;
        }
        /// <summary>
        /// T fusion début
        /// </summary>
        double T_1F
        {
            // The melting temperatures run from T_1F to T_2F, and the solidification temperatures
            // from T_1S to T_2S. The interface does not enforce their order.
            get;
            set;
        }
        /// <summary>
        /// T fusion fin
        /// </summary>
        double T_2F
        {
            get;
            set;
        }
        /// <summary>
        /// T solidification début
        /// </summary>
        double T_1S
        {
            get;
            set;
        }
        /// <summary>
        /// T solidification fin
        /// </summary>
        double T_2S
        {
            get;
            set;
        }
    }
    }
