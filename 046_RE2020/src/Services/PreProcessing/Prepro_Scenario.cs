using System;
using System.Linq;
using RE2020.Core.Engine;
using RE2020.Services.Typologie;

namespace RE2020.Services.PreProcessing
{
    /// <summary>
    /// Scénario d'occupation.
    /// </summary>
    internal abstract class Prepro_Scenario : COMETH_Objet
    {
        /// <summary>
        /// Get mois for the simulation.
        /// </summary>
        protected delegate int D_Get_Mois();

        /// <summary>
        /// Calcul_Temperatures_Consigne for the simulation.
        /// </summary>
        /// <param name="m">Index des mois.</param>
        /// <param name="s">Index des semaines.</param>
        /// <param name="j">Index des jours.</param>
        /// <param name="h">Index des heures.</param>
        protected delegate void D_Calcul_Temperatures_Consigne(int m, int s, int j, int h);

        /// <summary>
        /// Get mois for the simulation.
        /// </summary>
        protected D_Get_Mois Get_Mois;

        /// <summary>
        /// Calcul_Temperatures_Consigne for the simulation.
        /// </summary>
        protected D_Calcul_Temperatures_Consigne Calcul_Temperatures_Consigne;

        /// <summary>
        /// Surface de la zone.
        /// </summary>
        protected double mAzone;

        /// <summary>
        /// Ratio des groupes de locaux.
        /// </summary>
        protected float[] mRat_gr;

        /// <summary>
        /// Chemin du scénario.
        /// </summary>
        protected string mFullPathScenario;

        /// <summary>
        /// Mode de calcul.
        /// </summary>
        protected E_Mode_de_calcul mMode;

        /// <summary>
        /// Type d'étude de sensibilité.
        /// </summary>
        protected E_Type_Etude_Sensibilite mType_Etude_Sensibilite;

        /// <summary>
        /// Typologie de la simulation.
        /// </summary>
        protected Typologie_Base m_Typologie;

        /// <summary>
        /// Typologie du scénario sur la zone.
        /// </summary>
        protected RT_Data_Scenario_Zone m_RT_Data_Scenario_Zone;

        /// <summary>
        /// Index du pas de temps de la simulation.
        /// </summary>
        protected int m_TSimul;

        /// <summary>
        /// Nombre de semaines par mois.
        /// </summary>
        protected int[] m_Semaine_Par_Mois = [4, 4, 5, 4, 5, 4, 4, 5, 4, 4, 5, 4];

        /// <summary>
        /// Numero du mois légal.
        /// </summary>
        protected RT_Mois m_Numero_Mois_Legal = RT_Mois.Janvier;

        /// <summary>
        /// Numero de la semaine du mois.
        /// </summary>
        protected int m_Numero_Semaine_Mois = 1;

        /// <summary>
        /// Nombre d'occupants par locale et pas de temps de la simulation.
        /// </summary>
        protected float[,] mNbOccLocal;

        /// <summary>
        /// Nombre d'occupants du local de type 'Bureaux ou similaires'.
        /// </summary>
        protected float[] m_Al_Nadeq;

        /// <summary>
        /// Azone.
        /// </summary>
        protected float m_Azone;

        /// <summary>
        /// Ratio des groupes de locaux.
        /// </summary>
        protected float[] m_Rat_gr;

        /// <summary>
        /// Ratio des zones de locaux.
        /// </summary>
        protected double[] m_Rat_l;

        /// <summary>
        /// Indicateur d'occupation.
        /// </summary>
        protected float m_Pa_OccGpm;

        /// <summary>
        /// Indicateur d'occupation.
        /// </summary>
        protected float m_Ps_OccGpm;

        /// <summary>
        /// Apport radiatif, des occupants.
        /// </summary>
        protected float[,] m_F_int_occ_rad_gr;

        /// <summary>
        /// Apport convectif, des occupants.
        /// </summary>
        protected float[,] m_F_int_occ_conv_gr;

        /// <summary>
        /// Apport convectif, de la charge processeurs et des fonctionnements non résidentiels.
        /// </summary>
        protected float[,] m_F_int_proc_conv_gr;

        /// <summary>
        /// Apport radiatif, de la charge processeurs et des fonctionnements non résidentiels.
        /// </summary>
        protected float[,] m_F_int_proc_rad_gr;

        /// <summary>
        /// Apport de vapeur d'eau, des occupants.
        /// </summary>
        protected float[,] m_W_int_occ_gr;

        /// <summary>
        /// Apport de vapeur d'eau, de la charge processeurs et des fonctionnements non résidentiels.
        /// </summary>
        protected float[,] m_W_int_proc_gr;



        /// <summary>
        /// Index du scénario.
        /// </summary>
        public int Index
        {
            get;set;
        }

        /// <summary>
        /// Nom du scénario.
        /// </summary>
        public string Name
        {
            get;set;
        }

        /// <summary>
        /// Ratio des locaux.
        /// </summary>
        public float[] RatLoc
        {
            get
            {
                // The scenario properties forward to m_Typologie. Reading or writing them before
                // GetTypologie has run in Convert_Data_Typologie throws a NullReferenceException.
                return m_Typologie.RatLoc;
            }
            set
            {
                m_Typologie.RatLoc = value;
            }
        }

        /// <summary>
        /// Nombre d'occupants des zones.
        /// </summary>
        public double[,] NoccZones
        {
            get
            {
                return m_Typologie.NoccZones;
            }
            set
            {
                m_Typologie.NoccZones = value;
            }
        }

        /// <summary>
        /// Puissance équivalente radiative d'éclairage.
        /// </summary>
        public double[,] PlocZones
        {
            get
            {
                return m_Typologie.PlocZones;
            }
            set
            {
                m_Typologie.PlocZones = value;
            }
        }

        /// <summary>
        /// mobilité.
        /// </summary>
        public double[] Mobilite
        {
            get
            {
                return m_Typologie.Mobilite;
            }
            set
            {
                m_Typologie.Mobilite = value;
            }
        }

        /// <summary>
        /// Consigne chauffage réduit.
        /// </summary>
        protected float theta_iich_Plus
        {
            get
            {
                return m_Typologie.theta_iich_Plus;
            }
            set
            {
                m_Typologie.theta_iich_Plus = value;
            }
        }

        /// <summary>
        /// Consigne refroidissement réduit.
        /// </summary>
        protected float theta_iifr_Plus
        {
            get
            {
                return m_Typologie.theta_iifr_Plus;
            }
            set
            {
                m_Typologie.theta_iifr_Plus = value;
            }
        }

        /// <summary>
        /// Indicateur de consigne chauffage réduit.
        /// </summary>
        protected float[] Theta_iich
        {
            get
            {
                return m_Typologie.Theta_iich;
            }
            set
            {
                m_Typologie.Theta_iich = value;
            }
        }

        /// <summary>
        /// Indicateur de consigne refroidissement réduit.
        /// </summary>
        protected float[] Theta_iifr
        {
            get
            {
                return m_Typologie.Theta_iifr;
            }
            set
            {
                m_Typologie.Theta_iifr = value;
            }
        }

        /// <summary>
        /// zoneOcc.
        /// </summary>
        protected float[] NbOccZone
        {
            get
            {
                return m_Typologie.NbOccZone;
            }
            set
            {
                m_Typologie.NbOccZone = value;
            }
        }

        /// <summary>
        /// ApportChaleurConvZone.
        /// </summary>
        protected float[] ApportChaleurConvZone
        {
            get
            {
                return m_Typologie.ApportChaleurConvZone;
            }
            set
            {
                m_Typologie.ApportChaleurConvZone = value;
            }
        }

        /// <summary>
        /// ApportChaleurRadZone.
        /// </summary>
        protected float[] ApportChaleurRadZone
        {
            get
            {
                return m_Typologie.ApportChaleurRadZone;
            }
            set
            {
                m_Typologie.ApportChaleurRadZone = value;
            }
        }

        ///<summary>
        /// ApportChaleurConvOccZone.
        /// </summary>
        protected float[] ApportChaleurConvOccZone
        {
            get
            {
                return m_Typologie.ApportChaleurConvOccZone;
            }
            set
            {
                m_Typologie.ApportChaleurConvOccZone = value;
            }
        }

        /// <summary>
        /// ApportChaleurRadOccZone.
        /// </summary>
        protected float[] ApportChaleurRadOccZone
        {
            get
            {
                return m_Typologie.ApportChaleurRadOccZone;
            }
            set
            {
                m_Typologie.ApportChaleurRadOccZone = value;
            }
        }

        /// <summary>
        /// ApportHumiditeOccZone.
        /// </summary>
        protected float[] ApportHumiditeOccZone
        {
            get
            {
                return m_Typologie.ApportHumiditeOccZone;
            }
            set
            {
                m_Typologie.ApportHumiditeOccZone = value;
            }
        }

        /// <summary>
        /// ApportChaleurConvProcZone.
        /// </summary>
        protected float[] ApportChaleurConvProcZone
        {
            get
            {
                return m_Typologie.ApportChaleurConvProcZone;
            }
            set
            {
                m_Typologie.ApportChaleurConvProcZone = value;
            }
        }

        /// <summary>
        /// ApportChaleurRadProcZone.
        /// </summary>
        protected float[] ApportChaleurRadProcZone
        {
            get
            {
                return m_Typologie.ApportChaleurRadProcZone;
            }
            set
            {
                m_Typologie.ApportChaleurRadProcZone = value;
            }
        }

        /// <summary>
        /// ApportHumiditeProcZone.
        /// </summary>
        protected float[] ApportHumiditeProcZone
        {
            get
            {
                return m_Typologie.ApportHumiditeProcZone;
            }
            set
            {
                m_Typologie.ApportHumiditeProcZone = value;
            }
        }

        /// <summary>
        /// IndVentZone.
        /// </summary>
        protected float[] IndVentZone
        {
            get
            {
                return m_Typologie.IndVentZone;
            }
            set
            {
                m_Typologie.IndVentZone = value;
            }
        }

        /// <summary>
        /// IndOccZone.
        /// </summary>
        protected float[] IndOccZone
        {
            get
            {
                return m_Typologie.IndOccZone;
            }
            set
            {
                m_Typologie.IndOccZone = value;
            }
        }

        /// <summary>
        /// IndEclairageZone.
        /// </summary>
        protected float[] IndEclairageZone
        {
            get
            {
                return m_Typologie.IndEclairageZone;
            }
            set
            {
                m_Typologie.IndEclairageZone = value;
            }
        }

        /// <summary>
        /// Typologie de la simulation.
        /// </summary>
        protected Typologie_Base Typologie
        {
            get { return m_Typologie; }
            set { m_Typologie = value; }
        }

        /// <summary>
        /// Indicateur de chauffage.
        /// </summary>
        protected float[] IndChaud
        {
            get
            {
                return m_Typologie.IndChaud;
            }
            set
            {
                m_Typologie.IndChaud = value;
            }
        }

        /// <summary>
        /// Indicateur de ventilation.
        /// </summary>
        protected float[] Ind_vac
        {
            get
            {
                return m_Typologie.Ind_vac;
            }
            set
            {
                m_Typologie.Ind_vac = value;
            }
        }

        /// <summary>
        /// Indicateur de ventilation ECS.
        /// </summary>
        protected float[] Ind_vac_ECS
        {
            get
            {
                return m_Typologie.Ind_vac_ECS;
            }
            set
            {
                m_Typologie.Ind_vac_ECS = value;
            }
        }

        /// <summary>
        /// Indicateur de refroidissement.
        /// </summary>
        protected float[] IndFroid
        {
            get
            {
                return m_Typologie.IndFroid;
            }
            set
            {
                m_Typologie.IndFroid = value;
            }
        }

        /// <summary>
        /// Indicateur de base des besoins en ECS.
        /// </summary>
        protected double[] ah
        {
            get
            {
                return m_Typologie.ah;
            }
            set
            {
                m_Typologie.ah = value;
            }
        }

        /// <summary>
        /// Indicateur de base des besoins en ECS (avec E0).
        /// </summary>
        protected double a
        {
            get
            {
                return m_Typologie.a;
            }
            set
            {
                m_Typologie.a = value;
            }
        }

        /// <summary>
        /// Nombre d'occupants de Référence dans le bâtiment.
        /// </summary>
        protected int Nb_occ_ref
        {
            get
            {
                return m_Typologie.Nb_occ_ref;
            }
            set
            {
                m_Typologie.Nb_occ_ref = value;
            }
        }

        /// <summary>
        /// Consommation ECS a 60 deg convention.
        /// </summary>
        protected double nu
        {
            get
            {
                return m_Typologie.nu;
            }
            set
            {
                m_Typologie.nu = value;
            }
        }

        /// <summary>
        /// Indicateur de consigne occupation rectangle horaire quotidien.
        /// </summary>
        protected float[] IndOccGpm
        {
            get
            {
                return m_Typologie.IndOccGpm;
            }
            set
            {
                m_Typologie.IndOccGpm = value;
            }
        }

        /// <summary>
        /// Convertit les données depuis des données usuelles vers les data typologie.
        /// </summary>
        /// <param name="aAzone">Taille de la zone.</param>
        /// <param name="aRat_gr">Ratio grp locaux dans le batiment.</param>
        /// <param name="aType_Etude_Sensibilite">Type d'étude sensibilité.</param>
        /// <param name="aIs_Usage_Custom">Utilisation d'un scénario personnalisé.</param>
        /// <param name="aMode">Mode de calcul.</param>
        /// <param name="aUsage">Usage (Scenario).</param>
        /// <param name="aFullPathScenario">Chemin de la simu.</param>
        protected virtual void Convert_Data_Typologie(double aAzone, float[] aRat_gr, string aFullPathScenario, E_Mode_de_calcul aMode, E_Type_Etude_Sensibilite aType_Etude_Sensibilite, int aIs_Usage_Custom, RT_Usage aUsage)
        {
            // Init global variable.
            mAzone = aAzone;
            mRat_gr = aRat_gr;
            mFullPathScenario = aFullPathScenario;
            mMode = aMode;
            mType_Etude_Sensibilite = aType_Etude_Sensibilite;

            // Selecteur de mode de calcul
            if (aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_Scenario_Pessimiste)
            {
                // The setpoint delegate is chosen once here, so the sensitivity variant applies to
                // every hour of the run. Any type other than the two sensitivity studies falls
                // back to the conventional setpoints.
                Calcul_Temperatures_Consigne = Calcul_Temperatures_Consigne_Etude_Sensibilite_Pessimiste;
            }
            else if (aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_Scenario_Optimiste)
            {
                Calcul_Temperatures_Consigne = Calcul_Temperatures_Consigne_Etude_Sensibilite_Optimiste;
            }
            else
            {
                Calcul_Temperatures_Consigne = Calcul_Temperatures_Consigne_Conventionnelle;
            }

            //Get or construct typology
            m_Typologie = GetTypologie();

            // Traitements des données là.
            m_RT_Data_Scenario_Zone = new RT_Data_Scenario_Zone();

            // Init buffers in class data.
            int len = Cadenceur.Duree_Simul.Valeur;

            //Indicators initialization.
            Theta_iich = new float[len];
            // GetTypologie must already have run, because every indicator property writes through
            // to m_Typologie. All hourly buffers get Cadenceur.Duree_Simul slots.
            Theta_iifr = new float[len];
            Ind_vac = new float[len];
            Ind_vac_ECS = new float[len];

            //DIC sensibilité au scénario.
            NbOccZone = new float[len];
            ApportChaleurConvZone = new float[len];
            ApportChaleurRadZone = new float[len];
            Typologie.Consommation_autres_equipements = new double[len];

            ApportChaleurConvOccZone = new float[len];
            ApportChaleurRadOccZone = new float[len];
            ApportHumiditeOccZone = new float[len];
            ApportChaleurConvProcZone = new float[len];
            ApportChaleurRadProcZone = new float[len];
            ApportHumiditeProcZone = new float[len];

            //Indication consigne occupation.
            IndVentZone = new float[len];
            IndEclairageZone = new float[len];
            IndOccZone = new float[len];

            //Indicateurs horaire Theta
            IndChaud = new float[len];
            IndFroid = new float[len];

            //Indicateur horaire ah pour le calcul du profil horaire ECSs
            ah = new double[len];

            //Occupations.
            IndOccGpm = new float[len];

            // Selecteur de mode de calcul
            if (aMode == E_Mode_de_calcul.Th_B || aMode == E_Mode_de_calcul.Th_C || aMode == E_Mode_de_calcul.Th_DB || aMode == E_Mode_de_calcul.Th_DC)
            {
                // These modes follow the calendar month, while the Th_EB, Th_EC and Th_ERef modes
                // read a fixed month. Any other mode throws below, after the buffers are allocated
                // but before the scenario is computed.
                Get_Mois = Get_Mois_ThB_ThC;
            }
            else if (aMode == E_Mode_de_calcul.Th_EB || aMode == E_Mode_de_calcul.Th_EC || aMode == E_Mode_de_calcul.Th_ERef)
            {
                Get_Mois = Get_Mois_ThEB_ThEC;
            }
            else
            {
                throw new NotSupportedException("Mode de calcul non supporté");
            }

            // Traitements là
            m_Azone = (float)aAzone;
            m_Rat_gr = aRat_gr;

            // Per-group arrays are sized by the number of room groups and only live until Clean
            // below.
            m_F_int_occ_conv_gr = new float[m_Rat_gr.Length, len];
            m_F_int_occ_rad_gr = new float[m_Rat_gr.Length, len];
            m_F_int_proc_conv_gr = new float[m_Rat_gr.Length, len];
            m_F_int_proc_rad_gr = new float[m_Rat_gr.Length, len];
            m_W_int_occ_gr = new float[m_Rat_gr.Length, len];
            m_W_int_proc_gr = new float[m_Rat_gr.Length, len];
            // CalculScenario runs the whole hourly loop, so the delegates, buffers and per-group
            // arrays must all be set before it.
            CalculScenario(aIs_Usage_Custom, aUsage, aFullPathScenario);
            // Clean drops the per-group arrays and the loaded scenario data. After this, the
            // hourly handler cannot run on this instance until Convert_Data_Typologie is called
            // again; the typology buffers keep the results.
            Clean();
        }

        /// <summary>
        /// Getter for Typologie
        /// </summary>
        /// <returns></returns>
        protected abstract Typologie_Base GetTypologie();

        /// <summary>
        /// calcul du scénario en fonction des ratios des groupes de locaux.
        /// </summary>
        /// <param name="aIs_Usage_Custom">Utilisation usage personnalisé.</param>
        /// <param name="aTypeScenario">Type du scénario.</param>
        /// <param name="aFullPathScenario">Chemin du scénario.</param>
        private void CalculScenario(int aIs_Usage_Custom, RT_Usage aTypeScenario, string aFullPathScenario)
        {
            // From_Xml fills m_RT_Data_Scenario_Zone, which every step below reads.
            Load_Matrices_Conventionnelles(aIs_Usage_Custom, aTypeScenario, aFullPathScenario);
            // RatLoc is cleared so Calcul_Rat_Loc does not start from ratios left on the typology
            // by an earlier call.
            RatLoc = null;
            Calcul_Rat_Loc();
            Calcul_Al_Nadeq();
            // One row per local and one column per simulation step.
            mNbOccLocal = new float[m_Al_Nadeq.Length, NbOccZone.Length];

            // These values come from the loaded scenario and are copied onto the typology, so they
            // must follow Load_Matrices_Conventionnelles.
            a = m_RT_Data_Scenario_Zone.ECS_L_Semaine_Unite;
            nu = m_RT_Data_Scenario_Zone.ECS_Nocc;
            theta_iich_Plus = m_RT_Data_Scenario_Zone.theta_iich_Plus;
            theta_iifr_Plus = m_RT_Data_Scenario_Zone.theta_iifr_Plus;

            //Nombre d'heures d'occupation sur la semaine.
            Nb_occ_ref = 0;
            // Nb_occ_ref counts occupied hours over a reference week. Each hourly value is
            // truncated to int before summing, so 5 days of 10 hours at 1 give 50, while a value
            // of 0.5 adds nothing.
            for (int jour = 0; jour < 7; jour++)
            {
                for (int heure = 0; heure < 24; heure++)
                {
                    Nb_occ_ref += (int)m_RT_Data_Scenario_Zone.OccZoneJourHeure[jour, heure];
                }
            }

            // NoccZones, PlocZones and Mobilite have a fixed 8760 hourly slots, with one row per
            // local for the first two. m_TSimul must stay below 8760 when Mobilite is written.
            NoccZones = new double[m_RT_Data_Scenario_Zone.Scenario_Local_Collection.Count, 8760];
            PlocZones = new double[m_RT_Data_Scenario_Zone.Scenario_Local_Collection.Count, 8760];
            Mobilite = new double[8760];
            RunSimu_Scenarii();
        }

        /// <summary>
        /// Load the conventionnel matrices.
        /// </summary>
        /// <param name="aIs_Usage_Custom">Usage custom.</param>
        /// <param name="aUsage">Usage.</param>
        /// <param name="aFullPathScenario">Chemin du scénario.</param>
        private void Load_Matrices_Conventionnelles(int aIs_Usage_Custom, RT_Usage aUsage, string aFullPathScenario)
        {
            From_Xml(aFullPathScenario);
        }

        /// <summary>
        /// Calcul des proportions d'occupations en valeur moyenne locale.
        /// </summary>
        protected abstract void Calcul_Rat_Loc();

        /// <summary>
        /// Calcul A_l_nadeq.
        /// </summary>
        protected abstract void Calcul_Al_Nadeq();

        /// <summary>
        /// Appel de vos fonctions pour filer des valeurs aux membres de la classe.
        /// </summary>
        /// <param name="aFullPathScenario">Chemin du scénario.</param>
        protected abstract void From_Xml(string aFullPathScenario);

        /// <summary>
        /// Run la simulation des scenarios.
        /// </summary>
        public virtual void RunSimu_Scenarii()
        {
            // The handler is attached only for the length of the loop. Removing it afterwards
            // keeps later Cadenceur runs from calling back into this instance. The starting month
            // is read once Init_Scenario has run, and the hourly handler then advances it week by
            // week.
            Cadenceur.OnNewHour_Scenario += Prepro_Scenario_OnNewHour_Scenario;
            Cadenceur.Init_Scenario();
            m_Numero_Mois_Legal = Cadenceur.IMOIS.Valeur;
            m_Numero_Semaine_Mois = 1;
            while (!Cadenceur.EOF)
            {
                Cadenceur.Get_Heure_Suivante_Scenario();
            }
            Cadenceur.OnNewHour_Scenario -= Prepro_Scenario_OnNewHour_Scenario;
        }

        /// <summary>
        /// Clean data.
        /// </summary>
        protected void Clean()
        {
            // The per-group arrays and scenario data are only needed during the hourly loop.
            m_F_int_occ_conv_gr = null;
            m_F_int_occ_rad_gr = null;
            m_F_int_proc_conv_gr = null;
            m_F_int_proc_rad_gr = null;
            m_W_int_occ_gr = null;
            m_W_int_proc_gr = null;
            m_RT_Data_Scenario_Zone = null;
        }

        /// <summary>
        /// Traitement de chaque nouvelle heure du scénario.
        /// </summary>
        /// <param name="sender">Sender information.</param>
        /// <param name="aArg">Event argument.</param>
        protected void Prepro_Scenario_OnNewHour_Scenario(object sender, EventArgs aArg)
        {
            int m;
            int s;
            int j;
            int h;
            // Every per-hour write below uses m_TSimul as its slot, so it must stay below the
            // length of each buffer.
            m_TSimul = Cadenceur.T_Simul.Valeur;

            h = Cadenceur.Heure_Legal.Valeur;
            // Jsem_Legal is 1-based, and subtracting 1 gives the 0 to 6 row index used by the
            // day-by-hour tables.
            j = (int)Cadenceur.Jsem_Legal.Valeur - 1;
            double d = Cadenceur.Heure_Locale_Semaine.Valeur;

            // A new week starts at hour 0 of the first weekday (j is made 0-based just above). The
            // week counter then rolls into the next month once it passes that month's week count,
            // and month 12 wraps back to Janvier. Example: in a 5-week month, week 5 becomes 6,
            // which exceeds 5, so it becomes week 1 of the following month.
            if ((h == 0) && (j == 0))
            {
                m_Numero_Semaine_Mois++;
                // m_Semaine_Par_Mois has 12 entries indexed by month minus one, so
                // m_Numero_Mois_Legal must hold a value from 1 to 12 here. Its entries add up to
                // 52 weeks.
                if (m_Numero_Semaine_Mois > m_Semaine_Par_Mois[(int)m_Numero_Mois_Legal - 1])
                {
                    m_Numero_Semaine_Mois -= m_Semaine_Par_Mois[(int)m_Numero_Mois_Legal - 1];
                    m_Numero_Mois_Legal = (RT_Mois)((int)m_Numero_Mois_Legal + 1);
                    if ((int)m_Numero_Mois_Legal > 12)
                    {
                        m_Numero_Mois_Legal = RT_Mois.Janvier;
                    }
                }
            }
            // Get_Mois is chosen by calculation mode in Convert_Data_Typologie, and m is a 0-based
            // row into the month-by-week tables.
            m = Get_Mois() - 1;
            // s runs from 0 to 4, so every month-by-week table needs five week columns, even for
            // four-week months. The calls below must keep their order: Calcul_nbOccZone fills
            // mNbOccLocal for this step, and the humidity and internal gain calculations then read
            // it.
            s = m_Numero_Semaine_Mois - 1;

            //Calcul de l'occupations des zones.
            Calcul_nbOccZone(m, s, j, h);

            //Calcul des consignes de température pour la simulation.
            Calcul_Temperatures_Consigne(m, s, j, h);

            //Calcul de l'humidité produite.
            Calcul_Apport_Humidite(m, s, j, h);

            //Calcul des apports internes.
            Calcul_Apports_Internes(m, s, j, h);

            //Calcul de l'ouverture des fenêtres pour refroidissement passif.
            IndicateurVentilation(m, s, j, h);

            //Calcul de l'indicateur allumage.
            IndicateurEclairage(m, s, j, h);

            //Calcul de l'indicateur d'occupation.
            IndicateurOccupation(m, s, j, h);

            //Calcul des ouvertures de fenêtres liées à l'occupation.
            IndicateurOccupationGpm(m, s, j, h);

            Calcul_Cle_Repartition_Horaire_Besoins_ECS(m, s, j, h);
        }

        /// <summary>
        /// Récupère le mois pour la simulation.
        /// </summary>
        /// <returns>Numéro du mois en cours de simulation.</returns>
        protected int Get_Mois_ThEB_ThEC()
        {
            // This month number is fixed and does not depend on the time step. Every hour reads
            // the same row of the month-by-week tables, while the week index still advances with
            // the calendar.
            return 6;
        }

        /// <summary>
        /// Récupère le mois pour la simulation.
        /// </summary>
        /// <returns>Numéro du mois en cours de simulation.</returns>
        protected int Get_Mois_ThB_ThC()
        {
            // Calendar month, kept up to date by the weekly roll-over in the hourly handler.
            return (int)m_Numero_Mois_Legal;
        }

        /// <summary>
        /// Calcul le nombre d'occupants de la zone.
        /// </summary>
        /// <param name="m">Index des mois.</param>
        /// <param name="s">Index des semaines.</param>
        /// <param name="j">Index des jours.</param>
        /// <param name="h">Index des heures.</param>
        protected void Calcul_nbOccZone(int m, int s, int j, int h)
        {
            float f = m_RT_Data_Scenario_Zone.OccZoneMoisSemaine[m, s] * m_RT_Data_Scenario_Zone.OccZoneJourHeure[j, h];
            // Ind_vac and Ind_vac_ECS take only the month-by-week factor, without the hourly one.
            Ind_vac[m_TSimul] = m_RT_Data_Scenario_Zone.OccZoneMoisSemaine[m, s];
            Ind_vac_ECS[m_TSimul] = m_RT_Data_Scenario_Zone.IndECSMoisSemaine[m, s];
            NbOccZone[m_TSimul] = 0.0f;
            // Occupants are counted only when the zone occupancy product is exactly 1. Any other
            // value leaves NbOccZone at 0 for this step and leaves mNbOccLocal untouched, at the
            // zero it was allocated with. Inside the loop f is therefore 1, and each local gets
            // m_Al_Nadeq[i] times its two occupancy rates, e.g. 10 × 0.8 × 0.5 = 4 occupants.
            if (f == 1)
            {
                // Scenario_Local_Collection is indexed by position in m_Al_Nadeq, so the
                // collection must hold at least as many locals.
                for (int i = 0; i < m_Al_Nadeq.Length; i++)
                {
                    RT_Data_Scenario_Local local = m_RT_Data_Scenario_Zone.Scenario_Local_Collection[i];
                    NbOccZone[m_TSimul] += m_Al_Nadeq[i] * f * local.TxOccMoisSemaine[m, s] * local.TxOccJourHeure[j, h];
                    mNbOccLocal[i, m_TSimul] = m_Al_Nadeq[i] * f * local.TxOccMoisSemaine[m, s] * local.TxOccJourHeure[j, h];
                }
                // Lift and escalator occupancy is only computed for occupied steps, after
                // mNbOccLocal has been filled for the step.
                CalculOccAscenseur(m, s, j, h);
                CalculOccEscalator(m, s, j, h);
            }
            // Mobility is set on every step, whether occupied or not.
            Mobilite[m_TSimul] = m_RT_Data_Scenario_Zone.MobZoneMoisSemaine[m, s] * m_RT_Data_Scenario_Zone.MobZoneJourHeure[j, h];
}
protected abstract void CalculOccAscenseur(int m, int s, int j, int h);
protected abstract void CalculOccEscalator(int m, int s, int j, int h);

        /// <summary>
        /// Calcul de l'indicateur d'allumage.
        /// </summary>
        /// <param name="m">Index des mois.</param>
        /// <param name="s">Index des semaines.</param>
        /// <param name="j">Index des jours.</param>
        /// <param name="h">Index des heures.</param>
        protected void IndicateurEclairage(int m, int s, int j, int h)
        {
            // Plain product of the two factors, e.g. 0.5 × 0.8 gives 0.4.
            IndEclairageZone[m_TSimul] = m_RT_Data_Scenario_Zone.IndEclairageMoisSemaine[m, s] * m_RT_Data_Scenario_Zone.IndEclairageJourHeure[j, h];
        }

        /// <summary>
        /// Calcul de l'indicateur de présence de l'occupant.
        /// </summary>
        /// <param name="m">Index des mois.</param>
        /// <param name="s">Index des semaines.</param>
        /// <param name="j">Index des jours.</param>
        /// <param name="h">Index des heures.</param>
        protected void IndicateurOccupation(int m, int s, int j, int h)
        {
            // This is the same product as f in Calcul_nbOccZone.
            IndOccZone[m_TSimul] = m_RT_Data_Scenario_Zone.OccZoneMoisSemaine[m, s] * m_RT_Data_Scenario_Zone.OccZoneJourHeure[j, h];
        }

        /// <summary>
        /// Calcul de l'indicateur de présence de l'occupant ECS.
        /// </summary>
        /// <param name="m">Index des mois.</param>
        /// <param name="s">Index des semaines.</param>
        /// <param name="j">Index des jours.</param>
        /// <param name="h">Index des heures.</param>
        protected void IndicateurOccupationGpm(int m, int s, int j, int h)
        {
            // Pa and Ps are ±1 rather than 1/0, so ProdModified gives 1 only when both the month
            // and the hour are occupied, and -1 otherwise.
            if (m_RT_Data_Scenario_Zone.OccZoneMoisSemaine[m, s] == 1)
            {
                m_Pa_OccGpm = 1;
            }
            else
            {
                m_Pa_OccGpm = -1;
            }

            if (m_RT_Data_Scenario_Zone.OccZoneJourHeure[j, h] == 1)
            {
                m_Ps_OccGpm = 1;
            }
            else
            {
                m_Ps_OccGpm = -1;
            }

            // Gestion des threshold pour le double appel d'appareils électroménager
            #region threshold 

            for (int i = 7; i <= 22; i++)
            {
                // This applies when the day has an occupied hour followed by a vacant one, and
                // also a vacant hour followed by an occupied one, both between hours 7 and 23. In
                // that case Ps takes the raw hourly occupancy value instead of ±1. In an occupied
                // month a vacant hour then yields 0 instead of -1 after ProdModified. s1 + 1
                // reaches 23, the last hour column.
                if ((m_RT_Data_Scenario_Zone.OccZoneJourHeure[j, i] == 0) && (m_RT_Data_Scenario_Zone.OccZoneJourHeure[j, i - 1] == 1))
                {
                    for (int s1 = 7; s1 <= 22; s1++)
                    {
                        if ((m_RT_Data_Scenario_Zone.OccZoneJourHeure[j, s1] == 0) && (m_RT_Data_Scenario_Zone.OccZoneJourHeure[j, s1 + 1] == 1))
                        {
                            for (int k = i; k <= s1; k++)
                            {
                                m_Ps_OccGpm = m_RT_Data_Scenario_Zone.OccZoneJourHeure[j, h];
                            }
                        }
                    }
                }
            }
            #endregion
            // Stored as -1, 0 or 1 through ProdModified.
            IndOccGpm[m_TSimul] = ProdModified(m_Pa_OccGpm, m_Ps_OccGpm);
        }

        /// <summary>
        /// Calcul de l'indicateur de ventilation.
        /// </summary>
        /// <param name="m">Index des mois.</param>
        /// <param name="s">Index des semaines.</param>
        /// <param name="j">Index des jours.</param>
        /// <param name="h">Index des heures.</param>
        protected void IndicateurVentilation(int m, int s, int j, int h)
        {
            // Plain product of the two factors, like the lighting indicator.
            IndVentZone[m_TSimul] = m_RT_Data_Scenario_Zone.IndVentMoisSemaine[m, s] * m_RT_Data_Scenario_Zone.IndVentJourHeure[j, h];
        }

        /// <summary>
        /// Calcul de l'apport d'humidité.
        /// </summary>
        /// <param name="m">Index des mois.</param>
        /// <param name="s">Index des semaines.</param>
        /// <param name="j">Index des jours.</param>
        /// <param name="h">Index des heures.</param>
        protected void Calcul_Apport_Humidite(int m, int s, int j, int h)
        {
                
            float f = 0.0f;
            // This sums each local's Wmax_occ weighted by its occupants for this step. Steps that
            // were not occupied contribute 0.
            for (int i = 0; i < mNbOccLocal.GetLength(0); i++)
            {
                RT_Data_Scenario_Local local = m_RT_Data_Scenario_Zone.Scenario_Local_Collection[i];
                f += local.Wmax_occ * mNbOccLocal[i, m_TSimul];
            }

            ApportHumiditeOccZone[m_TSimul] = 0.0f;
            ApportHumiditeProcZone[m_TSimul] = 0.0f;
            // Occupant moisture is split across room groups by m_Rat_gr. Each group keeps the
            // undivided amount, while the zone total is divided by 3600. Example: f = 7200 with a
            // single group of ratio 1 stores 7200 for the group and 2 in ApportHumiditeOccZone.
            for (int i = 0; i < m_Rat_gr.Length; i++)
            {
                m_W_int_occ_gr[i, m_TSimul] = m_Rat_gr[i] * f;
                ApportHumiditeOccZone[m_TSimul] += m_W_int_occ_gr[i, m_TSimul] / 3600.0f;
            }

            f = 0.0f;
            for (int i = 0; i < m_RT_Data_Scenario_Zone.Scenario_Local_Collection.Count; i++)
            {
                // Process moisture scales with the zone area and with the local's share RatLoc[i].
                // Calcul_Rat_Loc must therefore have filled RatLoc with at least one entry per
                // local.
                f += m_RT_Data_Scenario_Zone.Scenario_Local_Collection[i].Wmax_proc * m_Azone * RatLoc[i] * m_RT_Data_Scenario_Zone.Scenario_Local_Collection[i].Ind_Wmax_proc_MoisSemaine[m, s] * m_RT_Data_Scenario_Zone.Scenario_Local_Collection[i].Ind_Wmax_proc_JourHeure[j, h];
            }
            for (int i = 0; i < m_Rat_gr.Length; i++)
            {
                m_W_int_proc_gr[i, m_TSimul] = m_Rat_gr[i] * f;
                ApportHumiditeProcZone[m_TSimul] += m_W_int_proc_gr[i, m_TSimul] / 3600.0f;
            }

        }

        /// <summary>
        /// Calcul des apports chaleurs internes.
        /// </summary>
        /// <param name="m">Index des mois.</param>
        /// <param name="s">Index des semaines.</param>
        /// <param name="j">Index des jours.</param>
        /// <param name="h">Index des heures.</param>
        protected virtual void Calcul_Apports_Internes(int m, int s, int j, int h)
        {
            float f = 0.0f;
            for (int i = 0; i < mNbOccLocal.GetLength(0); i++)
            {
                RT_Data_Scenario_Local local = m_RT_Data_Scenario_Zone.Scenario_Local_Collection[i];
                f += local.Qmax_occ * mNbOccLocal[i, m_TSimul];
            }
            // These totals are accumulated with += in the loops below, so they must start from 0
            // for each step.
            ApportChaleurConvZone[m_TSimul] = 0.0f;
            ApportChaleurRadZone[m_TSimul] = 0.0f;

            ApportChaleurConvOccZone[m_TSimul] = 0.0f;
            ApportChaleurRadOccZone[m_TSimul] = 0.0f;

            ApportChaleurConvProcZone[m_TSimul] = 0.0f;
            ApportChaleurRadProcZone[m_TSimul] = 0.0f;


            // Occupant heat is split evenly, half convective and half radiative, and unlike
            // humidity it is not divided by 3600. Example: f = 100 with one group of ratio 1 gives
            // 50 convective and 50 radiative. The zone totals also receive the process gains
            // below, which is why they were zeroed first.
            for (int i = 0; i < m_Rat_gr.Length; i++)
            {
                m_F_int_occ_conv_gr[i, m_TSimul] = m_Rat_gr[i] * f * 0.5f;
                m_F_int_occ_rad_gr[i, m_TSimul] = m_Rat_gr[i] * f * 0.5f;

                ApportChaleurConvOccZone[m_TSimul] += m_F_int_occ_conv_gr[i, m_TSimul];
                ApportChaleurRadOccZone[m_TSimul] += m_F_int_occ_rad_gr[i, m_TSimul];

                ApportChaleurConvZone[m_TSimul] += m_F_int_occ_conv_gr[i, m_TSimul];
                ApportChaleurRadZone[m_TSimul] += m_F_int_occ_rad_gr[i, m_TSimul];
            }

            f = 0.0f;
            float f2;
            for (int i = 0; i < m_RT_Data_Scenario_Zone.Scenario_Local_Collection.Count; i++)
            {
                // Le nombre de processeurs des appareils électriques étant variable chaque heure dans les scénarios CP, il faut récupérer la quantité nécessaire chaque heure.
                f2 = m_RT_Data_Scenario_Zone.Scenario_Local_Collection[i].Qmax_proc * m_Azone * RatLoc[i] * m_RT_Data_Scenario_Zone.Scenario_Local_Collection[i].Ind_Qmax_proc_MoisSemaine[m, s] * m_RT_Data_Scenario_Zone.Scenario_Local_Collection[i].Ind_Qmax_proc_JourHeure[j, h];

                f += f2;
            }
            // Process gains use the same even convective/radiative split. They are added both to
            // the process totals and to the overall zone totals.
            for (int i = 0; i < m_Rat_gr.Length; i++)
            {
                m_F_int_proc_conv_gr[i, m_TSimul] = m_Rat_gr[i] * f * 0.5f;
                m_F_int_proc_rad_gr[i, m_TSimul] = m_Rat_gr[i] * f * 0.5f;

                ApportChaleurConvProcZone[m_TSimul] += m_F_int_proc_conv_gr[i, m_TSimul];
                ApportChaleurRadProcZone[m_TSimul] += m_F_int_proc_rad_gr[i, m_TSimul];

                ApportChaleurConvZone[m_TSimul] += m_F_int_proc_conv_gr[i, m_TSimul];
                ApportChaleurRadZone[m_TSimul] += m_F_int_proc_rad_gr[i, m_TSimul];
            }
        }

        /// <summary>
        /// réalise le calcul des consignes de la zone en fonction du scenario pour la simulation.
        /// </summary>
        /// <param name="m">Index des mois.</param>
        /// <param name="s">Index des semaines.</param>
        /// <param name="j">Index des jours.</param>
        /// <param name="h">Index des heures.</param>
        protected void Calcul_Temperatures_Consigne_Conventionnelle(int m, int s, int j, int h)
        {
            // Calcul de l'indicateurs pour l'utilisatioN du réduit.
            IndChaud[m_TSimul] = ProdModified(m_RT_Data_Scenario_Zone.IndChaudMoisSemaine[m, s], m_RT_Data_Scenario_Zone.IndChaudJourHeure[j, h]);
            IndFroid[m_TSimul] = ProdModified(m_RT_Data_Scenario_Zone.IndFroidMoisSemaine[m, s], m_RT_Data_Scenario_Zone.IndFroidJourHeure[j, h]);
            // IndChaud selects one of three heating setpoints: -1 gives the moins value, 0 the
            // zero value and 1 the Plus value. IndFroid does the same for cooling.
            if (IndChaud[m_TSimul] == -1)
            {
                Theta_iich[m_TSimul] = m_RT_Data_Scenario_Zone.theta_iich_moins;
            }
            else if (IndChaud[m_TSimul] == 0)
            {
                Theta_iich[m_TSimul] = m_RT_Data_Scenario_Zone.theta_iich_zero;
            }
            else if (IndChaud[m_TSimul] == 1)
            {
                Theta_iich[m_TSimul] = m_RT_Data_Scenario_Zone.theta_iich_Plus;
            }


            if (IndFroid[m_TSimul] == -1)
            {
                Theta_iifr[m_TSimul] = m_RT_Data_Scenario_Zone.theta_iifr_moins;
            }
            else if (IndFroid[m_TSimul] == 0)
            {
                Theta_iifr[m_TSimul] = m_RT_Data_Scenario_Zone.theta_iifr_zero;
            }
            else if (IndFroid[m_TSimul] == 1)
            {
                Theta_iifr[m_TSimul] = m_RT_Data_Scenario_Zone.theta_iifr_Plus;
            }
        }

        /// <summary>
        /// réalise le calcul des consignes de la zone en fonction du scenario pour la simulation.
        /// </summary>
        /// <param name="m">Index des mois.</param>
        /// <param name="s">Index des semaines.</param>
        /// <param name="j">Index des jours.</param>
        /// <param name="h">Index des heures.</param>
        protected void Calcul_Temperatures_Consigne_Etude_Sensibilite_Pessimiste(int m, int s, int j, int h)
        {
            // Calcul de l'indicateurs pour l'utilisatioN du réduit.
            IndChaud[m_TSimul] = ProdModified(m_RT_Data_Scenario_Zone.IndChaudMoisSemaine[m, s], m_RT_Data_Scenario_Zone.IndChaudJourHeure[j, h]);
            IndFroid[m_TSimul] = ProdModified(m_RT_Data_Scenario_Zone.IndFroidMoisSemaine[m, s], m_RT_Data_Scenario_Zone.IndFroidJourHeure[j, h]);
            // Pessimistic variant: every heating setpoint is 2 degrees higher and every cooling
            // setpoint 2 degrees lower than the conventional value. For example, a heating
            // setpoint of 19 becomes 21.
            if (IndChaud[m_TSimul] == -1)
            {
                Theta_iich[m_TSimul] = m_RT_Data_Scenario_Zone.theta_iich_moins + 2;
            }
            else if (IndChaud[m_TSimul] == 0)
            {
                Theta_iich[m_TSimul] = m_RT_Data_Scenario_Zone.theta_iich_zero + 2;
            }
            else if (IndChaud[m_TSimul] == 1)
            {
                Theta_iich[m_TSimul] = m_RT_Data_Scenario_Zone.theta_iich_Plus + 2;
            }


            if (IndFroid[m_TSimul] == -1)
            {
                Theta_iifr[m_TSimul] = m_RT_Data_Scenario_Zone.theta_iifr_moins-2;
            }
            else if (IndFroid[m_TSimul] == 0)
            {
                Theta_iifr[m_TSimul] = m_RT_Data_Scenario_Zone.theta_iifr_zero-2;
            }
            else if (IndFroid[m_TSimul] == 1)
            {
                Theta_iifr[m_TSimul] = m_RT_Data_Scenario_Zone.theta_iifr_Plus-2;
            }

        }

        /// <summary>
        /// réalise le calcul des consignes de la zone en fonction du scenario pour la simulation.
        /// </summary>
        /// <param name="m">Index des mois.</param>
        /// <param name="s">Index des semaines.</param>
        /// <param name="j">Index des jours.</param>
        /// <param name="h">Index des heures.</param>
        protected void Calcul_Temperatures_Consigne_Etude_Sensibilite_Optimiste(int m, int s, int j, int h)
        {
            // Calcul de l'indicateurs pour l'utilisatioN du réduit.
            IndChaud[m_TSimul] = ProdModified(m_RT_Data_Scenario_Zone.IndChaudMoisSemaine[m, s], m_RT_Data_Scenario_Zone.IndChaudJourHeure[j, h]);
            IndFroid[m_TSimul] = ProdModified(m_RT_Data_Scenario_Zone.IndFroidMoisSemaine[m, s], m_RT_Data_Scenario_Zone.IndFroidJourHeure[j, h]);
            // Optimistic variant, the mirror of the pessimistic one: heating setpoints are 2
            // degrees lower and cooling setpoints 2 degrees higher.
            if (IndChaud[m_TSimul] == -1)
            {
                Theta_iich[m_TSimul] = m_RT_Data_Scenario_Zone.theta_iich_moins - 2;
            }
            else if (IndChaud[m_TSimul] == 0)
            {
                Theta_iich[m_TSimul] = m_RT_Data_Scenario_Zone.theta_iich_zero - 2;
            }
            else if (IndChaud[m_TSimul] == 1)
            {
                Theta_iich[m_TSimul] = m_RT_Data_Scenario_Zone.theta_iich_Plus - 2;
            }


            if (IndFroid[m_TSimul] == -1)
            {
                Theta_iifr[m_TSimul] = m_RT_Data_Scenario_Zone.theta_iifr_moins + 2;
            }
            else if (IndFroid[m_TSimul] == 0)
            {
                Theta_iifr[m_TSimul] = m_RT_Data_Scenario_Zone.theta_iifr_zero + 2;
            }
            else if (IndFroid[m_TSimul] == 1)
            {
                Theta_iifr[m_TSimul] = m_RT_Data_Scenario_Zone.theta_iifr_Plus + 2;
            }

        }

        /// <summary>
        /// Calcul des cles des répartitions des besoins d'ECS utilisé pour la conception des puisage.
        /// </summary>
        /// <param name="m">Index des mois.</param>
        /// <param name="s">Index des semaines.</param>
        /// <param name="j">Index des jours.</param>
        /// <param name="h">Index des heures.</param>
        protected void Calcul_Cle_Repartition_Horaire_Besoins_ECS(int m, int s, int j, int h)
        {
            // Plain product rather than ProdModified, e.g. 0.5 × 0.8 gives 0.4.
            ah[m_TSimul] = m_RT_Data_Scenario_Zone.IndECSJourHeure[j, h] * m_RT_Data_Scenario_Zone.IndECSMoisSemaine[m, s];
        }

        /// <summary>
        /// Lit le profil d'auto-consommation pour le scénario mobilier d'usage (pour indexation par zone).
        /// </summary>
        private void readProfilAutoConsoUsageMobilier()
        {
        }

        /// <summary>
        /// Un produit modifié, pour le calcul de certains indicateurs.
        /// </summary>
        /// <param name="a_Arg1">X.</param>
        /// <param name="a_Arg2">Y.</param>
        /// <returns>0 or 1 or -1.</returns>
        protected float ProdModified(float a_Arg1, float a_Arg2)
        {
            // -1 dominates: any -1 gives -1, only two 1s give 1, and anything else gives 0.
            // Examples: (1, 1) gives 1, (1, 0.5) gives 0, (0, -1) gives -1. The result is always
            // -1, 0 or 1, so one setpoint branch in each Calcul_Temperatures_Consigne method
            // always assigns a value.
            if ((a_Arg1 == -1) || (a_Arg2 == -1))
            {
                return -1;
            }
            if ((a_Arg1 == 1) && (a_Arg2 == 1))
            {
                return 1;
            }
            return 0;
        }
    }
}
