/*
 * Holds the per-time-step results of an exchanger between grey water and cold water: the inlet and
 * preheated cold water temperatures, the grey water inlet temperature, both flows and two further
 * series. The constructor sizes those seven series to Cadenceur.Duree_Simul.Valeur. Two more
 * members sit outside that scheme: a list of connected group indices, and a per-hour series of
 * mean draw times with its own fixed length.
 */
using RE2020.GARTARADecoration;
using System.Collections.Generic;

namespace RE2020.Core
{
    [RentaRo_Type(Title = "Sortie de l'Echangeur Inter EG", Unit = "sans")]
    class COMETH_Data_Sortie_Echangeur_EG : COMETH_Data_Objet_Base
    {
        public COMETH_Data_Sortie_Echangeur_EG()
        {

            // The length is read once so that all seven series share it and index the same time
            // steps.
            int dureeSimu = Cadenceur.Duree_Simul.Valeur;
            this.m_O_Temp_CW = new double[dureeSimu];
            this.m_O_Temp_CW_prechauff = new double[dureeSimu];
            this.m_O_Temp_EG = new double[dureeSimu];
            this.m_O_Q_CW = new double[dureeSimu];
            this.m_O_Q_EG = new double[dureeSimu];
            this.m_O_NUT = new double[dureeSimu];
            this.m_O_EE = new double[dureeSimu];
        }

        private double[] m_O_Temp_CW;
        [RentaRo_Property(Title = "Température de l'eau froide en entrée de l'échangeur", Unit = "°C")]
        public double[] O_Temp_CW
        {
            get { return m_O_Temp_CW; }
            set { m_O_Temp_CW = value; }
        }

        private double[] m_O_Temp_CW_prechauff;
        [RentaRo_Property(Title = "Température de l'eau froide préchauffée", Unit = "°C")]
        public double[] O_Temp_CW_prechauff
        {
            get { return m_O_Temp_CW_prechauff; }
            set { m_O_Temp_CW_prechauff = value; }
        }

        private double[] m_O_Temp_EG;
        [RentaRo_Property(Title = "Température de l'eau grise en entrée de l'échangeur", Unit = "°C")]
        public double[] O_Temp_EG
        {
            get { return m_O_Temp_EG; }
            set { m_O_Temp_EG = value; }
        }

        private double[] m_O_Q_CW;
        [RentaRo_Property(Title = "Débit de l'eau froide", Unit = "m^3/s")]
        public double[] O_Q_CW
        {
            get { return m_O_Q_CW; }
            set { m_O_Q_CW = value; }
        }

        private double[] m_O_Q_EG;
        [RentaRo_Property(Title = "Débit de l'eau froide", Unit = "m^3/s")]
        public double[] O_Q_EG
        {
            get { return m_O_Q_EG; }
            set { m_O_Q_EG = value; }
        }

        /// <summary>
        /// O_NUT and O_EE carry no RentaRo_Property, so unlike the other series they have no
        /// title or unit.
        /// </summary>
        private double[] m_O_NUT;
        public double[] O_NUT
        {
            get { return m_O_NUT; }
            set { m_O_NUT = value; }
        }

        private double[] m_O_EE;
        public double[] O_EE
        {
            get { return m_O_EE; }
            set { m_O_EE = value; }
        }

        /// <summary>
        /// The list starts empty rather than null, so callers can add group indices straight away;
        /// nothing here stops the same index from being added twice.
        /// </summary>
        public List<int> Liste_Index_Groupes_Connectes { get; set; } = new List<int>();
        /// <summary>
        /// This array has a fixed 8760 entries, independent of Cadenceur.Duree_Simul.Valeur, unlike
        /// the seven series above.
        /// </summary>
        public double[] Temps_moyen_puisage_par_heure_relies { get; set; } = new double[8760];
    }
}
