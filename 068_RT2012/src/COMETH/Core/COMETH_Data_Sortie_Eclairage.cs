// Brought from 046_RE2020 (Core/COMETH_Data_Sortie_Eclairage.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;

namespace COMETH
{
    /// <summary>
    /// Holds lighting output series, one value per simulation time step, each allocated in the
    /// constructor to the inherited simulation duration. The properties are get-only, so callers
    /// cannot replace an array but can write into its elements. For a duration of 24, each array
    /// has 24 slots that start at zero.
    /// </summary>
    public class COMETH_Data_Sortie_Eclairage : COMETH_Data_Objet_Base
    {
        /// <summary>
        /// Every field is sized to the same duration, so index h in one series matches index h in
        /// the others.
        /// </summary>
        private double[] m_O_Einat;
        private double[] m_O_Einat_01;
        private double[] m_O_Einat_2;
        private double[] m_O_Crec_ecl_conv;
        private double[] m_O_Crec_ecl_rad;
        private double[] m_O_Crec_ecl_non_emis;
        private double[] m_O_C2_ae;
        private double[] m_O_C2_pae;

        public COMETH_Data_Sortie_Eclairage()
        {
            // Read once so that all eight arrays share one length. Series built elsewhere with a
            // different duration would not line up with these.
            int dureeSimu = Cadenceur.Duree_Simul.Valeur;
            this.m_O_Einat = new double[dureeSimu];
            this.m_O_Einat_01 = new double[dureeSimu];
            this.m_O_Einat_2 = new double[dureeSimu];
            this.m_O_Crec_ecl_conv = new double[dureeSimu];
            this.m_O_Crec_ecl_rad = new double[dureeSimu];
            this.m_O_Crec_ecl_non_emis = new double[dureeSimu];
            this.m_O_C2_ae = new double[dureeSimu];
            this.m_O_C2_pae = new double[dureeSimu];
        }

        [RentaRo_Property(Title = "Eclairement du plan utile", Unit = "lm")]
        public double[] O_Einat
        {
            get { return m_O_Einat; }
        }

        /// <summary>
        /// The convective, radiative and non-emitted series are dimensionless per-step
        /// coefficients, stored as three separate arrays that the simulation fills side by side.
        /// </summary>
        [RentaRo_Property(Title = "Recuperation sous forme convective des apports d'eclairage", Unit = "-")]
        public double[] O_Crec_ecl_conv
        {
            get { return m_O_Crec_ecl_conv; }
        }

        [RentaRo_Property(Title = "Recuperation sous forme radiative des apports d'eclairage", Unit = "-")]
        public double[] O_Crec_ecl_rad
        {
            get { return m_O_Crec_ecl_rad; }
        }

        [RentaRo_Property(Title = "Part non récupérée des apports d'éclairage", Unit = "-")]
        public double[] O_Crec_ecl_non_emis
        {
            get { return m_O_Crec_ecl_non_emis; }
        }

        [RentaRo_Property(Title = "Coefficient C2 pour la partie du local ayant accés effectif à l'éclairement naturel", Unit = "-")]
        public double[] O_C2_ae
        {
            get { return m_O_C2_ae; }
        }

        [RentaRo_Property(Title = "Coefficient C2 pour la partie du local n'ayant pas accés effectif à l'éclairement naturel", Unit = "-")]
        public double[] O_C2_pae
        {
            get { return m_O_C2_pae; }
        }
    }
}
