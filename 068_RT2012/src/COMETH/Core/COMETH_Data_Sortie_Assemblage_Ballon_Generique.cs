// Brought from 046_RE2020 (Core/COMETH_Data_Sortie_Assemblage_Ballon_Generique.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using System.Collections.Generic;
using System.Runtime.ExceptionServices;
using COMETH.Data.Sortie.Gen.Data_Boucle_Solaire;
using COMETH.Data.Sortie.Gen.Data_Generateur;

namespace COMETH
{ 
    /// <summary>
    /// Stores, for one tank assembly, the time series produced during the simulation: solar,
    /// base-generator and backup energies and powers, tank zone temperatures, drawn volume,
    /// carried-over energy and counters of hours below setpoint. The constructor reads the
    /// simulation duration once from the inherited Cadenceur and allocates every array with that
    /// many time steps, so index h of any series refers to the same step. Two-dimensional arrays
    /// are laid out rows first and steps second. All values start at zero until the simulation
    /// writes them. The solar loop output is not created here and the generator list starts empty,
    /// so callers fill both.
    /// </summary>
    public class COMETH_Data_Sortie_Assemblage_Ballon_Generique : COMETH_Data_Objet_Base
    {
        /// <summary>
        /// Not assigned by the constructor, so it stays null until a caller sets
        /// Data_Sortie_Boucle_Solaire; readers have to allow for null.
        /// </summary>
        private COMETH_Data_Sortie_Boucle_Solaire m_Data_Sortie_Boucle_Solaire;
        /// <summary>
        /// Starts as an empty list in the constructor, and callers add the entries. Assigning
        /// through the setter replaces the whole list reference rather than merging entries.
        /// </summary>
        private List<COMETH_Data_Sortie_Generateur> m_Data_Generateur_Ballon_Collection;
        private double[] m_O_P_sol;
        private double[] m_O_P_ap;
        /// <summary>
        /// Integer arrays rather than doubles, one slot per time step, because their property
        /// titles describe counts of consecutive hours.
        /// </summary>
        private int[] m_O_Nbh_Ap_Temp_sto_insuff;
        private int[] m_O_Nbh_Base_Temp_sto_insuff;
        private double[] m_O_theta_preleve;
        /// <summary>
        /// Indexed [row, step], with 4 rows by the simulation duration as allocated in the
        /// constructor. m_O_theta_bz_appoint and m_O_Pez have the same shape.
        /// </summary>
        private double[,] m_O_theta_bz;
        private double[,] m_O_theta_bz_appoint;
        private double[,] m_O_Pez;
        private double[] m_O_v_puise;
        private double[] m_O_Qw_report;
        private double[] m_O_fp;
        private double[] m_O_Qw_sto_unit_e;
        private double[] m_O_Isr_star;
        /// <summary>
        /// Only 2 rows by the simulation duration, unlike the 4-row temperature and loss arrays.
        /// </summary>
        private double[,] m_O_Q_req_sto;
        private double[] m_O_Q_fou_Ecs_ap;
        private double[] m_O_Q_fou_Ch_ap;
        private double[] m_O_Q_fou_Fr_ap;
        private double[] m_O_Waux_ap;
        private double[] m_O_Waux_Pro_ap;
        private double[] m_O_Phi_Vc_Gen_ap;
        private double[] m_O_Qconsact_ap;
        private double[] m_O_Q_fou_Ecs_base;
        private double[] m_O_Q_fou_Ch_base;
        private double[] m_O_Q_fou_Fr_base;
        private double[] m_O_Waux_base;
        private double[] m_O_Waux_Pro_base;
        private double[] m_O_Phi_Vc_Gen_base;
        private double[] m_O_Qprelec_base;
        private double[] m_O_Qprelec_appoint;
        private double[] m_O_Qconsact_base;


        public COMETH_Data_Sortie_Assemblage_Ballon_Generique()
        {
            // Read once so that every series gets the same length. For a duration of 24 steps,
            // each one-dimensional array has 24 elements and m_O_theta_bz has 4 × 24 = 96. These
            // arrays are not resized if the duration changes after construction.
            int temp_double_array_nb_Cad_length = this.Cadenceur.Duree_Simul.Valeur;
            m_Data_Generateur_Ballon_Collection = new List<COMETH_Data_Sortie_Generateur>();
            m_O_theta_bz = new double[4, temp_double_array_nb_Cad_length];
            m_O_theta_preleve = new double[temp_double_array_nb_Cad_length];
            m_O_theta_bz_appoint = new double[4, temp_double_array_nb_Cad_length];
            m_O_Pez = new double[4, temp_double_array_nb_Cad_length];
            m_O_v_puise = new double[temp_double_array_nb_Cad_length];
            m_O_Qw_report = new double[temp_double_array_nb_Cad_length];
            m_O_fp = new double[temp_double_array_nb_Cad_length];
            m_O_Qw_sto_unit_e = new double[temp_double_array_nb_Cad_length];
            m_O_P_sol = new double[temp_double_array_nb_Cad_length];
            m_O_Isr_star = new double[temp_double_array_nb_Cad_length];
            m_O_P_ap = new double[temp_double_array_nb_Cad_length];
            m_O_Q_req_sto = new double[2, temp_double_array_nb_Cad_length];
            m_O_Qconsact_ap = new double[temp_double_array_nb_Cad_length];
            m_O_Q_fou_Ch_ap = new double[temp_double_array_nb_Cad_length];
            m_O_Q_fou_Fr_ap = new double[temp_double_array_nb_Cad_length];
            m_O_Q_fou_Ecs_ap = new double[temp_double_array_nb_Cad_length];
            m_O_Waux_ap = new double[temp_double_array_nb_Cad_length];
            m_O_Phi_Vc_Gen_ap = new double[temp_double_array_nb_Cad_length];
            m_O_Waux_Pro_ap = new double[temp_double_array_nb_Cad_length];
            // O_Theta_cw is an auto-property with no backing field, so it is allocated here
            // through its setter in the same way as the other series.
            O_Theta_cw = new double[temp_double_array_nb_Cad_length];
            m_O_Qconsact_base = new double[temp_double_array_nb_Cad_length];
            m_O_Q_fou_Ch_base = new double[temp_double_array_nb_Cad_length];
            m_O_Q_fou_Fr_base = new double[temp_double_array_nb_Cad_length];
            m_O_Q_fou_Ecs_base = new double[temp_double_array_nb_Cad_length];
            m_O_Waux_base = new double[temp_double_array_nb_Cad_length];
            m_O_Phi_Vc_Gen_base = new double[temp_double_array_nb_Cad_length];
            m_O_Waux_Pro_base = new double[temp_double_array_nb_Cad_length];
            m_O_Qprelec_base = new double[temp_double_array_nb_Cad_length];
            m_O_Qprelec_appoint = new double[temp_double_array_nb_Cad_length];
            // int arrays start at 0, so every counter reads zero for any step the simulation never
            // writes.
            m_O_Nbh_Base_Temp_sto_insuff = new int[temp_double_array_nb_Cad_length];
            m_O_Nbh_Ap_Temp_sto_insuff = new int[temp_double_array_nb_Cad_length];
        }

        public COMETH_Data_Sortie_Boucle_Solaire Data_Sortie_Boucle_Solaire
        {
            get => m_Data_Sortie_Boucle_Solaire; set => m_Data_Sortie_Boucle_Solaire = value;
        }
        public List<COMETH_Data_Sortie_Generateur> Data_Generateur_Ballon_Collection
        {
            get => m_Data_Generateur_Ballon_Collection; set => m_Data_Generateur_Ballon_Collection = value;
        }

        /// <summary>
        /// RentaRo_Property attaches a display title and a unit to each output series. The setter
        /// replaces the array reference without checking its length against the simulation
        /// duration.
        /// </summary>
        [RentaRo_Property( Title = "Puissance solaire", Unit = "W")]
        public double[] O_P_sol
        {
            get { return m_O_P_sol; }
            set { m_O_P_sol = value; }
        }

        [RentaRo_Property( Title = "Irradiance", Unit = "W/m²")]
        public double[] O_Isr_star
        {
            get { return m_O_Isr_star; }
            set { m_O_Isr_star = value; }
        }

        [RentaRo_Property(Title = "Température de l’eau chaude prélevée au ballon d’ECS", Unit = "°C")]
        public double[] O_theta_preleve
        {
            get { return m_O_theta_preleve; }
            set { m_O_theta_preleve = value; }
        }

        /// <summary>
        /// Read as O_theta_bz[row, h], where row is 0 to 3 and h is the time step. GetLength(1)
        /// gives the number of steps.
        /// </summary>
        [RentaRo_Property(Title = "Température des zones du ballon", Unit = "°C")]
        public double[,] O_theta_bz
        {
            get { return m_O_theta_bz; }
            set { m_O_theta_bz = value; }
        }

        [RentaRo_Property(Title = "Température des zones du ballon d'appoint", Unit = "°C")]
        public double[,] O_theta_bz_appoint
        {
            get { return m_O_theta_bz_appoint; }
            set { m_O_theta_bz_appoint = value; }
        }

        [RentaRo_Property(Title = "Pertes des zones du ballon", Unit = "-")]
        public double[,] O_Pez
        {
            get { return m_O_Pez; }
            set { m_O_Pez = value; }
        }

        /// <summary>
        /// Uses the same step-indexed layout as the other series, but it is the only series here
        /// without a private backing field.
        /// </summary>
        [RentaRo_Property(Title = "Temperature d'eau froide", Unit = "°C")]
        public double[] O_Theta_cw { get; set; }

        [RentaRo_Property(Title = "Volume puisé", Unit = "m3")]
        public double[] O_v_puise
        {
            get { return m_O_v_puise; }
            set { m_O_v_puise = value; }
        }

        [RentaRo_Property(Title = "Energie reporté au pas de temps suivant", Unit = "Wh")]
        public double[] O_Qw_report
        {
            get { return m_O_Qw_report; }
            set { m_O_Qw_report = value; }
        }

        [RentaRo_Property( Title = "Fp", Unit = "-")]
        public double[] O_fp
        {
            get { return m_O_fp; }
            set { m_O_fp = value; }
        }

        [RentaRo_Property( Title = "Qw_sto_unit", Unit = "Wh")]
        public double[] O_Qw_sto_unit_e
        {
            get { return m_O_Qw_sto_unit_e; }
            set { m_O_Qw_sto_unit_e = value; }
        }

        /// <summary>
        /// Has two rows per step (GetLength(0) is 2), so indexing row 2 or above throws
        /// IndexOutOfRangeException.
        /// </summary>
        [RentaRo_Property(Title = "Energie requise par le ballon de stockage", Unit = "Wh")]
        public double[,] O_Q_req_sto
        {
            get { return m_O_Q_req_sto; }
            set { m_O_Q_req_sto = value; }
        }

        /// <summary>
        /// Series with the _ap suffix hold backup-side values and those with _base hold
        /// base-generator values. Each quantity has one array per side, with matching units.
        /// </summary>
        [RentaRo_Property(Title = "Puissance délivrée par l'appoint", Unit = "W")]
        public double[] O_P_ap
        {
            get { return m_O_P_ap; }
            set { m_O_P_ap = value; }
        }
        
        [RentaRo_Property(Title = "Puissance délivrée par l'appoint", Unit = "W")]
        public double[] O_Phi_Vc_Gen_ap
        {
            get { return m_O_Phi_Vc_Gen_ap; }
            set { m_O_Phi_Vc_Gen_ap = value; }
        }

        /// <summary>
        /// Titled as a power in W, while the neighbouring fou and Waux series are energies in Wh
        /// per step. Any sum or comparison across them has to allow for that unit difference.
        /// </summary>
        [RentaRo_Property( Title = "Puissance consommée", Unit = "W")]
        public double[] O_Qconsact_ap
        {
            get { return m_O_Qconsact_ap; }
            set { m_O_Qconsact_ap = value; }
        }

        [RentaRo_Property(Title = "Energie totale effectivement fournie par le générateur au pas de temps h en Ecs", Unit = "Wh")]
        public double[] O_Q_fou_Ecs_ap
        {
            get { return m_O_Q_fou_Ecs_ap; }
            set { m_O_Q_fou_Ecs_ap = value; }
        }

        [RentaRo_Property(Title = "Energie totale effectivement fournie par le générateur au pas de temps h en chauffage", Unit = "Wh")]
        public double[] O_Q_fou_Ch_ap
        {
            get { return m_O_Q_fou_Ch_ap; }
            set { m_O_Q_fou_Ch_ap = value; }
        }

        [RentaRo_Property(Title = "Energie totale effectivement fournie par le générateur au pas de temps h en refroidissement", Unit = "Wh")]
        public double[] O_Q_fou_Fr_ap
        {
            get { return m_O_Q_fou_Fr_ap; }
            set { m_O_Q_fou_Fr_ap = value; }
        }

        [RentaRo_Property(Title = "Consommation  électrique globale des auxiliaires du générateur gnr", Unit = "Wh")]
        public double[] O_Waux_ap
        {
            get { return m_O_Waux_ap; }
            set { m_O_Waux_ap = value; }
        }

        [RentaRo_Property(Title = "Puissance auxiliaire", Unit = "W")]
        public double[] O_Waux_Pro_ap
        {
            get { return m_O_Waux_Pro_ap; }
            set { m_O_Waux_Pro_ap = value; }
        }

        [RentaRo_Property(Title = "Pertes thermiques et des consommations des auxiliaires récupérables dans l'ambiance du générateur", Unit = "W")]
        public double[] O_Phi_Vc_Gen_base
        {
            get { return m_O_Phi_Vc_Gen_base; }
            set { m_O_Phi_Vc_Gen_base = value; }
        }

        /// <summary>
        /// Electricity production is split the same way: O_Qprelec_base holds the base side and
        /// O_Qprelec_appoint the backup side, each with one value per step.
        /// </summary>
        [RentaRo_Property(Title = "Production d'électricité", Unit = "W")]
        public double[] O_Qprelec_base
        {
            get { return m_O_Qprelec_base; }
            set { m_O_Qprelec_base = value; }
        }

        [RentaRo_Property(Title = "Production d'électricité appoint", Unit = "W")]
        public double[] O_Qprelec_appoint
        {
            get { return m_O_Qprelec_appoint; }
            set { m_O_Qprelec_appoint = value; }
        }

        [RentaRo_Property(Title = "Puissance consommée", Unit = "W")]
        public double[] O_Qconsact_base
        {
            get { return m_O_Qconsact_base; }
            set { m_O_Qconsact_base = value; }
        }

        [RentaRo_Property(Title = "Energie totale effectivement fournie par le générateur au pas de temps h en Ecs", Unit = "Wh")]
        public double[] O_Q_fou_Ecs_base
        {
            get { return m_O_Q_fou_Ecs_base; }
            set { m_O_Q_fou_Ecs_base = value; }
        }

        [RentaRo_Property(Title = "Energie totale effectivement fournie par le générateur au pas de temps h en Chauffage", Unit = "Wh")]
        public double[] O_Q_fou_Ch_base
        {
            get { return m_O_Q_fou_Ch_base; }
            set { m_O_Q_fou_Ch_base = value; }
        }

        [RentaRo_Property(Title = "Energie totale effectivement fournie par le générateur au pas de temps h en refroidissement", Unit = "Wh")]
        public double[] O_Q_fou_Fr_base
        {
            get { return m_O_Q_fou_Fr_base; }
            set { m_O_Q_fou_Fr_base = value; }
        }

        [RentaRo_Property(Title = "Consommation  électrique globale des auxiliaires du générateur gnr", Unit = "Wh")]
        public double[] O_Waux_base
        {
            get { return m_O_Waux_base; }
            set { m_O_Waux_base = value; }
        }

        [RentaRo_Property(Title = "Puissance auxiliaire", Unit = "W")]
        public double[] O_Waux_Pro_base
        {
            get { return m_O_Waux_Pro_base; }
            set { m_O_Waux_Pro_base = value; }
        }

        /// <summary>
        /// The title describes consecutive hours, so the value at step h reads as a running count
        /// rather than an on/off flag.
        /// </summary>
        [RentaRo_Property(Title = "Nombre d'heures consécutives pendant lesquelles le ballon n'a pas atteint sa température de consigne chauffée par l'appoint", Unit = "h")]
        public int[] O_Nbh_Ap_Temp_sto_insuff
        {
            get { return m_O_Nbh_Ap_Temp_sto_insuff; }
            set { m_O_Nbh_Ap_Temp_sto_insuff = value; }
        }

        [RentaRo_Property(Title = "Nombre d'heures consécutives pendant lesquelles le ballon n'a pas atteint sa température de consigne chauffée par le générateur de base", Unit = "h")]
        public int[] O_Nbh_Base_Temp_sto_insuff
        {
            get { return m_O_Nbh_Base_Temp_sto_insuff; }
            set { m_O_Nbh_Base_Temp_sto_insuff = value; }
        }

    }

}
