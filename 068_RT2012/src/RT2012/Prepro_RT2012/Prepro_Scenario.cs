using System;
using System.Linq;
using COMETH.Moteur.Cadenceur;
using RT2012.Extensions;
using COMETH.Moteur.Constantes;
using RT2012.Prepro_RT2012;
using RT2012.Typologie;
using System.Xml;
using System.Xml.Linq;
using RT2012.Entree.Eex;
using RT2012.Entree.Ein;
using System.Globalization;
using RT2012.Properties;
using RT2012.Extensions.Enums;

namespace RT2012.Prepro_RT2012
{
    /// <summary>
    /// Cette classe calcule les apports internes d'une zone (en provenance des occupants et des process) 
    /// et adapte les températures de consigne au contenu du scénario
    /// </summary>
    /// <remarks> Renvoie des paramètres par usage (zone)</remarks>
    internal static class Prepro_Scenario
    {        
    
        // Listes des variables d'entrée pour les calculs conventionnels 

        private static int m_TSimul = 0;
        /// <summary>
        /// Number of hourly slots each scenario array gets, read from the cadenceur's Duree_Simul
        /// in Convert_Data_Typologie; every T_Simul seen by the hourly handler indexes these arrays
        /// directly, so it must fall between 0 and m_DureeSimul - 1.
        /// </summary>
        private static int m_DureeSimul = 0;
        /// <summary>
        /// One weight per local, returned by the typology's Calcul_Al_Nadeq; Calcul_nbOccZone
        /// multiplies it by the occupancy rates, and its length sets the first dimension of
        /// mNbOccLocal, so it must not exceed the number of locals in the loaded scenario.
        /// </summary>
        private static float[] m_Al_Nadeq = null;
        /// <summary>
        /// Weeks given to each month of the regulatory year, first month first; the twelve entries
        /// add up to 52, so the month counter in the hourly handler completes one cycle every 52
        /// weeks. Example: the start of the fifth week in the first month moves the counter to the
        /// second month.
        /// </summary>
        private static int[] m_Semaine_Par_Mois = { 4, 4, 5, 4, 5, 4, 4, 5, 4, 4, 5, 4 };
        // On initialise à 1, pour prévoir les cas des pays non francophones 
        // où le début de l'année réglementaire ne correspond pas à janvier
        private static RT_Mois m_Numero_Mois_Legal = RT_Mois.Jan;
        /// <summary>
        /// 1-based week within the current regulatory month; the hourly handler subtracts 1 before
        /// using it as the week column of the month-week matrices, so it stays between 1 and the
        /// month's entry in m_Semaine_Par_Mois.
        /// </summary>
        private static int m_Numero_Semaine_Mois = 1;

        #region Type de variables 

        // déléguées pour la partie du scénario dépendant du mode de calcul

        private delegate int D_Get_Mois();
        /// <summary>
        /// Signature shared by the three setpoint strategies; the four indexes are month row, week
        /// column, day row and hour column, all 0-based.
        /// </summary>
        private delegate void D_Calcul_Temperatures_Consigne(int m, int s, int j, int h);

        #endregion

        #region Variables pour choisir le mode de calcul

        // Propriété permettant de savoir si les variables ont déjà été lues ou pas 

        private static bool mIs_Rat_l = false;
        /// <summary>
        /// Cache keys compared by CanConvert: they hold the arguments of the last conversion that
        /// recomputed the typology, while the m_ fields further down are the working copies read by
        /// the hourly methods.
        /// </summary>
        private static double[] mRat_l = null;
        private static bool mIs_Usage_Custom = false;
        private static int mNB_Logement = 0;
        private static RT2012.Extensions.RT_Usage mUsage;
        private static double mAzone = 0;
        /// <summary>
        /// Set to null at the start of each recomputation and restored only after Clean, so if the
        /// calculation throws midway, the next CanConvert sees null and forces a full
        /// recomputation.
        /// </summary>
        private static float[] mRat_gr = null;
        private static string mFullPathScenario;
        /// <summary>
        /// Last calculation mode; CanConvert only compares it by family, Th_B and Th_C on one side,
        /// Th_EB, Th_EC and Tic_ref on the other.
        /// </summary>
        private static E_Mode_de_calcul mMode;
        private static E_Type_Etude_Sensibilite mType_Etude_Sensibilite;

        // déléguées pour la partie du scénario dépendant du mode de calcul

        private static D_Get_Mois Get_Mois = null;
        /// <summary>
        /// Setpoint strategy chosen from the sensitivity study type: conventional, pessimistic or
        /// optimistic.
        /// </summary>
        private static D_Calcul_Temperatures_Consigne Calcul_Temperatures_Consigne = null;

        /// <summary>
        /// Typology built by Fabrique_Typologie for the usage; the forwarding properties below read
        /// and write its members, and it is what Convert_Data_Typologie returns, on a cache hit as
        /// well.
        /// </summary>
        private static RT2012.Typologie.Typologie_Base m_Typologie;

        /// <summary>
        /// Scenario loaded from XML by From_Xml for the current computation; Clean sets it back to
        /// null afterwards, so the hourly methods can only run inside CalculScenario.
        /// </summary>
        private static RT_Data_Scenario_Zone m_RT_Data_Scenario_Zone;


        // Définition des pa et ps
        private static float m_Pa_OccGpm = 0;
        /// <summary>
        /// Month-week and day-hour signals for the kitchen occupancy indicator, recomputed every
        /// hour by IndicateurOccupationGpm; they are kept as fields but only mean something during
        /// that call.
        /// </summary>
        private static float m_Ps_OccGpm = 0;

        // Définition des ind_vac et NbOcc

        private static float[] m_Rat_Loc = null;
        /// <summary>
        /// Occupants per local (rows) and per hour (columns), filled by Calcul_nbOccZone and read
        /// in the same tick by Calcul_Apport_Humidite and Calcul_Apports_Internes; hours without
        /// full occupation keep the zero from allocation.
        /// </summary>
        private static float[,] mNbOccLocal = null;
        /// <summary>
        /// Working copies of the conversion arguments, used by the hourly computation; the area is
        /// narrowed to float.
        /// </summary>
        private static float m_Azone = 0;
        private static float[] m_Rat_gr = null;
        private static bool m_Is_Rat_l = false;
        private static double[] m_Rat_l = null;

        // Définition des Fint_conv_gr et Fint_rad_gr

        private static float[,] m_F_int_occ_rad_gr = null;
        /// <summary>
        /// Per-group convective and radiative gains for occupants and processes, shaped [groups,
        /// hours]; only their hourly sums reach the typology, and Clean drops these arrays
        /// afterwards.
        /// </summary>
        private static float[,] m_F_int_occ_conv_gr = null;
        private static float[,] m_F_int_proc_rad_gr = null;
        private static float[,] m_F_int_proc_conv_gr = null;

        // Définition des W_int_gr

        private static float[,] m_W_int_occ_gr = null;
        /// <summary>
        /// Per-group moisture gains, with the same shape and lifetime as the heat arrays above.
        /// </summary>
        private static float[,] m_W_int_proc_gr = null;

               

        /// <summary>
        /// This property and every one below it forward to the member of the same name on
        /// m_Typologie, so they can only be used after lFabrique.Create has set m_Typologie; before
        /// that, any access throws NullReferenceException.
        /// </summary>
        private static float theta_iich_Plus
        {
            get { return m_Typologie.theta_iich_Plus; }
            set { m_Typologie.theta_iich_Plus = value; }
        }

        private static float theta_iifr_Plus
        {
            get { return m_Typologie.theta_iifr_Plus; }
            set { m_Typologie.theta_iifr_Plus = value; }
        }


        // Matrice de températures de consigne de chauffage et de refroidissement

        // A recalculer à chaque pas de temps
        private static float[] Theta_iich
        {
            // Heating setpoint per hour, written by whichever setpoint strategy is held in
            // Calcul_Temperatures_Consigne.
            get { return m_Typologie.Theta_iich; }
            set { m_Typologie.Theta_iich = value; }
        }

        private static float[] Theta_iifr
        {
            get { return m_Typologie.Theta_iifr; }
            set { m_Typologie.Theta_iifr = value; }
        }

        // Occupants supplémentaires pour les apports internes
        private static float[] NbOccZone
        {
            // Zone occupant count per hour; its length equals m_DureeSimul and sets the second
            // dimension of mNbOccLocal.
            get { return m_Typologie.NbOccZone; }
            set { m_Typologie.NbOccZone = value; }
        }


        private static float[] ApportChaleurConvZone
        {
            // Total convective gain per hour, occupants plus processes, built up by
            // Calcul_Apports_Internes.
            get { return m_Typologie.ApportChaleurConvZone; }
            set { m_Typologie.ApportChaleurConvZone = value; }
        }

        private static float[] ApportChaleurRadZone
        {
            get { return m_Typologie.ApportChaleurRadZone; }
            set { m_Typologie.ApportChaleurRadZone = value; }
        }

        private static float[] ApportChaleurConvOccZone
        {
            get { return m_Typologie.ApportChaleurConvOccZone; }
            set { m_Typologie.ApportChaleurConvOccZone = value; }
        }

        private static float[] ApportChaleurRadOccZone
        {
            get { return m_Typologie.ApportChaleurRadOccZone; }
            set { m_Typologie.ApportChaleurRadOccZone = value; }
        }

        private static float[] ApportHumiditeOccZone
        {
            get { return m_Typologie.ApportHumiditeOccZone; }
            set { m_Typologie.ApportHumiditeOccZone = value; }
        }


        private static float[] ApportChaleurConvProcZone
        {
            get { return m_Typologie.ApportChaleurConvProcZone; }
            set { m_Typologie.ApportChaleurConvProcZone = value; }
        }

        private static float[] ApportChaleurRadProcZone
        {
            get { return m_Typologie.ApportChaleurRadProcZone; }
            set { m_Typologie.ApportChaleurRadProcZone = value; }
        }

        private static float[] ApportHumiditeProcZone
        {
            get { return m_Typologie.ApportHumiditeProcZone; }
            set { m_Typologie.ApportHumiditeProcZone = value; }
        }


        // Indicateur prenant la valeur 1 ou 0 pour ventilation, occupation, éclairage
        private static int[] IndVentZone
        {
            // Ventilation indicator per hour: product of the month-week and day-hour ventilation
            // values.
            get { return m_Typologie.IndVentZone; }
            set { m_Typologie.IndVentZone = value; }
        }

        private static float[] IndOccZone
        {
            get { return m_Typologie.IndOccZone; }
            set { m_Typologie.IndOccZone = value; }
        }

        private static float[] IndEclairageZone
        {
            get { return m_Typologie.IndEclairageZone; }
            set { m_Typologie.IndEclairageZone = value; }
        }

        // Indicateurs de l'autorisation du chauffage ou du refroidissement

        private static RT2012.Typologie.Typologie_Base Typologie
        {
            get { return m_Typologie; }
            set { m_Typologie = value; }
        }

        private static float[] IndChaud
        {
            // Heating authorisation per hour: -1, 0 or 1 from ProdModified, which then selects the
            // heating setpoint.
            get { return m_Typologie.IndChaud; }
            set { m_Typologie.IndChaud = value; }

        }

        private static float[] Ind_vac
        {
            // Month-week occupation value for each hour, copied unchanged by Calcul_nbOccZone.
            get { return m_Typologie.Ind_vac; }
            set { m_Typologie.Ind_vac = value; }
        }

        private static float[] Ind_vac_ECS
        {
            get { return m_Typologie.Ind_vac_ECS; }
            set { m_Typologie.Ind_vac_ECS = value; }
        }

        private static float[] IndFroid
        {
            get { return m_Typologie.IndFroid; }
            set { m_Typologie.IndFroid = value; }

        }

        private static double[] ah
        {
            // Hourly hot-water distribution key written by
            // Calcul_Cle_Repartition_Horaire_Besoins_ECS.
            get { return m_Typologie.ah; }
            set { m_Typologie.ah = value; }

        }

        private static double a
        {
            get { return m_Typologie.a; }
            set { m_Typologie.a = value; }

        }

        private static int Nb_occ_ref
        {
            // Sum of the truncated day-hour occupation values over the 7 × 24 week, set once per
            // computation in CalculScenario.
            get { return m_Typologie.Nb_occ_ref; }
            set { m_Typologie.Nb_occ_ref = value; }

        }

        private static double nu
        {
            get { return m_Typologie.nu; }
            set { m_Typologie.nu = value; }

        }



        // occupation gpm de la cuisine
        private static float[] IndOccGpm
        {
            // Kitchen occupancy indicator per hour, -1, 0 or 1, written by
            // IndicateurOccupationGpm.
            get { return m_Typologie.IndOccGpm; }
            set { m_Typologie.IndOccGpm = value; }
        }


        #endregion

        #region Méthodes publiques et privées 

        /// <summary>
        /// Returns true when the typology must be recomputed and false when the cached one can be
        /// returned unchanged. Any of these forces true: a change of mode family, usage, zone area
        /// or dwelling count, or a pessimistic or optimistic scenario study on either side. Rat_l
        /// is compared element by element only when both calls use it, Rat_gr always is, and a
        /// change of custom flag, or of scenario path when the flags are equal, also forces true.
        /// Example: Th_B then Th_C with identical inputs gives false; Th_B then Th_EB gives true.
        /// </summary>
        internal static bool CanConvert(
           bool aIs_Rat_l
            , double[] aRat_l
            , bool aIs_Usage_Custom
            , int aNB_Logement
            , RT2012.Extensions.RT_Usage aUsage
            , double aAzone
            , float[] aRat_gr
            , string aFullPathScenario
            , E_Mode_de_calcul aMode
            , E_Type_Etude_Sensibilite aType_Etude_Sensibilite)
        {
            // Si le mode de calcul est différent une des propriéts, il faut recalculer les variables d'entrée en fonction du nouveau mode de calcul
            // Sinon il n'y a rien à faire

            if (((mMode == E_Mode_de_calcul.Th_B || mMode == E_Mode_de_calcul.Th_C)
                && (aMode == E_Mode_de_calcul.Th_B || aMode == E_Mode_de_calcul.Th_C))
                || ((mMode == E_Mode_de_calcul.Th_EB || mMode == E_Mode_de_calcul.Th_EC || mMode == E_Mode_de_calcul.Tic_ref)
                && (aMode == E_Mode_de_calcul.Th_EB || aMode == E_Mode_de_calcul.Th_EC || aMode == E_Mode_de_calcul.Tic_ref)))
            {
                // The area is compared as an exact double, so 100.0 against 100.0000001 already
                // counts as a change.
                if (mUsage != aUsage || mAzone != aAzone || mNB_Logement != aNB_Logement)
                {
                    return true;
                }
                // The pessimistic and optimistic studies are never served from the cache, whether
                // the previous call or the new one uses them.
                if (mType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_Scenario_Pessimiste
                    || mType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_Scenario_Optimiste
                    || aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_Scenario_Pessimiste
                    || aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_Scenario_Optimiste)
                {
                    return true;
                }
                

                // When Rat_l is used both times the arrays are compared; when neither call uses it
                // nothing is compared; a change of flag forces recomputation.
                if (mIs_Rat_l == aIs_Rat_l)
                {
                    // aRat_l is only dereferenced inside this test, so it may be null when
                    // aIs_Rat_l is false.
                    if (aIs_Rat_l && mRat_l != null)
                    {
                        // A length difference is caught before the loop, which keeps the indexing
                        // of aRat_l in range.
                        if (aRat_l.Length != mRat_l.Length)
                        {
                            return true;
                        }
                        for (int i = 0; i < mRat_l.Length; i++)
                        {
                            if (aRat_l[i] != mRat_l[i])
                            {
                                return true;
                            }
                        }
                    }

                }
                else
                {
                    return true;
                }
                // mRat_gr is null before the first computation and after a failed one, and either
                // case forces recomputation.
                if (mRat_gr != null)
                {
                    // aRat_gr must not be null here, since its Length is read whenever a previous
                    // array exists.
                    if (aRat_gr.Length != mRat_gr.Length)
                    {
                        return true;
                    }
                    for (int i = 0; i < mRat_gr.Length; i++)
                    {
                        if (aRat_gr[i] != mRat_gr[i])
                        {
                            return true;
                        }
                    }
                }
                else
                {
                    return true;
                }

                // The scenario path is compared even for a built-in scenario, so a different path
                // with the same usage still recomputes.
                if (mIs_Usage_Custom == aIs_Usage_Custom)
                {
                    if (mFullPathScenario != aFullPathScenario)
                    {
                        return true;
                    }
                }
                else
                {
                    return true;
                }
                return false;
            }
            else
            {
                // A change of mode family always recomputes, since the month delegate differs
                // between the two families.
                return true;
            }
        }
        /// <summary>
        /// retourne une Typologie de type COMETH générique à partir de la typologie RT 2012
        /// </summary>
        /// <returns>typologie générique</returns>
        /// <remarks>une matrice typologie par usage</remarks>
        internal static COMETH.Typologie.Typologie_Base Convert_Data_Typologie(
            bool aIs_Rat_l
            , double[] aRat_l
            , bool aIs_Usage_Custom
            , int aNB_Logement
            , RT2012.Extensions.RT_Usage aUsage
            , double aAzone
            , float[] aRat_gr
            , string aFullPathScenario
            , E_Mode_de_calcul aMode
            , E_Type_Etude_Sensibilite aType_Etude_Sensibilite)
        {
            // Si le mode de calcul est différent une des propriéts, il faut recalculer les variables d'entrée en fonction du nouveau mode de calcul
            // Sinon il n'y a rien à faire
            if (CanConvert(aIs_Rat_l, aRat_l, aIs_Usage_Custom, aNB_Logement, aUsage, aAzone, aRat_gr, aFullPathScenario , aMode, aType_Etude_Sensibilite))
            {

                // Ces variables permettent de savoir si on peut réutiliser la matrice de Typologie déjà lue
                mIs_Rat_l = aIs_Rat_l;
                // The new arguments are stored first, so the next CanConvert compares against
                // them.
                mRat_l = aRat_l;
                mIs_Usage_Custom = aIs_Usage_Custom;
                mNB_Logement = aNB_Logement;
                mUsage = aUsage;
                mAzone = aAzone;
                // mRat_gr stays null until the end of a complete computation, so one interrupted
                // by an exception is never taken as a valid cache.
                mRat_gr = null;
                mFullPathScenario = aFullPathScenario;
                mMode = aMode;
                mType_Etude_Sensibilite = aType_Etude_Sensibilite;

                // The sensitivity study type selects the setpoint strategy; every other study type
                // uses the conventional setpoints.
                if (aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_Scenario_Pessimiste)
                {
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


                RT2012.Typologie.Fabrique_Typologie lFabrique = new RT2012.Typologie.Fabrique_Typologie();
                // The typology must exist before the forwarding properties below are assigned.
                m_Typologie = lFabrique.Create(aUsage);

                // From_Xml creates a new instance during CalculScenario and overwrites this one.
                m_RT_Data_Scenario_Zone = new RT_Data_Scenario_Zone();

                // Initialisation des matrices de scénario
                m_DureeSimul = COMETH_Cadenceur.get_Cadenceur().Duree_Simul.Valeur;
                // Every scenario array gets one slot per simulated hour; the hourly handler writes
                // slot T_Simul of each.
                Theta_iich = new float[m_DureeSimul];
                Theta_iifr = new float[m_DureeSimul];
                Ind_vac = new float[m_DureeSimul];
                Ind_vac_ECS = new float[m_DureeSimul];
                NbOccZone = new float[m_DureeSimul];
                ApportChaleurConvZone = new float[m_DureeSimul];
                ApportChaleurRadZone = new float[m_DureeSimul];
                ApportChaleurConvOccZone = new float[m_DureeSimul];
                ApportChaleurRadOccZone = new float[m_DureeSimul];
                ApportHumiditeOccZone = new float[m_DureeSimul];
                ApportChaleurConvProcZone = new float[m_DureeSimul];
                ApportChaleurRadProcZone = new float[m_DureeSimul];
                ApportHumiditeProcZone = new float[m_DureeSimul];
                IndVentZone = new int[m_DureeSimul];
                IndEclairageZone = new float[m_DureeSimul];
                IndOccZone = new float[m_DureeSimul];
                IndChaud = new float[m_DureeSimul];
                IndFroid = new float[m_DureeSimul];
                ah = new double[m_DureeSimul];
                
                IndOccGpm = new float[m_DureeSimul];

                // Choix de la matrice scénario affecté par le mode de calcul
                if (aMode == E_Mode_de_calcul.Th_B || aMode == E_Mode_de_calcul.Th_C)
                {
                    // Th_B and Th_C follow the rolling regulatory month kept by the hourly
                    // handler.
                    Get_Mois = Get_Mois_ThB_ThC;
                }
                else if (aMode == E_Mode_de_calcul.Th_EB || aMode == E_Mode_de_calcul.Th_EC || aMode == E_Mode_de_calcul.Tic_ref)
                {
                    // Th_EB, Th_EC and Tic_ref use month number 6 for every hour.
                    Get_Mois = Get_Mois_ThEB_ThEC;
                }
                else
                {
                    // Any other mode throws here, after the typology and arrays have been created
                    // and the cache keys stored.
                    throw new NotSupportedException("Mode de calcul non supporté");
                }

                // The area is narrowed from double to float for the hourly arithmetic.
                m_Azone = (float)aAzone;
                m_Rat_gr = aRat_gr;
                m_Rat_l = aRat_l;
                m_Is_Rat_l = aIs_Rat_l;

                // The per-group arrays get one row per entry of aRat_gr, so aRat_gr must not be
                // null; it may be empty, and then every zone gain and moisture sum stays at zero.
                m_F_int_occ_conv_gr = new float[m_Rat_gr.Length, m_DureeSimul];
                m_F_int_occ_rad_gr = new float[m_Rat_gr.Length, m_DureeSimul];
                m_F_int_proc_conv_gr = new float[m_Rat_gr.Length, m_DureeSimul];
                m_F_int_proc_rad_gr = new float[m_Rat_gr.Length, m_DureeSimul];

                m_W_int_occ_gr = new float[m_Rat_gr.Length, m_DureeSimul];
                m_W_int_proc_gr = new float[m_Rat_gr.Length, m_DureeSimul];

                // Calcul réel du scénario 
                CalculScenario(aIs_Usage_Custom, aNB_Logement, aUsage, aFullPathScenario);

                // Le scenariio n'est pas stocké en dur pour pouvoir être modifié, il y a donc des variables intermediaires à supprimer
                Clean();
                // Restoring mRat_gr only after a complete computation is what marks the cache as
                // valid for CanConvert.
                mRat_gr = aRat_gr;
            }
            // On a cache hit, the same typology instance as in the previous call is returned with
            // its arrays unchanged.
            return m_Typologie;
        }

        /// <summary>
        /// Loads the scenario, derives the per-local area ratios and occupant weights, sets the
        /// scalar values of the typology, then runs the hourly loop; every step after the first
        /// depends on the m_RT_Data_Scenario_Zone that the first one fills.
        /// </summary>
        private static void CalculScenario(bool aIs_Usage_Custom, int aNB_Logement, RT2012.Extensions.RT_Usage aUsage, string aFullPathScenario)
        {

            Load_Matrices_Conventionnelles(aIs_Usage_Custom, aUsage, aFullPathScenario);

            m_Rat_Loc = null;

            // When Rat_l is supplied it must give exactly one ratio per local of the scenario;
            // otherwise the ratios stored in the XML locals are used.
            if (m_Is_Rat_l)
            {
                if (m_Rat_l.Length != m_RT_Data_Scenario_Zone.Scenario_Local_Collection.Count)
                {
                    // Example: a scenario with 3 locals and a Rat_l of 2 values stops here with
                    // this message.
                    throw new RT_Data_Exception("Le nombre total de locaux pour cet usage est de " + m_RT_Data_Scenario_Zone.Scenario_Local_Collection.Count +
                        ". Veuillez corriger le nombre de valeurs dans le tableau Rat_l pour qu'il soit identique au nombre de locaux");
                }
                m_Rat_Loc = new float[m_Rat_l.Length];
                for (int l = 0; l < m_Rat_l.Length; l++)
                {
                    m_Rat_Loc[l] = (float)m_Rat_l[l];
                }
            }
            else
            {
                m_Rat_Loc = new float[m_RT_Data_Scenario_Zone.Scenario_Local_Collection.Count];
                for (int l = 0; l < m_RT_Data_Scenario_Zone.Scenario_Local_Collection.Count; l++)
                {
                    m_Rat_Loc[l] = m_RT_Data_Scenario_Zone.Scenario_Local_Collection[l].Rat_loc;
                }
            }


            // Weights per local, computed by the typology from the area, the dwelling count and
            // the local ratios; they scale the occupant counts in Calcul_nbOccZone.
            m_Al_Nadeq = m_Typologie.Calcul_Al_Nadeq(m_Azone, aNB_Logement, aIs_Usage_Custom, m_Rat_Loc, m_RT_Data_Scenario_Zone);

            // Allocated zeroed, so hours that are never fully occupied keep zero occupants per
            // local.
            mNbOccLocal = new float[m_Al_Nadeq.Length, NbOccZone.Length];

            // Hot-water values from the scenario go into the typology: a from ECS_L_Semaine_Unite
            // and nu from ECS_Nocc.
            a = m_RT_Data_Scenario_Zone.ECS_L_Semaine_Unite;
            nu = m_RT_Data_Scenario_Zone.ECS_Nocc;

            // Both values come from the XML elements named normal under consigne_ch and
            // consigne_fr.
            theta_iich_Plus = m_RT_Data_Scenario_Zone.theta_iich_Plus;
            theta_iifr_Plus = m_RT_Data_Scenario_Zone.theta_iifr_Plus;

            // Each cell is cast to int before summing, so fractional occupation adds nothing: a
            // cell at 0.5 adds 0, while a profile at 1 from hour 8 to hour 17 on five days gives
            // 10 × 5 = 50.
            Nb_occ_ref = 0;
            for (int i = 0; i < 7; i++) // jour de 0 à 6
            {
                for (int j = 0; j < 24; j++) // heure de 0 à 23
                {
                    Nb_occ_ref += (int)m_RT_Data_Scenario_Zone.OccZoneJourHeure[i, j];
                }
            }

            // The hourly loop runs last, once the scenario, ratios, weights and arrays are all
            // ready.
            RunSimu_Scenarii();
        }
        /// <summary>
        /// Exécute la boucle horaire de calcul du scénario.
        /// </summary>
        public static void RunSimu_Scenarii()
        {
            // The handler is attached for the duration of the loop only and removed at the end, so
            // a later run does not execute it twice per hour; if an hour throws, the removal below
            // is skipped.
            COMETH_Cadenceur.get_Cadenceur().OnNewHour_Scenario += Prepro_Scenario_OnNewHour_Scenario;
            COMETH_Cadenceur.get_Cadenceur().Init_Scenario();

            // Le numéro du mois initial dans l'année réglementaire correspond au jour u
            m_Numero_Mois_Legal = COMETH_Cadenceur.get_Cadenceur().IMOIS.Valeur;
            // The month comes from the cadenceur's IMOIS and the week restarts at 1, so each run
            // begins the regulatory calendar afresh.
            m_Numero_Semaine_Mois = 1;

            // Execution de la boucle de calcul.
            while (!COMETH_Cadenceur.get_Cadenceur().EOF)
            {
                // Called until the cadenceur reports EOF; the hourly values are computed by the
                // handler attached above.
                COMETH_Cadenceur.get_Cadenceur().Get_Heure_Suivante_Scenario();
            }


            COMETH_Cadenceur.get_Cadenceur().OnNewHour_Scenario -= Prepro_Scenario_OnNewHour_Scenario;
        }
        /// <summary> Supprimer les zones de stockage des variables liées au scenario </summary>
        private static void Clean()
        {
            // Only the per-group intermediates and the scenario are released; mNbOccLocal,
            // m_Rat_Loc and m_Al_Nadeq are kept until the next computation.
            m_F_int_occ_conv_gr = null;
            m_F_int_occ_rad_gr = null;

            m_F_int_proc_conv_gr = null;
            m_F_int_proc_rad_gr = null;

            m_W_int_occ_gr = null;
            m_W_int_proc_gr = null;


            m_RT_Data_Scenario_Zone = null;
        }

        /// <summary>
        /// Computes every scenario value for the hour T_Simul. The week and month counters are
        /// advanced first, then the indexes become 0-based: the month row from Get_Mois, the week
        /// column from the week counter, the day row from Jsem_Legal and the hour column from
        /// Heure_Legal. Calcul_nbOccZone must run before the two gain methods, which read its
        /// per-local occupant counts for the same hour.
        /// </summary>
        private static void Prepro_Scenario_OnNewHour_Scenario(object sender, EventArgs aArg)
        {
            int lMois = 0;
            int lSemaine = 0;
            int lJour = 0;
            int lHeure = 0;

            // m_TSimul is the slot written by every method called below.
            m_TSimul = COMETH_Cadenceur.get_Cadenceur().T_Simul.Valeur;
            lHeure = COMETH_Cadenceur.get_Cadenceur().Heure_Legal.Valeur;
            // Jsem_Legal starts at 1, so lJour runs from 0 to 6 and selects the row of the
            // day-hour matrices.
            lJour = (int)COMETH_Cadenceur.get_Cadenceur().Jsem_Legal.Valeur - 1;
            // A new week starts at hour 0 of day 0; this also fires on the first processed hour if
            // it falls there, since the counter was just reset to 1.
            if (lHeure == 0 && lJour == 0)
            {
                m_Numero_Semaine_Mois++;
                // Example: in the third month (5 weeks) the counter goes from 5 to 6, exceeds 5,
                // drops to 1, and the month moves to the fourth; after the twelfth month it wraps
                // to January.
                if (m_Numero_Semaine_Mois > m_Semaine_Par_Mois[(int)m_Numero_Mois_Legal - 1])
                {
                    m_Numero_Semaine_Mois -= m_Semaine_Par_Mois[(int)m_Numero_Mois_Legal - 1];
                    m_Numero_Mois_Legal++;
                    if (m_Numero_Mois_Legal > RT_Mois.Dec)
                    {
                        m_Numero_Mois_Legal = RT_Mois.Jan;
                    }
                }
            }

            // Get_Mois returns a 1-based month, so lMois runs from 0 to 11 for Th_B and Th_C and
            // is always 5 for the other modes.
            lMois = Get_Mois() - 1;
            lSemaine = m_Numero_Semaine_Mois - 1;

            // Must come before the moisture and heat gain calculations, which read mNbOccLocal for
            // this hour.
            Calcul_nbOccZone(lMois, lSemaine, lJour, lHeure);

            Calcul_Temperatures_Consigne(lMois, lSemaine, lJour, lHeure);

            Calcul_Apport_Humidite(lMois, lSemaine, lJour, lHeure);

            Calcul_Apports_Internes(lMois, lSemaine, lJour, lHeure);

            IndicateurVentilation(lMois, lSemaine, lJour, lHeure);

            IndicateurEclairage(lMois, lSemaine, lJour, lHeure);

            IndicateurOccupation(lMois, lSemaine, lJour, lHeure);

            IndicateurOccupationGpm(lMois, lSemaine, lJour, lHeure);

            Calcul_Cle_Repartition_Horaire_Besoins_ECS(lMois, lSemaine, lJour, lHeure);
        }

        /// <summary>
        /// Returns the fixed month number 6 whatever the date, so every hour uses the same month
        /// row of the month-week matrices.
        /// </summary>
        private static int Get_Mois_ThEB_ThEC()
        {
            return 6;
        }

        /// <summary>
        /// Returns the rolling regulatory month maintained by the hourly handler.
        /// </summary>
        private static int Get_Mois_ThB_ThC()
        {
            return (int)m_Numero_Mois_Legal;
        }

        /// <summary>
        /// calcul des occupations et leurs repartitions dans chaque pièce
        /// </summary>
        /// <param name="m">mois</param>
        /// <param name="s">semaine</param>
        /// <param name="j">jour</param>
        /// <param name="h">heure</param>
        private static void Calcul_nbOccZone(int m, int s, int j, int h)
        {
            // 1. Calcul du scenario associé au local (Nb_Occ , apport interne de chaleur)

            #region Boucle s : calcul de la densité d'occupation de la zone d'étude
            // Le scenario peut être composé d'un ensemble de locaux.
            // 1.2 Pour chque local : récupérer le scenario correspondant : OccZoneJourHeure[j, h]  * OccZoneMoisSemaine[m, s] (Pa  * Ps).

            float Intermediaire = m_RT_Data_Scenario_Zone.OccZoneMoisSemaine[m, s] * m_RT_Data_Scenario_Zone.OccZoneJourHeure[j, h];

            // Ind_vac keeps the raw month-week occupation value for the hour, whatever the
            // day-hour value is.
            Ind_vac[m_TSimul] = m_RT_Data_Scenario_Zone.OccZoneMoisSemaine[m, s];



            //Uniquement ECS agent dont l'indicateur ECS n'a rien à voir avec l'indicateur d'occupation général. 
            // En effet si la cuisine reçoit la pitance des différents services il existe une une over conso de ECS par rapport à la valeur par défaut
            Ind_vac_ECS[m_TSimul] = m_RT_Data_Scenario_Zone.IndECSMoisSemaine[m, s];


            // L'ECS  des gens qui ne sont pas là ne rentre pas en compte (voir document : ECS Hygiène des mains (douche))
            NbOccZone[m_TSimul] = 0;


            // Dans le cas oû les occupants ne sont pas là, NbOccZone est à 0 
            if (Intermediaire == 1)
            {
                // Only a product of exactly 1 counts as occupied: 0.5 × 1 or -1 × 1 leaves
                // NbOccZone at 0 and the per-local slots unchanged. Within this branch
                // Intermediaire is 1, so each local gives Al_Nadeq × month-week rate × day-hour
                // rate; for example 20 × 0.5 × 0.8 = 8 occupants.
                for (int l = 0; l < m_Al_Nadeq.Length; l++)
                {
                    // Locals are matched to m_Al_Nadeq by position, so the collection must hold at
                    // least as many locals as there are weights.
                    RT_Data_Scenario_Local lscenario = m_RT_Data_Scenario_Zone.Scenario_Local_Collection[l];

                    // Il n'y a pas d' agent fois zéro : si intermediaire= 0 alors NbOccZone= 0 
                    NbOccZone[m_TSimul] += (m_Al_Nadeq[l] * Intermediaire * lscenario.TxOccMoisSemaine[m, s] * lscenario.TxOccJourHeure[j, h]);

                    // Same product as the zone total, kept per local for the moisture and heat
                    // gain methods.
                    mNbOccLocal[l, m_TSimul] = (m_Al_Nadeq[l] * Intermediaire * lscenario.TxOccMoisSemaine[m, s] * lscenario.TxOccJourHeure[j, h]);




                }


            }
            #endregion

        }

        /// <summary>
        /// détermine si oui ou non on a besoin d'éclairage
        /// </summary>
        /// <param name="m">mois</param>
        /// <param name="s">semaine</param>
        /// <param name="j">jour</param>
        /// <param name="h">heure</param>
        private static void IndicateurEclairage(int m, int s, int j, int h)
        {
            //Uniquement electrique
            IndEclairageZone[m_TSimul] = m_RT_Data_Scenario_Zone.IndEclairageMoisSemaine[m, s] * m_RT_Data_Scenario_Zone.IndEclairageJourHeure[j, h];

        }

        /// <summary>
        /// Same product as the intermediate value in Calcul_nbOccZone, stored for every hour
        /// whether or not it equals 1.
        /// </summary>
        private static void IndicateurOccupation(int m, int s, int j, int h)
        {
            IndOccZone[m_TSimul] = m_RT_Data_Scenario_Zone.OccZoneMoisSemaine[m, s] * m_RT_Data_Scenario_Zone.OccZoneJourHeure[j, h];
        }

        /// <summary>
        /// Builds the kitchen occupancy indicator. The month-week and day-hour values are first
        /// turned into signals, 1 when the value is exactly 1 and -1 otherwise, then combined by
        /// ProdModified, so any factor below full occupation normally gives -1. When the day has an
        /// occupied-to-unoccupied step and, at or after it, an unoccupied-to-occupied step, both
        /// found between hours 6 and 23, the day-hour signal is replaced by the raw occupation
        /// value for hour h.
        /// </summary>
        private static void IndicateurOccupationGpm(int m, int s, int j, int h)
        {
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

            // cette boucle permet de parametrer le pmt qui cuit les repas
            for (int k = 7; k <= 22; k++)
            {
                // k is the first unoccupied hour after an occupied one, searched from 7 to 22.
                if (m_RT_Data_Scenario_Zone.OccZoneJourHeure[j, k] == 0 && m_RT_Data_Scenario_Zone.OccZoneJourHeure[j, k - 1] == 1)
                {
                    for (int l = 7; l <= 22; l++)
                    {
                        // l is the last unoccupied hour before occupation resumes; the inner loop
                        // only runs when k <= l, that is, when the break lies between the two
                        // steps.
                        if (m_RT_Data_Scenario_Zone.OccZoneJourHeure[j, l] == 0 && m_RT_Data_Scenario_Zone.OccZoneJourHeure[j, l + 1] == 1)
                        {
                            for (int rel = k; rel <= l; rel++)
                            {
                                // The replacement depends neither on rel nor on whether h lies
                                // between k and l: every hour of such a day takes the raw value.
                                // Example: a raw 0 at h gives a day-hour signal of 0, and with a
                                // month-week signal of 1, ProdModified then returns 0 instead of
                                // -1.
                                m_Ps_OccGpm = m_RT_Data_Scenario_Zone.OccZoneJourHeure[j, h];
                            }
                        }
                    }
                }
            }
            // ProdModified maps the two signals to -1, 0 or 1.
            IndOccGpm[m_TSimul] = ProdModified(m_Pa_OccGpm, m_Ps_OccGpm);



        }

        /// <summary>
        /// détermine si oui ou non il y a de la ventilation.
        /// </summary>
        /// <param name="m">mois</param>
        /// <param name="s">semaine</param>
        /// <param name="j">jour</param>
        /// <param name="h">heure</param>
        private static void IndicateurVentilation(int m, int s, int j, int h)
        {
            // Product of the two ventilation matrices at this month, week, day and hour.
            IndVentZone[m_TSimul] = m_RT_Data_Scenario_Zone.IndVentMoisSemaine[m, s] * m_RT_Data_Scenario_Zone.IndVentJourHeure[j, h];
        }
        /// <summary>
        /// calcul l'apport de chaleur et l'apport d'humidité à la fois en regime convectif et en regime radiatif
        /// </summary>
        /// <param name="m">mois</param>
        /// <param name="s">semaine</param>
        /// <param name="j">jour</param>
        /// <param name="h">heure</param>
        private static void Calcul_Apport_Humidite(int m, int s, int j, int h)
        {
            // 1. Calcul de chaleur dégagée par les occupants 

            // Calcul W_Nadeq
            float Ptotal = 0;
            // Moisture from occupants: each local adds its Wmax_occ times its occupants for this
            // hour, so an hour without full occupation gives zero.
            for (int l = 0; l < mNbOccLocal.GetLength(0); l++)
            {
                RT_Data_Scenario_Local lscenario = m_RT_Data_Scenario_Zone.Scenario_Local_Collection[l];
                Ptotal += lscenario.Wmax_occ * mNbOccLocal[l, m_TSimul];
            }

            // The zone sums are reset first, because the same slot receives one addition per
            // group.
            ApportHumiditeOccZone[m_TSimul] = 0;
            ApportHumiditeProcZone[m_TSimul] = 0;

            for (int g = 0; g < m_Rat_gr.Length; g++)
            {
                // Each group receives its Rat_gr share, and the zone value divides each share by
                // 3600 (seconds in an hour). Example: Wmax_occ 0.06 with 10 occupants gives 0.6,
                // groups {0.5, 0.5} get 0.3 each, and the zone gets 0.6 / 3600. The zone total
                // equals Ptotal / 3600 only if the shares add up to 1.
                m_W_int_occ_gr[g, m_TSimul] = m_Rat_gr[g] * Ptotal;
                ApportHumiditeOccZone[m_TSimul] += m_W_int_occ_gr[g, m_TSimul] / 3600f;
            }

            // 2. Calcul de chaleur dégagée par les process 

            Ptotal = 0;
            // Process moisture is Wmax_proc × zone area × local ratio × month-week and day-hour
            // indicators, summed over every local; m_Rat_Loc has one entry per local, as checked
            // or built in CalculScenario.
            for (int l = 0; l < m_RT_Data_Scenario_Zone.Scenario_Local_Collection.Count; l++)
            {
                Ptotal += m_RT_Data_Scenario_Zone.Scenario_Local_Collection[l].Wmax_proc * m_Azone * m_Rat_Loc[l]
                    * m_RT_Data_Scenario_Zone.Scenario_Local_Collection[l].Ind_Wmax_proc_MoisSemaine[m, s] * m_RT_Data_Scenario_Zone.Scenario_Local_Collection[l].Ind_Wmax_proc_JourHeure[j, h];
            }

            for (int g = 0; g < m_Rat_gr.Length; g++)
            {
                // Split per group and scaled to the zone like the occupant part.
                m_W_int_proc_gr[g, m_TSimul] = m_Rat_gr[g] * Ptotal;
                ApportHumiditeProcZone[m_TSimul] += m_W_int_proc_gr[g, m_TSimul] / 3600f;
            }


        }

        /// <summary>
        /// calcul l'apport de chaleur et l'apport d'humidité à la fois en regime convectif et en regime radiatif
        /// </summary>
        /// <param name="m">mois</param>
        /// <param name="s">semaine</param>
        /// <param name="j">jour</param>
        /// <param name="h">heure</param>
        private static void Calcul_Apports_Internes(int m, int s, int j, int h)
        {
            // 1. Calcul de chaleur dégagée par les occupants 

            // Calcul F_int_occ_conv_gr et F_int_occ_rad_gr
            float Ptotal = 0;
            // Occupant heat is Qmax_occ times the occupants of each local for this hour.
            for (int l = 0; l < mNbOccLocal.GetLength(0); l++)
            {
                RT_Data_Scenario_Local lscenario = m_RT_Data_Scenario_Zone.Scenario_Local_Collection[l];
                Ptotal += lscenario.Qmax_occ * mNbOccLocal[l, m_TSimul];
            }

            // All six zone sums are cleared, because both loops below add to the two total sums.
            ApportChaleurConvZone[m_TSimul] = 0;
            ApportChaleurRadZone[m_TSimul] = 0;
            ApportChaleurConvOccZone[m_TSimul] = 0;
            ApportChaleurRadOccZone[m_TSimul] = 0;

            ApportChaleurConvProcZone[m_TSimul] = 0;
            ApportChaleurRadProcZone[m_TSimul] = 0;

            for (int g = 0; g < m_Rat_gr.Length; g++)
            {
                // Each group share is split by COMETH_Constantes.m_AlphaConv into a convective and
                // a radiative part that add back to the share. Example: Ptotal 1000 and a share of
                // 0.6 give 600 × α convective and 600 × (1 - α) radiative.
                m_F_int_occ_conv_gr[g, m_TSimul] = m_Rat_gr[g] * Ptotal * COMETH_Constantes.m_AlphaConv;
                m_F_int_occ_rad_gr[g, m_TSimul] = m_Rat_gr[g] * Ptotal * (1 - COMETH_Constantes.m_AlphaConv);

                ApportChaleurConvOccZone[m_TSimul] += m_F_int_occ_conv_gr[g, m_TSimul];
                ApportChaleurRadOccZone[m_TSimul] += m_F_int_occ_rad_gr[g, m_TSimul];
                // The zone totals collect the occupant part here and the process part in the
                // second loop.
                ApportChaleurConvZone[m_TSimul] += m_F_int_occ_conv_gr[g, m_TSimul];
                ApportChaleurRadZone[m_TSimul] += m_F_int_occ_rad_gr[g, m_TSimul];

            }

            // 2. Calcul de chaleur dégagée par les process 

            Ptotal = 0;
            for (int l = 0; l < m_RT_Data_Scenario_Zone.Scenario_Local_Collection.Count; l++)
            {
                // Process heat follows the same formula as process moisture, using Qmax_proc and
                // its own indicators.
                Ptotal += m_RT_Data_Scenario_Zone.Scenario_Local_Collection[l].Qmax_proc * m_Azone * m_Rat_Loc[l]
                    * m_RT_Data_Scenario_Zone.Scenario_Local_Collection[l].Ind_Qmax_proc_MoisSemaine[m, s] * m_RT_Data_Scenario_Zone.Scenario_Local_Collection[l].Ind_Qmax_proc_JourHeure[j, h];
            }

            for (int g = 0; g < m_Rat_gr.Length; g++)
            {
                m_F_int_proc_conv_gr[g, m_TSimul] = m_Rat_gr[g] * Ptotal * COMETH_Constantes.m_AlphaConv;
                m_F_int_proc_rad_gr[g, m_TSimul] = m_Rat_gr[g] * Ptotal * (1 - COMETH_Constantes.m_AlphaConv);

                ApportChaleurConvProcZone[m_TSimul] += m_F_int_proc_conv_gr[g, m_TSimul];
                ApportChaleurRadProcZone[m_TSimul] += m_F_int_proc_rad_gr[g, m_TSimul];
                ApportChaleurConvZone[m_TSimul] += m_F_int_proc_conv_gr[g, m_TSimul];
                ApportChaleurRadZone[m_TSimul] += m_F_int_proc_rad_gr[g, m_TSimul];

            }

        }
        /// <summary>
        /// calcul les températures de consigne en Fonction du calcul choisi (le mode de calcul) -> Méthode déléguée
        /// </summary>
        /// <param name="m">mois</param>
        /// <param name="s">semaine</param>
        /// <param name="j">jour</param>
        /// <param name="h">heure</param>
        private static void Calcul_Temperatures_Consigne_Conventionnelle(int m, int s, int j, int h)
        {
            // ProdModified turns the two authorisation values into -1, 0 or 1; since it returns
            // nothing else, exactly one branch below sets each setpoint.
            IndChaud[m_TSimul] = ProdModified(m_RT_Data_Scenario_Zone.IndChaudMoisSemaine[m, s], m_RT_Data_Scenario_Zone.IndChaudJourHeure[j, h]);
            IndFroid[m_TSimul] = ProdModified(m_RT_Data_Scenario_Zone.IndFroidMoisSemaine[m, s], m_RT_Data_Scenario_Zone.IndFroidJourHeure[j, h]);


            //Matrice annuelle du scénario : seuil de la température de consigne 



            if (IndChaud[m_TSimul] == -1)
            {
                // -1 selects the value read from the plus_48 element, 0 the one from moins_48 and
                // 1 the one from normal.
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
        /// Uses the same indicators as the conventional strategy, but in every case the heating
        /// setpoint is raised by 2 and the cooling setpoint lowered by 2. Example: a heating value
        /// of 19 becomes 21, and a cooling value of 26 becomes 24.
        /// </summary>
        private static void Calcul_Temperatures_Consigne_Etude_Sensibilite_Pessimiste(int m, int s, int j, int h)
        {
            IndChaud[m_TSimul] = ProdModified(m_RT_Data_Scenario_Zone.IndChaudMoisSemaine[m, s], m_RT_Data_Scenario_Zone.IndChaudJourHeure[j, h]);
            IndFroid[m_TSimul] = ProdModified(m_RT_Data_Scenario_Zone.IndFroidMoisSemaine[m, s], m_RT_Data_Scenario_Zone.IndFroidJourHeure[j, h]);


            //Matrice annuelle du scénario : seuil de la température de consigne 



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
                Theta_iifr[m_TSimul] = m_RT_Data_Scenario_Zone.theta_iifr_moins - 2;
            }
            else if (IndFroid[m_TSimul] == 0)
            {
                Theta_iifr[m_TSimul] = m_RT_Data_Scenario_Zone.theta_iifr_zero - 2;
            }
            else if (IndFroid[m_TSimul] == 1)
            {
                Theta_iifr[m_TSimul] = m_RT_Data_Scenario_Zone.theta_iifr_Plus - 2;
            }

        }



        /// <summary>
        /// Mirror of the pessimistic strategy: heating setpoints are lowered by 2 and cooling
        /// setpoints raised by 2, so 19 becomes 17 and 26 becomes 28.
        /// </summary>
        private static void Calcul_Temperatures_Consigne_Etude_Sensibilite_Optimiste(int m, int s, int j, int h)
        {
            IndChaud[m_TSimul] = ProdModified(m_RT_Data_Scenario_Zone.IndChaudMoisSemaine[m, s], m_RT_Data_Scenario_Zone.IndChaudJourHeure[j, h]);
            IndFroid[m_TSimul] = ProdModified(m_RT_Data_Scenario_Zone.IndFroidMoisSemaine[m, s], m_RT_Data_Scenario_Zone.IndFroidJourHeure[j, h]);


            //Matrice annuelle du scénario : seuil de la température de consigne 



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
        /// The hourly key is the plain product of the day-hour and month-week hot-water values,
        /// with no signal mapping; Ind_vac_ECS holds the month-week value alone.
        /// </summary>
        private static void Calcul_Cle_Repartition_Horaire_Besoins_ECS(int m, int s, int j, int h)
        {
            // On prend directement le produit de ces deux indicateurs
            ah[m_TSimul] = m_RT_Data_Scenario_Zone.IndECSJourHeure[j, h] * m_RT_Data_Scenario_Zone.IndECSMoisSemaine[m, s];



        }

        /// <summary>
        /// Reads the scenario XML and replaces m_RT_Data_Scenario_Zone with a new instance built
        /// from it. Built-in usages take their XML text from the application resources and parse it
        /// with XElement.Parse; a custom usage loads the file at aFullPathScenario. Scalars are
        /// parsed after turning decimal commas into dots under the invariant culture, matrices are
        /// passed on as raw text, and each Local element becomes one RT_Data_Scenario_Local in
        /// document order.
        /// </summary>
        private static void From_Xml(bool aIs_Usage_Custom, RT2012.Extensions.RT_Usage aTypeScenario, string aFullPathScenario)
        {
            string lFilePath;
            XElement lXml;

            if (!aIs_Usage_Custom)
            {
                switch (aTypeScenario)
                {
                    case RT2012.Extensions.RT_Usage.Residentiel_collectif:
                        lFilePath = Resources.scenario_logements_collectifs;
                        break;
                    case RT2012.Extensions.RT_Usage.Maison_individuelle:
                        lFilePath = Resources.scenario_maison_individuelle;
                        break;
                    case RT2012.Extensions.RT_Usage.Aerogare:
                        lFilePath = Resources.scenario_Transport_Aerogare;
                        break;
                    case RT2012.Extensions.RT_Usage.Centre_commercial_Magasin_ZI:
                        lFilePath = Resources.scenario_Centre_commercial_Magasin_ZI;
                        break;
                    case RT2012.Extensions.RT_Usage.Creche_garderie_pouponniere:
                        lFilePath = Resources.scenario_Creche_Garderie;
                        break;
                    case RT2012.Extensions.RT_Usage.Occupation_Continue:
                        lFilePath = Resources.scenario_Hebergement_occupation_continue__Foyer_JT_;
                        break;
                    case RT2012.Extensions.RT_Usage.Gymnase_Sportif_Scolaire:
                        lFilePath = Resources.scenario_Etablissement_sportif;
                        break;
                    case RT2012.Extensions.RT_Usage.Gymnase_Municipal_Privee:
                        lFilePath = Resources.scenario_Etablissement_sportif_municipal;
                        break;
                    case RT2012.Extensions.RT_Usage.Hopital_partie_nuit:
                        lFilePath = Resources.scenario_Hopital_partie_nuit;
                        break;
                    case RT2012.Extensions.RT_Usage.Hopital_partie_jour:
                        lFilePath = Resources.scenario_Hopital_partie_jour;
                        break;
                    case RT2012.Extensions.RT_Usage.Hotel_1_etoile_partie_nuit:
                        lFilePath = Resources.scenario_Hotel_1et_partie_nuit;
                        break;
                    case RT2012.Extensions.RT_Usage.Hotel_2_etoile_partie_nuit:
                        lFilePath = Resources.scenario_Hotel_2et_partie_nuit;
                        break;
                    case RT2012.Extensions.RT_Usage.Hotel_3_etoile_partie_nuit:
                        lFilePath = Resources.scenario_Hotel_3et_partie_nuit;
                        break;
                    case RT2012.Extensions.RT_Usage.Hotel_4_etoile_partie_nuit:
                        lFilePath = Resources.scenario_Hotel_4et_partie_nuit;
                        break;
                    case RT2012.Extensions.RT_Usage.Hotel_1_2_etoile_partie_jour:
                        lFilePath = Resources.scenario_Hotel_1et_2et_partie_jour;
                        break;
                    case RT2012.Extensions.RT_Usage.Hotel_3_4_etoile_partie_jour:
                        lFilePath = Resources.scenario_Hotel_3et_4et_partie_jour;
                        break;
                    case RT2012.Extensions.RT_Usage.Bureaux:
                        lFilePath = Resources.scenario_Immeuble_de_bureaux;
                        break;
                    case RT2012.Extensions.RT_Usage.Ecole_Primaire:
                        lFilePath = Resources.scenario_Enseignement_Primaire;
                        break;
                    case RT2012.Extensions.RT_Usage.Restauration_continue:
                        lFilePath = Resources.scenario_Restauration_en_continue__18h_par_j_7j_sur_7_;
                        break;
                    case RT2012.Extensions.RT_Usage.Restauration_1_Repas_Jour_5_7:
                        lFilePath = Resources.scenario_Restaurant_1repas_par_jour_5j_sur_7;
                        break;
                    case RT2012.Extensions.RT_Usage.Restauration_Scolaire_1_Repas_Jour_5_7:
                        lFilePath = Resources.scenario_Restaurant_scolaire_1repas_par_jour_5j7;
                        break;
                    case RT2012.Extensions.RT_Usage.Restauration_2_repas_Jour_7_7:
                        lFilePath = Resources.scenario_Restaurant_2repas_par_jour_7j_sur_7;
                        break;
                    case RT2012.Extensions.RT_Usage.Restauration_2_Repas_Jour_6_7:
                        lFilePath = Resources.scenario_Restaurant_2repas_par_jour_6j_sur_7;
                        break;
                    case RT2012.Extensions.RT_Usage.Restauration_Scolaire_3_Repas_Jour_5_7:
                        lFilePath = Resources.scenario_Restaurant_scolaire_3_repas_par_jour_5j_sur_7;
                        break;
                    case RT2012.Extensions.RT_Usage.Residence_medicalisee:
                        lFilePath = Resources.scenario_Etablissement_sanitaire_avec_hebergement;
                        break;
                    case RT2012.Extensions.RT_Usage.Secondaire_partie_jour:
                        lFilePath = Resources.scenario_Enseignement_Secondaire_partie_jour;
                        break;
                    case RT2012.Extensions.RT_Usage.Secondaire_partie_nuit:
                        lFilePath = Resources.scenario_Enseignement_Secondaire_partie_nuit;
                        break;
                    case RT2012.Extensions.RT_Usage.Universite:
                        lFilePath = Resources.scenario_Enseignement_Universite;
                        break;
                    case RT2012.Extensions.RT_Usage.Residence_Etudiante:
                        lFilePath = Resources.scenario_Hebergement_residence_etudiante__Cite_U_;
                        break;
                    case RT2012.Extensions.RT_Usage.Industrie_3_87j_7j:
                        lFilePath = Resources.scenario_Industrie_3_8h_7j_7;
                        break;
                    case RT2012.Extensions.RT_Usage.Industrie_8_18:
                        lFilePath = Resources.scenario_Industrie;
                        break;
                    case RT2012.Extensions.RT_Usage.Tribunal:
                        lFilePath = Resources.scenario_Tribunal;
                        break;
                    // A usage without a case leaves an empty string, which XElement.Parse rejects
                    // by throwing.
                    default:
                        lFilePath = "";
                        break;
                }
                // The resource holds the XML markup itself, since Parse reads the string as
                // content.
                lXml = XElement.Parse(lFilePath);
            }
            else
            {
                // Only an empty path is caught here with a message; any other value is handed to
                // XmlReader.Create.
                if (aFullPathScenario == "")
                {
                    throw new Exception("Le chemin du scenario personalisé n'est pas défini");
                }
                else
                {
                    XmlReaderSettings lSettings = new XmlReaderSettings();
                    // DTD declarations are ignored and no resolver is given, so the reader does
                    // not fetch external resources referenced by the file.
                    lSettings.DtdProcessing = DtdProcessing.Ignore;
                    lSettings.XmlResolver = null;
                    using (XmlReader lReader = XmlReader.Create(aFullPathScenario, lSettings))
                    {
                        lXml = XElement.Load(lReader);
                    }
                }

            }

            // Ecrasement des données

            m_RT_Data_Scenario_Zone = new RT_Data_Scenario_Zone();

            // IsModifiable is true while the loaded values are assigned and is reset to false at
            // the end; a parse failure in between leaves it true.
            RT_Data_Projet.IsModifiable = true;

            //Recupération du scenario dans le fichier xml
            m_RT_Data_Scenario_Zone.ChoixMatriceScenario = aTypeScenario;
            // Each Element chain needs the element to exist; a missing one yields null, and the
            // .Value access then throws.
            m_RT_Data_Scenario_Zone.Name = lXml.Element("nom").Value;
            m_RT_Data_Scenario_Zone.OccZoneJourHeureDTO = lXml.Element("occupation").Element("occupation_jour").Value;
            m_RT_Data_Scenario_Zone.OccZoneMoisSemaineDTO = lXml.Element("occupation").Element("occupation_mois").Value;
            // theta_iich_moins comes from plus_48, theta_iich_zero from moins_48 and
            // theta_iich_Plus from normal, and the cooling values follow the same pattern.
            // Example: a value written 19,5 becomes 19.5 and parses as 19.5f under the invariant
            // culture.
            m_RT_Data_Scenario_Zone.theta_iich_moins = Single.Parse((lXml.Element("consigne_ch").Element("plus_48").Value.Replace(',', '.')), CultureInfo.InvariantCulture);
            m_RT_Data_Scenario_Zone.theta_iich_zero = Single.Parse((lXml.Element("consigne_ch").Element("moins_48").Value.Replace(',', '.')), CultureInfo.InvariantCulture);
            m_RT_Data_Scenario_Zone.theta_iich_Plus = Single.Parse((lXml.Element("consigne_ch").Element("normal").Value.Replace(',', '.')), CultureInfo.InvariantCulture);
            m_RT_Data_Scenario_Zone.theta_iifr_moins = Single.Parse((lXml.Element("consigne_fr").Element("plus_48").Value.Replace(',', '.')), CultureInfo.InvariantCulture);
            m_RT_Data_Scenario_Zone.theta_iifr_zero = Single.Parse((lXml.Element("consigne_fr").Element("moins_48").Value.Replace(',', '.')), CultureInfo.InvariantCulture);
            m_RT_Data_Scenario_Zone.theta_iifr_Plus = Single.Parse((lXml.Element("consigne_fr").Element("normal").Value.Replace(',', '.')), CultureInfo.InvariantCulture);
            // Matrix values are passed as the raw element text to the DTO properties.
            m_RT_Data_Scenario_Zone.IndChaudJourHeureDTO = lXml.Element("Autorisation_ch").Element("Autorisation_jour").Value;
            m_RT_Data_Scenario_Zone.IndChaudMoisSemaineDTO = lXml.Element("Autorisation_ch").Element("Autorisation_mois").Value;
            m_RT_Data_Scenario_Zone.IndFroidJourHeureDTO = lXml.Element("Autorisation_fr").Element("Autorisation_jour").Value;
            m_RT_Data_Scenario_Zone.IndFroidMoisSemaineDTO = lXml.Element("Autorisation_fr").Element("Autorisation_mois").Value;
            m_RT_Data_Scenario_Zone.IndEclairageJourHeureDTO = lXml.Element("eclairage").Element("eclairage_jour").Value;
            m_RT_Data_Scenario_Zone.IndEclairageMoisSemaineDTO = lXml.Element("eclairage").Element("eclairage_mois").Value;
            m_RT_Data_Scenario_Zone.IndVentJourHeureDTO = lXml.Element("ventilation").Element("ventilation_jour").Value;
            m_RT_Data_Scenario_Zone.IndVentMoisSemaineDTO = lXml.Element("ventilation").Element("ventilation_mois").Value;
            // ECS_Nocc and ECS_L_Semaine_Unite later become nu and a on the typology, in
            // CalculScenario.
            m_RT_Data_Scenario_Zone.ECS_Nocc = Single.Parse((lXml.Element("ecs").Element("ECS_Nocc").Value.Replace(',', '.')), CultureInfo.InvariantCulture);
            m_RT_Data_Scenario_Zone.ECS_L_Semaine_Unite = Single.Parse((lXml.Element("ecs").Element("ECS_L_Semaine_Unite").Value.Replace(',', '.')), CultureInfo.InvariantCulture);
            m_RT_Data_Scenario_Zone.IndECSJourHeureDTO = lXml.Element("ecs").Element("ECS_cle_repartition_jour").Value;
            m_RT_Data_Scenario_Zone.IndECSMoisSemaineDTO = lXml.Element("ecs").Element("ECS_cle_repartition_mois").Value;

            // Index counts locals from 0 in document order, matching the positions used by
            // m_Rat_Loc and m_Al_Nadeq.
            int i = 0;

            foreach (XElement lXElement in lXml.Element("local_collection").Elements("Local"))
            {
                RT_Data_Scenario_Local lTempRT_Data_Scenario_Local = new RT_Data_Scenario_Local();
                {
                    lTempRT_Data_Scenario_Local.Index = i;
                    lTempRT_Data_Scenario_Local.Name = lXElement.Element("nom").Value;
                    // Rat_loc becomes the local's area ratio when no Rat_l array is supplied.
                    lTempRT_Data_Scenario_Local.Rat_loc = Single.Parse((lXElement.Element("Rat_l").Value.Replace(',', '.')), CultureInfo.InvariantCulture);
                    lTempRT_Data_Scenario_Local.N_occ_Nom = Single.Parse((lXElement.Element("Noccnom").Value.Replace(',', '.')), CultureInfo.InvariantCulture);
                    // The XML names map as follows: W_Nadeq to Qmax_occ (used for heat gains),
                    // kg_h_nadeq to Wmax_occ (used for moisture gains), W_Apport_autre to
                    // Qmax_proc and H_Apport_autre to Wmax_proc.
                    lTempRT_Data_Scenario_Local.Qmax_occ = Single.Parse((lXElement.Element("W_Nadeq").Value.Replace(',', '.')), CultureInfo.InvariantCulture);


                    lTempRT_Data_Scenario_Local.Wmax_occ = Single.Parse((lXElement.Element("kg_h_nadeq").Value.Replace(',', '.')), CultureInfo.InvariantCulture);


                    lTempRT_Data_Scenario_Local.TxOccJourHeureDTO = lXElement.Element("occupation").Element("occupation_jour").Value;
                    lTempRT_Data_Scenario_Local.TxOccMoisSemaineDTO = lXElement.Element("occupation").Element("occupation_mois").Value;
                    lTempRT_Data_Scenario_Local.Qmax_proc = Single.Parse((lXElement.Element("Apport_Autre_W").Element("W_Apport_autre").Value.Replace(',', '.')), CultureInfo.InvariantCulture);
                    lTempRT_Data_Scenario_Local.Ind_Qmax_proc_JourHeureDTO = lXElement.Element("Apport_Autre_W").Element("Apport_autre_W_jour").Value;
                    lTempRT_Data_Scenario_Local.Ind_Qmax_proc_MoisSemaineDTO = lXElement.Element("Apport_Autre_W").Element("Apport_autre_W_mois").Value;
                    lTempRT_Data_Scenario_Local.Wmax_proc = Single.Parse((lXElement.Element("Apport_Autre_H").Element("H_Apport_autre").Value.Replace(',', '.')), CultureInfo.InvariantCulture);
                    lTempRT_Data_Scenario_Local.Ind_Wmax_proc_JourHeureDTO = lXElement.Element("Apport_Autre_H").Element("Apport_autre_H_jour").Value;
                    lTempRT_Data_Scenario_Local.Ind_Wmax_proc_MoisSemaineDTO = lXElement.Element("Apport_Autre_H").Element("Apport_autre_H_mois").Value;


                };

                // Locals are added in document order, which is the order CalculScenario relies on
                // when it pairs them with Rat_l.
                m_RT_Data_Scenario_Zone.Scenario_Local_Collection.Add(lTempRT_Data_Scenario_Local);
                i++;

            }


            RT_Data_Projet.IsModifiable = false;
        }

        /// <summary>
        /// The conventional matrices are exactly what From_Xml loads, so this only passes the
        /// arguments on.
        /// </summary>
        private static void Load_Matrices_Conventionnelles(bool aIs_Usage_Custom, RT2012.Extensions.RT_Usage aTypeScenario, string aFullPathScenario)
        {
            //Recupération du scenario dans le fichier xml
            From_Xml(aIs_Usage_Custom,aTypeScenario,aFullPathScenario);
        }

        /// <summary>
        /// Calcul le produit de deux arguments modifiés pour prendre en compte des valeurs de signal 
        /// -1 ou /. Le produit sera donc -1 si soit l'un, soit l'autre est -1 
        /// Si les deux arguments sont égaux à 1 alors le produit sera 1
        /// Le produit sera sinon égal à 0 
        /// </summary>
        /// <param name="a_Arg1"></param>
        /// <param name="a_Arg2"></param>
        /// <returns></returns>
        private static float ProdModified(float a_Arg1, float a_Arg2)
        {
            // -1 wins over everything: (-1, 1) and (1, -1) both give -1, only (1, 1) gives 1, and
            // any other pair, such as (0, 1) or (0.5, 1), gives 0. The comparisons are exact, so
            // 0.999 counts as 0.
            if (a_Arg1 == -1 || a_Arg2 == -1)
            {
                //le chauffage est interdit
                return -1;
            }
            else if (a_Arg1 == 1 && a_Arg2 == 1)
            {
                // le chauffage  doit être envoyé 24 h sur 24 , 7 jours / 7
                return 1;
            }
            else
            {
                //le chauffage doit être arrêté
                return 0;
            }
        }

        #endregion





    }
}
