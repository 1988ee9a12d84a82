// Brought from 046_RE2020 (Core/Engine/COMETH_Enveloppe.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using COMETH.Moteur.Bat.Enveloppe;
namespace COMETH
{
    /// <summary>
    /// Holds envelope area totals as plain settable values; the parameterless constructor leaves
    /// every area at zero.
    /// </summary>
    public class COMETH_Enveloppe : COMETH_Objet,I_COMETH_Enveloppe
    {
        #region Constructeur
        public COMETH_Enveloppe ()
        {
        }
        public COMETH_Enveloppe(double aAutile)
        {
            // The heat-loss wall area is estimated as 4.5 times the useful area: 100 gives 450,
            // and the opaque, glazed and MCP areas stay zero.
            m_A_totale_parois_deperditives = 4.5 * aAutile;
        }
        #endregion
        #region propriétés
        private double m_A_totale_paroi_opaques;
        public double A_totale_paroi_opaque 
        {
            get { return m_A_totale_paroi_opaques; }
            set { m_A_totale_paroi_opaques = value; }
        }
        private double m_A_totale_baie;
        public double A_totale_baie 
        {
            get { return m_A_totale_baie; }
            set { m_A_totale_baie = value; }
        }
        private double m_A_totale_parois_deperditives;
        public double A_totale_parois_deperditives 
        {
            get { return m_A_totale_parois_deperditives; }
            set { m_A_totale_parois_deperditives = value; }
        }
        private double m_A_totale_MCP;
        public double A_totale_MCP 
        {
            get { return m_A_totale_MCP; }
            set { m_A_totale_MCP = value; }
        }
         #endregion
 }
}
