/*
 * Plugs a solar-loop engine into the host through a MEF export of IMoteur_Generateur_Extension,
 * with metadata that pairs it with the Test_Boucle_Solaire_Data class. The lifecycle callbacks
 * (Init, Initialise, Init_OnNewHour, Termine) and Run_Ecs only write a line to the console. Every
 * computed output property returns 0.0, and the energy and operating-mode identifiers are fixed to
 * wood and ECS. The host-settable members are plain auto-properties that hold what the host
 * assigns. The only state built here is the consumption table created in the constructor and
 * exposed through Q_Cef_Ecs.
 */
using System;
using System.ComponentModel.Composition;
using RT2012.Extensions;
using RT2012.Extensions.PlugOut;
using RT2012.Extensions.Boucle_Solaire;


namespace Test_Boucle_Solaire
{
    /// <summary>
    /// Implémentation IMoteur_Boucle_Solaire
    /// </summary>

    [Export(typeof(IMoteur_Generateur_Extension))]
    [ExportMetadata("DataType", "Test_Boucle_Solaire.Test_Boucle_Solaire_Data")]
    /// <summary>
    /// Implémentation de IMoteur_Extension dans le cadre 
    /// d'un Générateur classique de service solaire
    /// 
    /// Le logiciel associe cette implémentation avec la classe de données associé 
    /// en utilisant la méta donnée "DataType".
    /// </summary>
    class Test_Boucle_Solaire : Moteur_Object_Base, IMoteur_Generateur_Extension, IMoteur_Boucle_Solaire, IMoteur_Service_ECS
    {
        /// <summary>
        /// Per-energy consumption table, created once in the constructor and returned by Q_Cef_Ecs.
        /// </summary>
        private RT_Consommations_Energies m_Q_cEF; 

        /// <summary>
        /// Constructeur
        /// </summary>
        public Test_Boucle_Solaire()
        {
            // The table is seeded with 0.0 for electricity, gas and wood, so reads of those keys
            // through Q_Cef_Ecs give zero; no other energy type is assigned here.
            m_Q_cEF = new RT_Consommations_Energies();
            m_Q_cEF[RT_Types_Energies.Electricite] = 0.0;
            m_Q_cEF[RT_Types_Energies.Gaz] = 0.0;
            m_Q_cEF[RT_Types_Energies.Bois] = 0.0;
            m_Q_cEF[RT_Types_Energies.Electricite] = 0.0;
            m_Q_cEF[RT_Types_Energies.Electricite] = 0.0;
            m_Q_cEF[RT_Types_Energies.Bois] = 0.0;
        }

        #region IMoteur_Extension Membres

        /// <summary>
        /// Méthode notifiée au démarrage d'une simulation
        /// </summary>
        public void Init()
        {
            Console.WriteLine("initialisation");
        }

        /// <summary>
        /// Méthode notifiée 
        /// </summary>
        public void Initialise()
        {
            Console.WriteLine("initialisation extension");
        }

        /// <summary>
        /// Méthode notifiée à chaque nouvelle heure
        /// </summary>
        public void Init_OnNewHour(Object sender, EventArgs e)
        {
            // Has the EventHandler signature, so it can be subscribed to the host's hourly event;
            // it keeps no per-hour values to reset.
            Console.WriteLine("initialisation horaire");
        }

        /// <summary>
        /// Méthode notifiée à la fin d'une simulation
        /// </summary>
        public void Termine(Object sender, EventArgs e)
        {
            // Also an EventHandler-shaped callback; it releases nothing and leaves m_Q_cEF as it
            // was.
            Console.WriteLine("terminer");
        }

        #endregion

        public NORBEMEX_Data_Generateur Data
        {
            get;
            set;
        }

        public double Theta_amb
        {
            get;
            set;
        }

        public RT_Types_Energies Id_En_Gen
        {
            // The energy is wood, while Id_Fou_Gen reports ECS.
            get { return RT_Types_Energies.Bois; }
        }

        /// <summary>
        /// Declares domestic hot water as the operating mode, the same value that Id_Fou_Gen
        /// returns on the data class.
        /// </summary>
        public RT_Types_Fonctionnements_Generateur Id_Fou_Gen
        {
            get { return RT_Types_Fonctionnements_Generateur.ECS; }
        }

        /// <summary>
        /// From here through Q_fou, every output returns 0.0 on each read, whatever Data or
        /// Theta_amb hold.
        /// </summary>
        public double Qrest
        {
            get { return 0.0; }
        }

        public double Phi_vc
        {
            get { return 0.0; }
        }

        public double Qprelec
        {
            get { return 0.0; }
        }

        public double Waux_Pro
        {
            get { return 0.0; }
        }

        public double Pmax
        {
            get { return 0.0; }
        }

        public double Q_cons
        {
            get { return 0.0; }
        }

        public double Taux_Charge
        {
            get { return 0.0; }
        }

        public double Q_fou
        {
            get { return 0.0; }
        }

        /// <summary>
        /// The irradiance, orientation and mask inputs below are stored exactly as the host sets
        /// them.
        /// </summary>
        public double Isr_star
        {
            get;
            set;
        }

        public int Id_Ori
        {
            get;
            set;
        }

        public int[] Id_Mas
        {
            get;
            set;
        }

        public IMoteur_Masque_Collection Masque_Collection
        {
            get;
            set;
        }

        public double p_sol
        {
            get { return 0.0; }
        }

        public double p_p
        {
            get { return 0.0; }
        }

        public int IdEcs_Seul
        {
            get;
            set;
        }

        public double R_fonctecs
        {
            get { return 0.0; }
        }

        public double Pn_Gen_Ecs
        {
            get { return 0.0; }
        }

        /// <summary>
        /// Gives the table built in the constructor, so callers read the zero values seeded there.
        /// </summary>
        public RT_Consommations_Energies Q_Cef_Ecs
        {
            get { return m_Q_cEF; }
        }

        /// <summary>
        /// Ignores the requested amount aQreq, the downstream temperature and the available-power
        /// ratio, and always returns 0.0 without touching m_Q_cEF.
        /// </summary>
        public double Run_Ecs(double aQreq, double aTheta_aval, double aRat_puiDispo)
        {
            Console.WriteLine("run ECS");
            return 0.0;
        }

    }
}
