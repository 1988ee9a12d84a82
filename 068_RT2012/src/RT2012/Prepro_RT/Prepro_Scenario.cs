/*
 * Builds hourly occupancy, setpoint, internal gain, humidity, ventilation, lighting and hot-water
 * profiles for a zone, and writes them into the typology object that a subclass supplies.
 * Convert_Data_Typologie is the entry point. It picks a setpoint rule and a month rule, allocates
 * one slot per simulated hour, and then calls CalculScenario. CalculScenario loads the scenario
 * matrices, computes the per-local ratios and starts the clock loop. Each time the clock raises
 * its new-hour event, the handler derives month, week, day and hour indices and runs the hourly
 * steps in a fixed order; occupancy comes first because later steps read its per-local counts.
 * Clean then drops the group arrays and the scenario data.
 */
using System;
using System.Linq;

using COMETH.Moteur;
using RT2012.Entree.Ein;
using COMETH;

namespace RT2012.Prepro_RT
{
    /// <summary>
    /// Subclasses supply the typology, the XML loading, the per-local ratios and factors, and the
    /// lift occupancy; the base class drives the hourly loop that uses them.
    /// </summary>
    abstract class Prepro_Scenario : COMETH_Objet
    {
        /// <summary>
        /// Signature shared by the three setpoint rules below; its arguments are zero-based month,
        /// week-in-month, day-of-week and hour indices.
        /// </summary>
        protected delegate void D_Calcul_Temperatures_Consigne(int m, int s, int j, int h);
        /// <summary>
        /// Returns a 1-based month number; the handler subtracts 1 to index the month rows of the
        /// scenario matrices.
        /// </summary>
        protected delegate int D_Get_Mois();
        protected double mAzone = 0;
        protected float[] mRat_gr = null;
        protected string mFullPathScenario = null;
        protected Extensions.Enums.E_Mode_de_calcul mMode;
        protected Extensions.E_Type_Etude_Sensibilite mType_Etude_Sensibilite;
        /// <summary>
        /// Chosen from the calculation mode in Convert_Data_Typologie and null until then, so the
        /// hourly handler must not run before that method.
        /// </summary>
        protected D_Get_Mois Get_Mois = null;
        /// <summary>
        /// Chosen from the sensitivity study type: either the conventional rule, or setpoints
        /// shifted by 2 in the pessimistic or optimistic direction.
        /// </summary>
        protected D_Calcul_Temperatures_Consigne Calcul_Temperatures_Consigne = null;

        protected RT2012.Typologie.Typologie_Base m_Typologie = null;
        /// <summary>
        /// Scenario matrices for the zone, filled by From_Xml and possibly overridden in
        /// Load_Matrices_Conventionnelles; Clean sets it to null once the run ends.
        /// </summary>
        protected RT_Data_Scenario_Zone m_RT_Data_Scenario_Zone = null;

        /// <summary>
        /// Index of the current simulated hour, refreshed from the clock at the start of each
        /// handler call; every hourly array is written at this index.
        /// </summary>
        protected int m_TSimul = 0;

        /// <summary>
        /// Occupants per local and per hour, as [local, hour]; written by Calcul_nbOccZone and read
        /// by the humidity and internal gain steps in the same hour.
        /// </summary>
        protected float[,] mNbOccLocal = null;

        /// <summary>
        /// Float copy of the zone area that the process gain and moisture sums multiply by.
        /// </summary>
        protected float m_Azone = 0;
        /// <summary>
        /// Per-local factor that the occupancy rates scale, filled by Calcul_Al_Nadeq. Its length
        /// sets how many locals the occupancy sums visit, so it must not exceed
        /// Scenario_Local_Collection.Count.
        /// </summary>
        protected float[] m_Al_Nadeq = null;
        // Rapport de la surface globale de la zone climatique du GR sur la Surface globale des zones climatiques
        protected float[] m_Rat_gr = null;
        protected double[] m_Rat_l = null;

        /// <summary>
        /// Weeks in each month, 52 in total. A month holds 4 or 5 weeks, which matches the five
        /// week columns of the month-week matrices.
        /// </summary>
        protected int[] m_Semaine_Par_Mois = new int[] { 4, 4, 5, 4, 5, 4, 4, 5, 4, 4, 5, 4 };

        /// <summary>
        /// Current month as the handler walks the year. Its integer value is used as a 1-based
        /// month: the table lookup subtracts 1, and values above 12 wrap back to Janvier.
        /// </summary>
        protected Extensions.RT_Mois m_Numero_Mois_Legal = Extensions.RT_Mois.Janvier;
        protected int m_Numero_Semaine_Mois = 1;

        /// <summary>
        /// Month-week and day-hour terms that ProdModified combines into IndOccGpm. Each is 1 or
        /// -1, except that Ps can take the raw hourly occupancy in the case handled in
        /// IndicateurOccupationGpm.
        /// </summary>
        protected float m_Pa_OccGpm = 0f;
        protected float m_Ps_OccGpm = 0f;

        /// <summary>
        /// Per-group, per-hour gains stored as [group, hour], with one row per entry of m_Rat_gr;
        /// the zone totals are the sums over rows. Allocated in Convert_Data_Typologie and released
        /// by Clean.
        /// </summary>
        protected float[,] m_F_int_occ_rad_gr = null;
        protected float[,] m_F_int_occ_conv_gr = null;
        protected float[,] m_F_int_proc_rad_gr = null;
        protected float[,] m_F_int_proc_conv_gr = null;
        protected float[,] m_W_int_occ_gr = null;
        protected float[,] m_W_int_proc_gr = null;

        protected abstract RT2012.Typologie.Typologie_Base GetTypologie();
        protected abstract void Calcul_Rat_Loc(bool aIs_Rat_l, double[] aRat_l);
        protected abstract void Calcul_Al_Nadeq();
        protected abstract void From_Xml(string aFullPathScenario);
        protected abstract void CalculOccAscenseur(int m, int s, int j, int h);

        public int Index { get; set; }
        public string Name { get; set; }
        /// <summary>
        /// Like every property from here down except Typologie, this forwards to m_Typologie. It
        /// works only after GetTypologie has been assigned in Convert_Data_Typologie.
        /// </summary>
        public float[] RatLoc
        {
            get
            {
                return m_Typologie.RatLoc;
            }
            set
            {
                m_Typologie.RatLoc = value;
            }
        }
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

        protected int[] IndVentZone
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
        /// Gives direct access to the typology object itself, unlike the forwarding properties
        /// around it.
        /// </summary>
        protected RT2012.Typologie.Typologie_Base Typologie
        {
            get
            {
                return m_Typologie;
            }
            set
            {
                m_Typologie = value;
            }
        }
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
        /// Hourly hot-water distribution key, written by
        /// Calcul_Cle_Repartition_Horaire_Besoins_ECS.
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
        /// Set in CalculScenario as the sum of the weekly day-hour occupancy table.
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
        /// Order matters here. The setpoint delegate and the typology are set first. The hourly
        /// arrays are then allocated on the typology, so GetTypologie must return a non-null
        /// object. The month rule is chosen next, and only then does CalculScenario run the loop
        /// that fills the arrays.
        /// </summary>
        protected virtual void Convert_Data_Typologie(double aAzone, float[] aRat_gr, bool aIs_Rat_l, double[] aRat_l, string aFullPathScenario, Extensions.Enums.E_Mode_de_calcul aMode, Extensions.E_Type_Etude_Sensibilite aType_Etude_Sensibilite, bool aIs_Usage_Custom, Extensions.RT_Usage aUsage)
        {
            mAzone = aAzone;
            mRat_gr = aRat_gr;
            mFullPathScenario = aFullPathScenario;
            mMode = aMode;
            mType_Etude_Sensibilite = aType_Etude_Sensibilite;

            // Pessimistic and optimistic studies get the shifted setpoint rules; every other study
            // type uses the conventional one.
            if (aType_Etude_Sensibilite == Extensions.E_Type_Etude_Sensibilite.Impact_Scenario_Pessimiste)
            { Calcul_Temperatures_Consigne = Calcul_Temperatures_Consigne_Etude_Sensibilite_Pessimiste; }
            else if (aType_Etude_Sensibilite == Extensions.E_Type_Etude_Sensibilite.Impact_Scenario_Optimiste)
            { Calcul_Temperatures_Consigne = Calcul_Temperatures_Consigne_Etude_Sensibilite_Optimiste; }
            else
            { Calcul_Temperatures_Consigne = Calcul_Temperatures_Consigne_Conventionnelle; }

            m_Typologie = GetTypologie();

            m_RT_Data_Scenario_Zone = new RT_Data_Scenario_Zone();
            // One slot per simulated hour. The handler writes at index m_TSimul, so the clock must
            // keep T_Simul below Duree_Simul.
            int lDim_Vector = Cadenceur.Duree_Simul.Valeur;
            Theta_iich = new float[lDim_Vector];
            Theta_iifr = new float[lDim_Vector];
            Ind_vac = new float[lDim_Vector];
            Ind_vac_ECS = new float[lDim_Vector];
            NbOccZone = new float[lDim_Vector];
            ApportChaleurConvZone = new float[lDim_Vector];
            this.ApportChaleurRadZone = new float[lDim_Vector];
            this.Typologie.Consommation_autres_equipements = new double[lDim_Vector];
            this.ApportChaleurConvOccZone = new float[lDim_Vector];
            this.ApportChaleurRadOccZone = new float[lDim_Vector];
            this.ApportHumiditeOccZone = new float[lDim_Vector];
            this.ApportChaleurConvProcZone = new float[lDim_Vector];
            this.ApportChaleurRadProcZone = new float[lDim_Vector];
            this.ApportHumiditeProcZone = new float[lDim_Vector];
            this.IndVentZone = new int[lDim_Vector];
            this.IndEclairageZone = new float[lDim_Vector];
            this.IndOccZone = new float[lDim_Vector];
            this.IndChaud = new float[lDim_Vector];
            this.IndFroid = new float[lDim_Vector];
            this.ah = new double[lDim_Vector];
            IndOccGpm = new float[lDim_Vector];
            // Modes B, C, D and D_CE1 follow the calendar month tracked by the handler, while the
            // E modes use month 6. Any other mode throws, after the typology arrays have already
            // been allocated.
            if (aMode == Extensions.Enums.E_Mode_de_calcul.CalculB || aMode == Extensions.Enums.E_Mode_de_calcul.CalculC || aMode == Extensions.Enums.E_Mode_de_calcul.CalculD || aMode == Extensions.Enums.E_Mode_de_calcul.CalculD_CE1)
            { Get_Mois = Get_Mois_ThB_ThC; }
            else if (aMode == Extensions.Enums.E_Mode_de_calcul.CalculE_Ete || aMode == Extensions.Enums.E_Mode_de_calcul.CalculE_Hiver || aMode == Extensions.Enums.E_Mode_de_calcul.CalculE_CE1)
            { Get_Mois = Get_Mois_ThEB_ThEC; }
            else
            { throw new System.NotSupportedException("Mode de calcul non supporté"); }

            m_Azone = (float)aAzone;
            this.m_Rat_gr = aRat_gr;

            // One row per entry of aRat_gr; a null aRat_gr throws here when Length is read.
            this.m_F_int_occ_conv_gr = new float[this.m_Rat_gr.Length, lDim_Vector];
            this.m_F_int_occ_rad_gr = new float[this.m_Rat_gr.Length, lDim_Vector];
            this.m_F_int_proc_conv_gr = new float[this.m_Rat_gr.Length, lDim_Vector];
            this.m_F_int_proc_rad_gr = new float[this.m_Rat_gr.Length, lDim_Vector];
            this.m_W_int_occ_gr = new float[this.m_Rat_gr.Length, lDim_Vector];
            this.m_W_int_proc_gr = new float[this.m_Rat_gr.Length, lDim_Vector];

            // Clean runs only if CalculScenario returns normally. It drops the group arrays and
            // scenario data and leaves the results on the typology.
            CalculScenario(aIs_Usage_Custom, aUsage, aIs_Rat_l, aRat_l, aFullPathScenario);

            Clean();
        }

        private void CalculScenario(bool aIs_Usage_Custom, Extensions.RT_Usage aTypeScenario, bool aIs_Rat_l, double[] aRat_l, string aFullPathScenario)
        {
            // Loads and adjusts the scenario matrices before any ratio, count or hourly step reads
            // them.
            Load_Matrices_Conventionnelles(aIs_Usage_Custom, aTypeScenario, aFullPathScenario);
            // Clears the ratio array on the typology so that Calcul_Rat_Loc starts from null.
            RatLoc = null;
            Calcul_Rat_Loc(aIs_Rat_l, aRat_l);

            Calcul_Al_Nadeq();

            // Rows follow m_Al_Nadeq, so Calcul_Al_Nadeq must run first; columns match the length
            // of the hourly arrays.
            mNbOccLocal = new float[m_Al_Nadeq.Length, this.NbOccZone.Length];

            a = m_RT_Data_Scenario_Zone.ECS_L_Semaine_Unite;
            nu = m_RT_Data_Scenario_Zone.ECS_Nocc;


            theta_iich_Plus = m_RT_Data_Scenario_Zone.theta_iich_Plus;
            theta_iifr_Plus = m_RT_Data_Scenario_Zone.theta_iifr_Plus;

            // Each cell is cast to int before it is added, so fractions are dropped cell by cell.
            // For example, cells of 1, 1 and 0.5 give 2.
            Nb_occ_ref = 0;
            for (int j = 0; j < 7; ++j)
            {
                for (int h = 0; h < 24; ++h)
                {
                    Nb_occ_ref += (int)m_RT_Data_Scenario_Zone.OccZoneJourHeure[j, h];
                }
            }
            // Sized for 8760 hours (365 × 24), not Duree_Simul. Mobilite is indexed by m_TSimul,
            // so the run must stay within 8760 hours.
            NoccZones = new double[m_RT_Data_Scenario_Zone.Scenario_Local_Collection.Count, 8760];
            PlocZones = new double[m_RT_Data_Scenario_Zone.Scenario_Local_Collection.Count, 8760];
            Mobilite = new double[8760];

            // Runs last, once every array, ratio and reference value it reads is in place.
            RunSimu_Scenarii();
        }

        /// <summary>
        /// Loads the scenario XML first. For Ecole_Primaire and Bureaux in the D modes, it then
        /// overwrites the month-week indicators with fixed values, so the overrides replace
        /// whatever From_Xml put there.
        /// </summary>
        private void Load_Matrices_Conventionnelles(bool aIs_Usage_Custom, Extensions.RT_Usage aUsage ,string aFullPathScenario)
        {
            From_Xml(aFullPathScenario);

            if ((aUsage == Extensions.RT_Usage.Ecole_Primaire || aUsage == Extensions.RT_Usage.Bureaux) && (mMode == Extensions.Enums.E_Mode_de_calcul.CalculD || mMode == Extensions.Enums.E_Mode_de_calcul.CalculD_CE1))
            {
                for(int iMois = 0;  iMois < 12; iMois++)
                {
                    for (int iSemaine = 0; iSemaine < 5; iSemaine++)
                    {
                        this.m_RT_Data_Scenario_Zone.IndChaudMoisSemaine[iMois, iSemaine] = 1.0f;
                        this.m_RT_Data_Scenario_Zone.IndFroidMoisSemaine[iMois, iSemaine] = 1.0f;
                        this.m_RT_Data_Scenario_Zone.OccZoneMoisSemaine[iMois, iSemaine] = 1.0f;
                        this.m_RT_Data_Scenario_Zone.IndVentMoisSemaine[iMois, iSemaine] = 1;
                        this.m_RT_Data_Scenario_Zone.IndEclairageMoisSemaine[iMois, iSemaine] = 1.0f;

                        // The handler uses the 1-based month minus 1 as the row. This gives 0.95
                        // to months 4 to 9 and 1.05 to the other six.
                        if (iMois > 2 && iMois < 9)
                        {
                            this.m_RT_Data_Scenario_Zone.IndECSMoisSemaine[iMois, iSemaine] = 0.95f;
                        }
                        else
                        {
                            this.m_RT_Data_Scenario_Zone.IndECSMoisSemaine[iMois, iSemaine] = 1.05f;
                        }

                        // The local-level month-week rates are set to 1 as well, for every local
                        // in the collection.
                        foreach (RT_Data_Scenario_Local item in this.m_RT_Data_Scenario_Zone.Scenario_Local_Collection)
                        {
                            item.Ind_Qmax_proc_MoisSemaine[iMois, iSemaine] = 1.0f;
                            item.Ind_Wmax_proc_MoisSemaine[iMois, iSemaine] = 1.0f;
                            item.TxOccMoisSemaine[iMois, iSemaine] = 1.0f;
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Drives the hourly loop. The per-hour work happens in Prepro_Scenario_OnNewHour_Scenario,
        /// which is attached to the clock event only for the duration of the loop.
        /// </summary>
        public virtual void RunSimu_Scenarii()
        {
            Cadenceur.OnNewHour_Scenario += Prepro_Scenario_OnNewHour_Scenario;
            Cadenceur.Init_Scenario();
            // The month counter starts from the clock's initial month and the week counter from
            // the first week, on every run.
            m_Numero_Mois_Legal = Cadenceur.IMOIS.Valeur;
            m_Numero_Semaine_Mois = 1;

            // Advances the clock until it reports EOF. Nothing is computed in this loop itself;
            // the attached handler does the work.
            while (!Cadenceur.EOF)
            {
                Cadenceur.Get_Heure_Suivante_Scenario();
            }
            // Detaching here stops the handler from staying subscribed to the clock after this
            // run.
            Cadenceur.OnNewHour_Scenario -= Prepro_Scenario_OnNewHour_Scenario;
        }
        /// <summary>
        /// After this call, the hourly handler and the calculation methods can no longer run, since
        /// they dereference the scenario data and group arrays. The results stay on the typology.
        /// </summary>
        protected void Clean()
        {
            m_F_int_occ_conv_gr = null;
            m_F_int_occ_rad_gr = null;
            m_F_int_proc_conv_gr = null;
            m_F_int_proc_rad_gr = null;
            m_W_int_occ_gr = null;
            m_W_int_proc_gr = null;
            m_RT_Data_Scenario_Zone = null;
        }

        /// <summary>
        /// Per-hour step. It updates the week and month counters, then fills index m_TSimul of
        /// every hourly profile.
        /// </summary>
        protected void Prepro_Scenario_OnNewHour_Scenario(object sender, EventArgs aArg)
        {
            int imois = 0;
            int isemaine = 0;
            int ijour = 0;
            int iheure = 0;

            m_TSimul = Cadenceur.T_Simul.Valeur;
            iheure = Cadenceur.Heure_Legal.Valeur;
            // Jsem_Legal is 1-based, so subtracting 1 gives the day row, 0 to 6, of the day-hour
            // tables.
            ijour = (int)Cadenceur.Jsem_Legal.Valeur - 1;
            int iheureLocal = Cadenceur.Heure_Locale_Semaine.Valeur;
            // Hour 0 of day 0 starts a new week. For example, in a 4-week month at week 4, the
            // counter becomes 5, exceeds 4, drops back to 1, and the month advances; after month
            // 12 it wraps to Janvier.
            if (iheure == 0 && ijour == 0)
            {
                m_Numero_Semaine_Mois = m_Numero_Semaine_Mois + 1;
                if (m_Numero_Semaine_Mois > m_Semaine_Par_Mois[(int)m_Numero_Mois_Legal - 1])
                {
                    m_Numero_Semaine_Mois = m_Numero_Semaine_Mois - m_Semaine_Par_Mois[(int)m_Numero_Mois_Legal - 1];
                    m_Numero_Mois_Legal = m_Numero_Mois_Legal + 1;
                    if ((int)m_Numero_Mois_Legal > 12)
                        m_Numero_Mois_Legal = Extensions.RT_Mois.Janvier;
                }
            }


            // Zero-based indices: month 0 to 11 (always 5 in the E modes) and week 0 to 4.
            imois = Get_Mois() - 1;
            isemaine = m_Numero_Semaine_Mois - 1;

            // Calcul_nbOccZone must run first, because the humidity and internal gain steps read
            // this hour's mNbOccLocal. The setpoint step goes through the delegate chosen in
            // Convert_Data_Typologie.
            Calcul_nbOccZone(imois, isemaine, ijour, iheure);
            Calcul_Temperatures_Consigne(imois, isemaine, ijour, iheure);
            Calcul_Apport_Humidite(imois, isemaine, ijour, iheure);
            Calcul_Apports_Internes(imois, isemaine, ijour, iheure);
            IndicateurVentilation(imois, isemaine, ijour, iheure);
            IndicateurEclairage(imois, isemaine, ijour, iheure);
            IndicateurOccupation(imois, isemaine, ijour, iheure);
            IndicateurOccupationGpm(imois, isemaine, ijour, iheure);

            Calcul_Cle_Repartition_Horaire_Besoins_ECS(imois, isemaine, ijour, iheure);
        }

        /// <summary>
        /// Always returns 6, so the E modes read every hour from the sixth month row whatever the
        /// calendar date.
        /// </summary>
        protected int Get_Mois_ThEB_ThEC()
        {
            return 6;
        }
        /// <summary>
        /// Returns the calendar month tracked by the handler's week counter.
        /// </summary>
        protected int Get_Mois_ThB_ThC()
        {
            return (int)m_Numero_Mois_Legal;
        }


        /// <summary>
        /// Fills the zone occupant count, the vacancy indicators and the mobility for this hour.
        /// The zone rate is the product of the month-week and day-hour occupancy.
        /// </summary>
        protected void Calcul_nbOccZone(int m, int s, int j, int h)
        {
            float TxOccSemGnmF = m_RT_Data_Scenario_Zone.OccZoneMoisSemaine[m, s] * m_RT_Data_Scenario_Zone.OccZoneJourHeure[j, h];
            Ind_vac[m_TSimul] = m_RT_Data_Scenario_Zone.OccZoneMoisSemaine[m, s];
            Ind_vac_ECS[m_TSimul] = m_RT_Data_Scenario_Zone.IndECSMoisSemaine[m, s];
            NbOccZone[m_TSimul] = 0.0f;

            // Per-local counts are added only when the zone rate is exactly 1. Otherwise NbOccZone
            // stays 0 and mNbOccLocal keeps what it already holds for this hour, which is zero
            // from allocation. Example: Al_Nadeq of [10, 4] with local rates 0.5 and 1 gives 5 + 4
            // = 9.
            if (TxOccSemGnmF == 1.0f)
            {
                for (int i = 0; i < m_Al_Nadeq.Length; i++)
                {
                    RT_Data_Scenario_Local item = m_RT_Data_Scenario_Zone.Scenario_Local_Collection[i];
                    NbOccZone[m_TSimul] += m_Al_Nadeq[i] * TxOccSemGnmF * item.TxOccMoisSemaine[m, s] * item.TxOccJourHeure[j, h];
                    mNbOccLocal[i, m_TSimul] = m_Al_Nadeq[i] * TxOccSemGnmF * item.TxOccMoisSemaine[m, s] * item.TxOccJourHeure[j, h];
                }
                // Called only in fully occupied hours, after mNbOccLocal has been filled for this
                // hour.
                CalculOccAscenseur(m, s, j, h);
            }

            Mobilite[m_TSimul] = m_RT_Data_Scenario_Zone.MobZoneMoisSemaine[m, s] * m_RT_Data_Scenario_Zone.MobZoneJourHeure[j, h];
        }

        protected void IndicateurEclairage(int m, int s, int j, int h)
        {
            IndEclairageZone[m_TSimul] = (m_RT_Data_Scenario_Zone.IndEclairageMoisSemaine[m, s] * m_RT_Data_Scenario_Zone.IndEclairageJourHeure[j, h]);
        }

        protected void IndicateurOccupation(int m, int s, int j, int h)
        {
            IndOccZone[m_TSimul] = m_RT_Data_Scenario_Zone.OccZoneMoisSemaine[m, s] * m_RT_Data_Scenario_Zone.OccZoneJourHeure[j, h];
        }

        /// <summary>
        /// Combines month-week and day-hour occupancy into -1, 0 or 1 through ProdModified.
        /// </summary>
        protected void IndicateurOccupationGpm(int m, int s, int j, int h)
        {
            if (m_RT_Data_Scenario_Zone.OccZoneMoisSemaine[m, s] == 1)
                m_Pa_OccGpm = 1;
            else
                m_Pa_OccGpm = -1;

            if (m_RT_Data_Scenario_Zone.OccZoneJourHeure[j, h] == 1)
                m_Ps_OccGpm = 1;
            else
                m_Ps_OccGpm = -1;

            // Scans hours 7 to 22 for an end of occupancy at i (hour i-1 is 1, hour i is 0) and a
            // start after k (hour k is 0, hour k+1 is 1). If such a pair exists with k ≥ i, Ps
            // becomes the raw occupancy of hour h, for every h of that day. Example: occupancy
            // 8–11 and 14–17 gives i = 12 and k = 13, so at h = 12 or h = 3 Ps is 0 instead of -1,
            // and with Pa = 1 the result is 0.
            for (int i = 7; i <= 22; i++)
            {
                if (m_RT_Data_Scenario_Zone.OccZoneJourHeure[j, i] == 0 && m_RT_Data_Scenario_Zone.OccZoneJourHeure[j, i - 1] == 1)
                {
                    for (int k = 7; k <= 22; k++)
                    {
                        if (m_RT_Data_Scenario_Zone.OccZoneJourHeure[j, k] == 0 && m_RT_Data_Scenario_Zone.OccZoneJourHeure[j, k + 1] == 1)
                        {
                            for (int l = i; l <= k; l++)
                            {
                                m_Ps_OccGpm = m_RT_Data_Scenario_Zone.OccZoneJourHeure[j, h];
                            }
                        }
                    }

                }
            }
            IndOccGpm[m_TSimul] = ProdModified(m_Pa_OccGpm, m_Ps_OccGpm);

        }

        /// <summary>
        /// Ventilation indicator is the product of the month-week and day-hour factors, stored as
        /// an integer per hour.
        /// </summary>
        protected void IndicateurVentilation(int m, int s, int j, int h)
        {
            IndVentZone[m_TSimul] = m_RT_Data_Scenario_Zone.IndVentMoisSemaine[m, s] * m_RT_Data_Scenario_Zone.IndVentJourHeure[j, h];
        }



        /// <summary>
        /// Occupant moisture follows this hour's per-local occupant counts. Process moisture
        /// follows each local's area share and indicators.
        /// </summary>
        protected void Calcul_Apport_Humidite(int m, int s, int j, int h)
        {
            float Nb_Occ_Ad = 0f;

            for (int i = 0; i < this.mNbOccLocal.GetLength(0); i++)
            {
                RT_Data_Scenario_Local item = m_RT_Data_Scenario_Zone.Scenario_Local_Collection[i];
                Nb_Occ_Ad += item.Wmax_occ * this.mNbOccLocal[i, m_TSimul];
            }



            ApportHumiditeOccZone[m_TSimul] = 0f;
            ApportHumiditeProcZone[m_TSimul] = 0f;

            // Split over groups by m_Rat_gr; if the ratios sum to 1, the zone total is the local
            // sum divided by 3600. Example: a sum of 7200 with ratios 0.5 and 0.5 gives 3600 per
            // group and a zone total of 2.
            for (int z = 0; z < m_Rat_gr.Length; z++)
            {
                this.m_W_int_occ_gr[z, m_TSimul] = m_Rat_gr[z] * Nb_Occ_Ad;
                ApportHumiditeOccZone[m_TSimul] += this.m_W_int_occ_gr[z, m_TSimul] / 3600;
            }

            Nb_Occ_Ad = 0;
            // Process moisture does not depend on occupancy. It scales each local's maximum by the
            // zone area and that local's RatLoc share, so RatLoc needs an entry for every local in
            // the collection.
            for (int i = 0; i < m_RT_Data_Scenario_Zone.Scenario_Local_Collection.Count; ++i)
            {
                Nb_Occ_Ad += m_RT_Data_Scenario_Zone.Scenario_Local_Collection[i].Wmax_proc * m_Azone * RatLoc[i] * m_RT_Data_Scenario_Zone.Scenario_Local_Collection[i].Ind_Wmax_proc_MoisSemaine[m, s] * m_RT_Data_Scenario_Zone.Scenario_Local_Collection[i].Ind_Wmax_proc_JourHeure[j, h];
            }

            for (int z = 0; z < m_Rat_gr.Length; z++)
            {
                m_W_int_proc_gr[z, m_TSimul] = m_Rat_gr[z] * Nb_Occ_Ad;
                this.ApportHumiditeProcZone[m_TSimul] += this.m_W_int_proc_gr[z, m_TSimul] / 3600;
            }
        }

        /// <summary>
        /// Same structure as the humidity step but for heat, and without the division by 3600. Each
        /// group's gain is split half convective and half radiative.
        /// </summary>
        protected virtual void Calcul_Apports_Internes(int m, int s, int j, int h)
        {
            float Nb_Occ_Ad = 0f;

            for (int i = 0; i < this.mNbOccLocal.GetLength(0); i++)
            {
                var item = m_RT_Data_Scenario_Zone.Scenario_Local_Collection[i];
                Nb_Occ_Ad += item.Qmax_occ * this.mNbOccLocal[i, m_TSimul];
            }

            ApportChaleurConvZone[m_TSimul] = 0f;
            ApportChaleurRadZone[m_TSimul] = 0f;
            ApportChaleurConvOccZone[m_TSimul] = 0f;
            ApportChaleurRadOccZone[m_TSimul] = 0f;
            ApportChaleurConvProcZone[m_TSimul] = 0f;
            ApportChaleurRadProcZone[m_TSimul] = 0f;

            // Example: an Nb_Occ_Ad of 200 with ratios 0.6 and 0.4 gives 60 and 40 in each half,
            // so the zone gets 100 convective and 100 radiative.
            for (int z = 0; z < m_Rat_gr.Length; z++)
            {
                this.m_F_int_occ_conv_gr[z, m_TSimul] = m_Rat_gr[z] * Nb_Occ_Ad * 0.5f;
                this.m_F_int_occ_rad_gr[z, m_TSimul] = m_Rat_gr[z] * Nb_Occ_Ad * 0.5f;
                ApportChaleurConvOccZone[m_TSimul] += this.m_F_int_occ_conv_gr[z, m_TSimul];
                ApportChaleurRadOccZone[m_TSimul] += this.m_F_int_occ_rad_gr[z, m_TSimul];

                ApportChaleurConvZone[m_TSimul] += this.m_F_int_occ_conv_gr[z, m_TSimul];
                ApportChaleurRadZone[m_TSimul] += this.m_F_int_occ_rad_gr[z, m_TSimul];
            }


            Nb_Occ_Ad = 0;

            // Process heat, like process moisture, scales each local's maximum by the zone area,
            // its RatLoc share and its month-week and day-hour indicators.
            for (int i = 0; i < m_RT_Data_Scenario_Zone.Scenario_Local_Collection.Count; i++)
            {
                float somme = m_RT_Data_Scenario_Zone.Scenario_Local_Collection[i].Qmax_proc * m_Azone * RatLoc[i] * m_RT_Data_Scenario_Zone.Scenario_Local_Collection[i].Ind_Qmax_proc_MoisSemaine[m, s] * m_RT_Data_Scenario_Zone.Scenario_Local_Collection[i].Ind_Qmax_proc_JourHeure[j, h];
                Nb_Occ_Ad = Nb_Occ_Ad + somme;
            }

            for (int z = 0; z < m_Rat_gr.Length; z++)
            {

                this.m_F_int_proc_conv_gr[z, m_TSimul] = m_Rat_gr[z] * Nb_Occ_Ad * 0.5f;
                this.m_F_int_proc_rad_gr[z, m_TSimul] = m_Rat_gr[z] * Nb_Occ_Ad * 0.5f;
                ApportChaleurConvProcZone[m_TSimul] += this.m_F_int_proc_conv_gr[z, m_TSimul];
                ApportChaleurRadProcZone[m_TSimul] += this.m_F_int_proc_rad_gr[z, m_TSimul];

                // The zone totals, reset to 0 above for this hour, collect both the occupant part
                // and the process part.
                ApportChaleurConvZone[m_TSimul] += this.m_F_int_proc_conv_gr[z, m_TSimul];
                ApportChaleurRadZone[m_TSimul] += this.m_F_int_proc_rad_gr[z, m_TSimul];

            }
        }

        /// <summary>
        /// ProdModified returns only -1, 0 or 1, so exactly one setpoint branch runs per hour.
        /// Example: a month-week value of 1 and a day-hour value of 0 give 0, which selects
        /// theta_iich_zero.
        /// </summary>
        protected void Calcul_Temperatures_Consigne_Conventionnelle(int m, int s, int j, int h)
        {
            IndChaud[m_TSimul] = ProdModified(m_RT_Data_Scenario_Zone.IndChaudMoisSemaine[m, s], m_RT_Data_Scenario_Zone.IndChaudJourHeure[j, h]);
            IndFroid[m_TSimul] = ProdModified(m_RT_Data_Scenario_Zone.IndFroidMoisSemaine[m, s], m_RT_Data_Scenario_Zone.IndFroidJourHeure[j, h]);
            if (IndChaud[m_TSimul] == -1)
                Theta_iich[m_TSimul] = m_RT_Data_Scenario_Zone.theta_iich_moins;
            else
                if (IndChaud[m_TSimul] == 0)
                Theta_iich[m_TSimul] = m_RT_Data_Scenario_Zone.theta_iich_zero;
            else
                if (IndChaud[m_TSimul] == 1)
                Theta_iich[m_TSimul] = m_RT_Data_Scenario_Zone.theta_iich_Plus;

            if (IndFroid[m_TSimul] == -1)
                Theta_iifr[m_TSimul] = m_RT_Data_Scenario_Zone.theta_iifr_moins;
            else
                if (IndFroid[m_TSimul] == 0)
                Theta_iifr[m_TSimul] = m_RT_Data_Scenario_Zone.theta_iifr_zero;
            else
                if (IndFroid[m_TSimul] == 1)
                Theta_iifr[m_TSimul] = m_RT_Data_Scenario_Zone.theta_iifr_Plus;
        }

        /// <summary>
        /// Same selection as the conventional rule, with the heating setpoints raised by 2 and the
        /// cooling setpoints lowered by 2.
        /// </summary>
        protected void Calcul_Temperatures_Consigne_Etude_Sensibilite_Pessimiste(int m, int s, int j, int h)
        {
            IndChaud[m_TSimul] = ProdModified(m_RT_Data_Scenario_Zone.IndChaudMoisSemaine[m, s], m_RT_Data_Scenario_Zone.IndChaudJourHeure[j, h]);
            IndFroid[m_TSimul] = ProdModified(m_RT_Data_Scenario_Zone.IndFroidMoisSemaine[m, s], m_RT_Data_Scenario_Zone.IndFroidJourHeure[j, h]);
            if (IndChaud[m_TSimul] == -1)
                Theta_iich[m_TSimul] = m_RT_Data_Scenario_Zone.theta_iich_moins + 2;
            else
                if (IndChaud[m_TSimul] == 0)
                Theta_iich[m_TSimul] = m_RT_Data_Scenario_Zone.theta_iich_zero + 2;
            else
                if (IndChaud[m_TSimul] == 1)
                Theta_iich[m_TSimul] = m_RT_Data_Scenario_Zone.theta_iich_Plus + 2;

            if (IndFroid[m_TSimul] == -1)
                Theta_iifr[m_TSimul] = m_RT_Data_Scenario_Zone.theta_iifr_moins - 2;
            else
                if (IndFroid[m_TSimul] == 0)
                Theta_iifr[m_TSimul] = m_RT_Data_Scenario_Zone.theta_iifr_zero - 2;
            else
                if (IndFroid[m_TSimul] == 1)
                Theta_iifr[m_TSimul] = m_RT_Data_Scenario_Zone.theta_iifr_Plus - 2;
        }

        /// <summary>
        /// Mirror of the pessimistic rule: the heating setpoints are lowered by 2 and the cooling
        /// setpoints raised by 2.
        /// </summary>
        protected void Calcul_Temperatures_Consigne_Etude_Sensibilite_Optimiste(int m, int s, int j, int h)
        {
            IndChaud[m_TSimul] = ProdModified(m_RT_Data_Scenario_Zone.IndChaudMoisSemaine[m, s], m_RT_Data_Scenario_Zone.IndChaudJourHeure[j, h]);
            IndFroid[m_TSimul] = ProdModified(m_RT_Data_Scenario_Zone.IndFroidMoisSemaine[m, s], m_RT_Data_Scenario_Zone.IndFroidJourHeure[j, h]);
            if (IndChaud[m_TSimul] == -1)
                Theta_iich[m_TSimul] = m_RT_Data_Scenario_Zone.theta_iich_moins - 2;
            else
                if (IndChaud[m_TSimul] == 0)
                Theta_iich[m_TSimul] = m_RT_Data_Scenario_Zone.theta_iich_zero - 2;
            else
                if (IndChaud[m_TSimul] == 1)
                Theta_iich[m_TSimul] = m_RT_Data_Scenario_Zone.theta_iich_Plus - 2;

            if (IndFroid[m_TSimul] == -1)
                Theta_iifr[m_TSimul] = m_RT_Data_Scenario_Zone.theta_iifr_moins + 2;
            else
                if (IndFroid[m_TSimul] == 0)
                Theta_iifr[m_TSimul] = m_RT_Data_Scenario_Zone.theta_iifr_zero + 2;
            else
                if (IndFroid[m_TSimul] == 1)
                Theta_iifr[m_TSimul] = m_RT_Data_Scenario_Zone.theta_iifr_Plus + 2;
        }

        /// <summary>
        /// Example: a day-hour value of 0.2 and a month-week value of 1.05 give 0.21. In the D-mode
        /// overrides, the month-week factor is 0.95 or 1.05.
        /// </summary>
        protected void Calcul_Cle_Repartition_Horaire_Besoins_ECS(int m, int s, int j, int h)
        {
            ah[m_TSimul] = m_RT_Data_Scenario_Zone.IndECSJourHeure[j, h] * m_RT_Data_Scenario_Zone.IndECSMoisSemaine[m, s];
        }

        private void readProfilAutoConsoUsageMobilier()
        {

        }


        /// <summary>
        /// A -1 in either argument gives -1, and two exact 1s give 1. Everything else, including
        /// pairs such as 0.5 and 1, gives 0.
        /// </summary>
        protected float ProdModified(float a_Arg1, float a_Arg2)
        {
            if (a_Arg1 == -1 || a_Arg2 == -1)
                return -1;
            else if (a_Arg1 == 1.0f && a_Arg2 == 1.0f)
                return 1;
            else
                return 0;
        }
    }
}
