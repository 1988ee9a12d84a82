/*
 * Holds the input values of one MCP object as nine double properties, each stored in its own
 * private field and returned unchanged. The class has one base class, COMETH_Data_Objet_Base, and
 * takes its other two listed types as interfaces, since C# allows only one base class. The
 * calculation engine can therefore read these values through the NORBEMEX types without depending
 * on the input data classes.
 */
using System.Xml.Serialization;

namespace COMETH.Data.Entree.Bat.Data_MCP
{
    /// <summary>
    /// Setters do no range or consistency checks, so any double is stored as given, including
    /// negative values and NaN.
    /// </summary>
    internal class COMETH_Data_MCP: COMETH_Data_Objet_Base , COMETH.Moteur.Bat.MCP.NORBEMEX_MCP, COMETH.Moteur.NORBEMEX_Objet_Base
    {
        private double m_A_mcp;
        public double A_mcp
        {
            set { m_A_mcp = value; }
            get { return m_A_mcp; }
        }
        private double m_E_mcp;
        public double E_mcp
        {
            set { m_E_mcp = value; }
            get { return m_E_mcp;}
        }
        private double m_Rho_mcp;
        public double Rho_mcp
        {
            set { m_Rho_mcp = value; }
            get { return m_Rho_mcp; }
        }
        private double m_Cp_mcp_b;
        public double Cp_mcp_b
        {
            set { m_Cp_mcp_b = value; }
            get { return m_Cp_mcp_b; }
        }
        private double m_Lv;
        public double Lv
        {
            set { m_Lv = value; }
            get { return m_Lv; }
        }
        private double m_T_1F;
        public double T_1F
        {
            set { m_T_1F = value; }
            get { return m_T_1F; }
        }
        private double m_T_2F;
        public double T_2F
        {
            set { m_T_2F = value; }
            get { return m_T_2F; }
        }
        private double m_T_1S;
        public double T_1S
        {
            set { m_T_1S = value; }
            get { return m_T_1S; }
        }
        private double m_T_2S;
        public double T_2S
        {
            set { m_T_2S = value; }
            get { return m_T_2S; }
        }



    }
}
