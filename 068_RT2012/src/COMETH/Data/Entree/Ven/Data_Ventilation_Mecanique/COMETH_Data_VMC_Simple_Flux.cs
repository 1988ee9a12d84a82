using RT2012.Extensions;
using COMETH.Moteur.Ven.Ventilation_Mecanique;

namespace COMETH.Data.Entree.Ven.Data_Ventilation_Mecanique
{
    /// <summary>
    /// Single-flow mechanical ventilation input data, with links to the earth-air and hydraulic
    /// wells and ventilation flows.
    /// </summary>
    public class COMETH_Data_VMC_Simple_Flux
        : COMETH_Data_Ventilation_Mecanique, NORBEMEX_VMC_Simple_Flux, NORBEMEX_Data_Ventilation_Mecanique
    {
        #region Members
        private double[] m_Cvent;

        #endregion

        #region Puits Climatique
        public int Id_Puits_Climatique { get; set; }
        #endregion
        #region PAPH
        public int Id_Puits_Hydraulique { get; set; }

        /// <summary>
        /// [-] Détail de l’échangeur PH
        /// </summary>
        public RT_Detail_Echangeur_PH Detail_Echangeur_PH { get; set; }

        /// <summary>
        /// Efficacité thermique de l’échangeur thermique de la PAPH
        /// </summary>
        public double Efficacite_PH { get; set; }

        /// <summary>
        /// [W/K] Coefficient UA de l’échangeur de chaleur de la PAPH
        /// </summary>
        public double UA_echPH { get; set; }

        /// <summary>
        /// Identifiant de l’équation tabulée en cas de PAPH de type « calcul
        /// détaillé »
        /// </summary>
        public int Id_Et { get; set; }

        #endregion

        #region Ventilateurs
        /// <summary>
        /// Débits de ventilation 
        /// </summary>
        public double[] Cvent
        {
            get { return m_Cvent; }
            set { m_Cvent = value; }
        }
        #endregion

        #region Hacks

        /// <summary>
        /// Sets the name through the Name property, while the sibling classes write to m_Name.
        /// </summary>
        public COMETH_Data_VMC_Simple_Flux()
        {
            Name = "vmc_simple_flux";
        }

        #endregion
    }
}
