// Brought from 046_RE2020 (Core/Engine/COMETH_Espace_Tampon_Non_Solarise.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using System;

namespace COMETH
{
    /// <summary>
    /// Classe de modélisations des espaces tampons non "solarisés" c-a-d typique tous les espaces tampons
    /// hors véranda 
    /// </summary>
    public class COMETH_Espace_Tampon_Non_Solarise : COMETH_Espace_Tampon
    {
        #region Attributs
        /// <summary>
        /// Coefficient d'occultation B_et_ns de l'espace tampon
        /// </summary>
        protected double m_b_et_ns;
        /// <summary>
        /// Coeficient de correction du coefficient de l'espace tampon
        /// </summary>
        protected double m_C_corr_therm;
        #endregion

        #region Properties
        /// <summary>
        /// Coefficient d'occultation B_et_ns de l'espace tampon
        /// </summary>
        public double b_et_ns
        {
            get { return m_b_et_ns; }
            set { m_b_et_ns = value; }
        }
        /// <summary>
        /// Coeficient de correction du coefficient de l'espace tampon
        /// </summary>
        public double C_corr_therm
        {
            get { return m_C_corr_therm; }
            set { m_C_corr_therm = value; }
        }
        #endregion
 
        /// <summary>
        /// Constructeur de la classe COMETH_Espace_Tampon_Non_Solarise
        /// </summary>
        public COMETH_Espace_Tampon_Non_Solarise(COMETH_Data_Espace_Tampon_Non_Solarise anEspace_Tampon_NS, COMETH_Data_Sortie_Espace_Tampon aData_Sortie_Espace_Tampon)
            : base(aData_Sortie_Espace_Tampon)
        {
            // Only the index and b_et_ns come from the data object. C_corr_therm is recomputed
            // every hour in Calcul_b.
            Copy(anEspace_Tampon_NS);
        }

        /// <summary>
        /// Copie les attributs de l'espace tampon non-solarisé passé en paramètre
        /// vers l'espace tampon non-solarisé courrant
        /// </summary>
        /// <param name="aEspace_Tampon_Non_Solarise">objet issu de la lecture de la base de données</param>
        private void Copy(COMETH_Data_Espace_Tampon_Non_Solarise aEspace_Tampon_Non_Solarise)
        {
            Index = aEspace_Tampon_Non_Solarise.Index;
            m_b_et_ns = aEspace_Tampon_Non_Solarise.b_et_ns;
        }
        /// <summary>
        /// Initialisation de l'espace tampon non solarisé
        /// </summary>
        public override void Init() { }

        /// <summary>
        /// Permet dde calculer le coefficient b de l'espace tampon
        /// </summary>
        protected override void Calcul_b()
        {
            double ThetaExt = this.Climat.Theta_ext.Valeur;
            // Exact comparisons. With no rejected power there is nothing to correct, and the other
            // two cases would make the denominator below zero, so the correction factor stays 1.
            if ((m_Phi_Rejet == 0) || (m_Theta_int_eq == ThetaExt) || (m_H_th_int_eq == 0))
            {
                m_C_corr_therm = 1.0;
            }
            else
            {
                // Example: Phi_Rejet -500 W, b_et_ns 0.5, Theta_int_eq 20 °C, outdoor 0 °C, H 50
                // W/K. The correction is 1 - (-250)/(20 × 0.5 × 50) = 1.5, giving b_therm 0.75.
                m_C_corr_therm = 1.0 - m_Phi_Rejet * (1.0 - m_b_et_ns) / ((m_Theta_int_eq - ThetaExt) * m_b_et_ns * m_H_th_int_eq);
            }
            m_b_therm = m_b_et_ns * m_C_corr_therm;
            // A non-solarised space has no solar or lighting contribution, so both coefficients
            // are 0 every hour.
            m_b_solaire = 0.0;
            m_b_ecl = 0.0;
        }

        /// <summary>
        /// b_therm = 1 gives the outdoor temperature and 0 gives the equivalent interior
        /// temperature. With the example above, 0.75 × 0 + 0.25 × 20 = 5 °C.
        /// </summary>
        protected override double Calcul_Theta()
        {
            m_Theta = m_b_therm * Climat.Theta_ext.Valeur + (1 - m_b_therm) * m_Theta_int_eq;
            // Temperatures outside -30..70 °C raise a SimulationException that stops the
            // simulation instead of passing them to the sources.
            if (m_Theta < -30 || m_Theta > 70)
                throw new SimulationException("Espace tampon non-solarisé:\n" +
                    "Le paramétrage actuel conduit à des températures d'espace tampon aberrantes.\n" +
                    "Cela peut survenir dans le cas où un générateur thermodynamique sur air ambiant de volume non-chauffé est associé \n" +
                    "à un espace tampon trop confiné.\n" +
                    "Vérifier la saisie du coefficient b_et_ns et des caractéristiques des parois opaques connectées à l'espaces tampons.\n");

            return m_Theta;
        }

        /// <summary>
        /// Lance le calcul de la température de l'espace tampon
        /// </summary>
        public override void Run()
        {
            // Order matters. Calcul_b reads H_th_int_eq, Theta_int_eq and Phi_Rejet, Calcul_Theta
            // reads b_therm, and the sources receive the result last.
            Clear_H_th_int_Theta_air_eq();
            Calcul_H_th_int_Theta_air_eq();
            Calcul_Phi_Rejet();
            Calcul_b();
            Calcul_Theta();
            Transmet_Theta_To_Source_Amont();
        }
    }
}
