/*
 * Computes a zone's window opening ratio once per simulation step from the recent operative
 * temperatures, the outside temperature, occupancy and a management mode chosen per season. The
 * constructor takes the configuration tables and derives opening and closing temperature
 * thresholds from them. It also binds one final rule per season and two temperature-rule delegates
 * that replace themselves after a warm-up. Calcul_Rouv reads the step index from the clock, builds
 * an intermediate ratio through the manual temperature rule, then applies the current season's
 * final rule. Recoit_Nouvelle_Info must run before it so the step's temperature is used, and an
 * hourly clock event moves the day period read during the step into a previous-hour field.
 */
using System;
using System.Linq;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using COMETH.Moteur.Cadenceur;
using COMETH.Moteur.Bat.Groupe;

namespace COMETH.Moteur.Bat.Gestion_Ouverture
{
    public class COMETH_Gestion_Ouverture_Baies : COMETH_Objet,I_COMETH_Gestion_Ouverture_Baies
    {
        #region Champs Privés

        //Heures modifiée après chaque de calcul Theta_op(i+1)
        //Heure moins 1
        private double m_Theta_op_h_2 = 18.0;
        //Heure actuelle
        private double m_Theta_op_h_1 = 18.0;

        /// <summary>
        /// Management mode for each season index 0 to 2; the constructor turns each entry into one
        /// of the final-rule methods.
        /// </summary>
        private RT_Type_Gestion_Ouverture_Baie[] m_Mode_Gestion;
        private E_Saison m_Saison = E_Saison.Chauffage_Sans_Refroidissement;
        private double m_Pocc;
        private double m_Pderog_Ouv;
        /// <summary>
        /// Tables indexed [row, season]: row 0 feeds the manual temperature rule and row 1 the
        /// automatic one, and the season column is the cast of m_Saison.
        /// </summary>
        private double[,] m_Delta_Theta_op_1 = new double[2,3];
        private double[,] m_Delta_Theta_op_2 = new double[2,3];
        private double[,] m_Theta_op_base = new double[2,3];

        /// <summary>
        /// Outside-temperature band per [row, season]: at or below the low bound the outside factor
        /// is 0, and between the bounds it rises linearly to 1.
        /// </summary>
        private double[,] m_Theta_ei_Seuil_Bas = new double[2,3];
        private double[,] m_Theta_ei_Seuil_Haut = new double[2,3];
        /// <summary>
        /// Margin below the operative temperature that the outside temperature must stay under to
        /// get a full outside factor above the high bound.
        /// </summary>
        private double[,] m_Delta_Theta = new double[2,3];

        private double m_Theta_iifr;

        private delegate double D_Calcul_Rouv_Final_MG(double aRouv_intermediaire, double aRouv_h_1);
        private delegate double D_Calcul_Rouv_Manuel_Type(double aRouv, RT_Periode_Journee aPeriode, E_Saison aSaison, double aRouv_h_1);
        private delegate double D_Calcul_Rouv_Theta_op();
        /// <summary>
        /// Cooling indicator per step; a value of exactly 1 in an air-conditioned zone forces the
        /// automatic rule to 0.
        /// </summary>
        private float[] m_Pfr_s;
        /// <summary>
        /// Current step index, refreshed at the start of Calcul_Rouv and used to index every
        /// per-step array.
        /// </summary>
        private int m_T_simul;
        private D_Calcul_Rouv_Manuel_Type D_Calcul_Rouv_Manuel;
        /// <summary>
        /// Both temperature-rule delegates start on the warm-up variants, which return 0 while the
        /// step is below 3 and then rebind the delegate to the full rule.
        /// </summary>
        private D_Calcul_Rouv_Theta_op D_Calcul_Rouv_Theta_op_Automatique;
        private D_Calcul_Rouv_Theta_op D_Calcul_Rouv_Theta_op_Manuelle;
        private D_Calcul_Rouv_Final_MG[] D_Calcul_Rouv_Saison;

        /// <summary>
        /// Opening rises from 0 at ouv_1 to 1 at ouv_2 while temperature rises, and closing falls
        /// from 1 at fer_1 to 0 at fer_2 while it drops.
        /// </summary>
        private double[,] m_Theta_ouv_1 = new double[2,3];
        private double[,] m_Theta_ouv_2 = new double[2,3];
        private double[,] m_Theta_fer_2 = new double[2,3];
        private double[,] m_Theta_fer_1 = new double[2,3];
        /// <summary>
        /// Last ratio per row, kept between steps because the ramps only raise it while rising and
        /// only lower it while falling.
        /// </summary>
        private double[] m_Rouv_Theta_op = new double[2];

        /// <summary>
        /// Day period of the previous hour, taken by the OnNewHour handler from the period read in
        /// the last Calcul_Rouv_Final.
        /// </summary>
        private RT_Periode_Journee m_Periode_Journee_h_m_1 = RT_Periode_Journee.Journee;
        private RT_Periode_Journee m_Periode_Journee = RT_Periode_Journee.Journee;
        /// <summary>
        /// Season as set, before heating with cooling is folded into heating; only the automatic
        /// final rule tests it.
        /// </summary>
        private E_Saison m_Saison_Réelle;

        private COMETH_Calcul_Confort_Dete m_Indicateurs_Confort_dete;

        /// <summary>
        /// Per-step weight p of the temperature-driven automatic term against the intermediate
        /// ratio.
        /// </summary>
        private double[] m_P_auto_nonderog;
        /// <summary>
        /// Outside-temperature factor per row, recomputed at the start of every Calcul_Rouv.
        /// </summary>
        private double[] m_Rouv_Theta_ei = new double[2];
        /// <summary>
        /// Occupancy indicator per step; a zero makes the intermediate ratio zero.
        /// </summary>
        private double[] m_Ind_occ;

        private bool m_Is_climatise;
        #endregion

        #region Initialisation
        /// <summary>
        /// constructeur
        /// </summary>
        public COMETH_Gestion_Ouverture_Baies(NORBEMEX_Gestion_Ouverture aOuverture, COMETH.Typologie.Typologie_Base aTypo, double aPocc, double[] aIndocc, bool aIsClim, double a_theta_iifr, float[] aIntFroid, COMETH_Calcul_Confort_Dete aIndicateurs_Confort_dete )
        {
            // These two must be set before Determine_Temperatures_Consigne, which reads both the
            // comfort delta and m_Theta_iifr.
            m_Theta_iifr = a_theta_iifr;
            m_Indicateurs_Confort_dete = aIndicateurs_Confort_dete;
            copy(aOuverture, aPocc, aIndocc, aIsClim, aIntFroid);
            Determine_Temperatures_Consigne();

            D_Calcul_Rouv_Manuel = aTypo.Calcul_Rouv_Manuel.Invoke;
            D_Calcul_Rouv_Theta_op_Automatique = Calcul_Rouv_Theta_op_Automatique_TSimul_inf_3;
            D_Calcul_Rouv_Theta_op_Manuelle = Calcul_Rouv_Theta_op_Manuelle_TSimul_inf_3;
            // Each season index gets the rule matching its mode: a constant 0, the weighted
            // automatic blend, or the typology's manual rule.
            D_Calcul_Rouv_Saison = new D_Calcul_Rouv_Final_MG[3];
            int lOuvMG;
            for (int i = 0; i < 3; i++)
            {
                lOuvMG = (int)m_Mode_Gestion[i];
                if (lOuvMG == (int)RT_Type_Gestion_Ouverture_Baie.Pas_Ouverture)
                    D_Calcul_Rouv_Saison[i] = Calcul_Rouv_Final_Pas_Ouverture;
                else if (lOuvMG == (int)RT_Type_Gestion_Ouverture_Baie.Gestion_Auto)
                    D_Calcul_Rouv_Saison[i] = Calcul_Rouv_Final_Gestion_Auto;
                else if (lOuvMG == (int)RT_Type_Gestion_Ouverture_Baie.Gestion_Manuelle)
                    D_Calcul_Rouv_Saison[i] = Calcul_Rouv_Final_Gestion_Manuelle;
            }

            // Each new hour copies the period last read by Calcul_Rouv_Final into the
            // previous-hour field that the manual rule receives.
            Cadenceur.OnNewHour += new EventHandler(COMETH_Gestion_Ouverture_Baies_OnNewHour);

            m_Periode_Journee_h_m_1 = RT_Periode_Journee.Journee;

        }

        void COMETH_Gestion_Ouverture_Baies_OnNewHour(object sender, EventArgs e)
        {
            m_Periode_Journee_h_m_1 = m_Periode_Journee;
        }
        #endregion

        #region Proprietes
        /// <summary>
        /// Température de operative de consigne de début d'îfr
        /// </summary>
        public double Theta_iich
        {
            get
            {
                // Returns the value passed as a_theta_iifr, which also caps the row-0 thresholds.
                return m_Theta_iifr;
            }
        }

        /// <summary>
        /// Détermine la saison
        /// </summary>
        public E_Saison Saison
        {
            get
            {
                return m_Saison;
            }
            // Heating with cooling is read from the heating thresholds (the tables hold 3 seasons), but the
            // real season is kept so automatic control can still apply the cooling exception.
            set
            {
                if (value == E_Saison.Chauffage_Avec_Refroidissement)
                    m_Saison = E_Saison.Chauffage_Sans_Refroidissement;
                else
                    m_Saison = value;
                m_Saison_Réelle = value;
            }
        }

        public COMETH_Calcul_Confort_Dete Indicateurs_Confort_dete
        {
            get
            {
                return m_Indicateurs_Confort_dete;
            }
            set
            {
                m_Indicateurs_Confort_dete = value;
            }
        }
        #endregion

        #region Copy - Determine Theta_op
        /// <summary>
        /// Sets the tables and per-step arrays only; the thresholds built from these tables are
        /// derived in the constructor after this call, not here.
        /// </summary>
        public void copy(NORBEMEX_Gestion_Ouverture aOuverture, double aPocc, double[] aIndocc, bool aIsClim, float[] aIndFroid)
        {
            m_Mode_Gestion = aOuverture.Mode_Gestion;
            m_Delta_Theta = aOuverture.Delta_Theta;
            m_Delta_Theta_op_1 = aOuverture.Delta_Theta_op_1;
            m_Delta_Theta_op_2 = aOuverture.Delta_Theta_op_2;
            m_Theta_ei_Seuil_Bas = aOuverture.Theta_ei_Seuil_Bas;
            m_Theta_ei_Seuil_Haut = aOuverture.Theta_ei_Seuil_Haut;
            m_Theta_op_base = aOuverture.Theta_op_base;
            m_P_auto_nonderog = aOuverture.P_auto_nonderog;
            m_Pderog_Ouv = aOuverture.Pderog_Ouv;

            m_Pocc = aPocc;
            m_Ind_occ = aIndocc;

            m_Is_climatise = aIsClim;
            m_Pfr_s = aIndFroid;


        }

        /// <summary>
        /// Row 0 is capped by m_Theta_iifr and shifted by the comfort delta, while row 1 uses the
        /// base and margins alone. Example with base 20, margins 2 and 2, delta 0 and m_Theta_iifr
        /// 23: ouv_1 = min(22, 21) = 21, ouv_2 = min(24, 23) = 23, fer_1 = min(22, 23) = 22, fer_2
        /// = min(20, 21) = 20.
        /// </summary>
        private void Determine_Temperatures_Consigne()
        {
            double lDelta = Indicateurs_Confort_dete.Delta_Theta_Conf_Adap;
            int pt = 0;
            for (int i = 0; i < 3; i++)
            {//Occupées
                m_Theta_ouv_1[pt, i] = Math.Min(m_Theta_op_base[pt, i] + m_Delta_Theta_op_1[pt, i], m_Theta_iifr - m_Delta_Theta_op_2[pt, i])+lDelta;
                m_Theta_ouv_2[pt, i] = Math.Min(m_Theta_op_base[pt, i] + m_Delta_Theta_op_1[pt, i] + m_Delta_Theta_op_2[pt, i], m_Theta_iifr)+lDelta;
                // Because ouv_2 and ouv_1 already include lDelta, the delta is added only to the
                // base term so it is counted once whichever term the Min picks.
                m_Theta_fer_1[pt, i] = Math.Min(m_Theta_op_base[pt, i] + m_Delta_Theta_op_2[pt, i] + lDelta, m_Theta_ouv_2[pt, i]);
                // Both closing thresholds are capped by an opening threshold, so fer_2 never
                // exceeds ouv_1 and fer_1 never exceeds ouv_2.
                m_Theta_fer_2[pt, i] = Math.Min(m_Theta_op_base[pt, i] + lDelta, m_Theta_ouv_1[pt, i]);
            }
            pt = 1;
            for (int i = 0; i < 3; i++)
            {//Locaux non Occupées
                // No cap and no comfort delta here: base 16 with margins 2 and 2 gives ouv_1 18,
                // ouv_2 20, fer_1 18 and fer_2 16.
                m_Theta_ouv_1[pt, i] = m_Theta_op_base[pt, i] + m_Delta_Theta_op_1[pt, i];
                m_Theta_ouv_2[pt, i] = m_Theta_op_base[pt, i] + m_Delta_Theta_op_1[pt, i] + m_Delta_Theta_op_2[pt, i];
                m_Theta_fer_1[pt, i] = m_Theta_op_base[pt, i] + m_Delta_Theta_op_2[pt, i];
                m_Theta_fer_2[pt, i] = m_Theta_op_base[pt, i];
            }
        }
        #endregion

        #region Calcul des Rouv

        /// <summary>
        /// Shifts the two-step temperature history that the rules compare to tell a rise from a
        /// fall. Both values start at 18.0, and equal values count as a rise.
        /// </summary>
        public void Recoit_Nouvelle_Info(double aTemp)
        {
            m_Theta_op_h_2 = m_Theta_op_h_1;    //Toutes les infos de i-1 sont maintenant sauvegardés dans i-2
            m_Theta_op_h_1 = aTemp;             //Conserver la température d'aujourd'hui en mémoire pour calculer demain.
        }

        /// <summary>
        /// Stores and returns 0 for steps 0 to 2. On the first call at step 3 or later it rebinds
        /// the delegate, so the step test is not repeated.
        /// </summary>
        private double Calcul_Rouv_Theta_op_Automatique_TSimul_inf_3()
        {
            if (m_T_simul < 3)
            {
                int aFonction = 1;
                m_Rouv_Theta_op[aFonction] = 0;
                return m_Rouv_Theta_op[aFonction];
            }
            else
            {
                D_Calcul_Rouv_Theta_op_Automatique = Calcul_Rouv_Theta_op_Automatique_sup_3;
                return Calcul_Rouv_Theta_op_Automatique_sup_3();
            }
        }
        /// <summary>
        /// Hysteresis rule for row 1: at or below fer_2 it closes and at or above ouv_2 it opens
        /// fully. On a rise it may only raise the stored ratio along the ouv ramp, on a fall only
        /// lower it along the fer ramp, and otherwise it keeps it. Example with ouv_1 22, ouv_2 24,
        /// previous 0.2 and a rise to 23: (23 - 22) / 2 = 0.5, and the max gives 0.5.
        /// </summary>
        private double Calcul_Rouv_Theta_op_Automatique_sup_3()
        {
            //Ouverture_Automatique_Saisons_Occupées
            int aFonction = 1;
                if (m_Theta_op_h_1 <= m_Theta_fer_2[aFonction, (int)m_Saison])
                    m_Rouv_Theta_op[aFonction] = 0;
                else if (m_Theta_op_h_1 >= m_Theta_ouv_2[aFonction, (int)m_Saison])
                    m_Rouv_Theta_op[aFonction] = 1;
                else if (m_Theta_op_h_2 <= m_Theta_op_h_1)
                {   // refroidissement 
                    if (m_Theta_ouv_1[aFonction, (int)m_Saison] < m_Theta_op_h_1 && m_Theta_op_h_1 < m_Theta_ouv_2[aFonction, (int)m_Saison])
                    {
                        double aDiff = m_Theta_ouv_2[aFonction, (int)m_Saison] - m_Theta_ouv_1[aFonction, (int)m_Saison];
                        m_Rouv_Theta_op[aFonction] = Math.Max((m_Theta_op_h_1 - m_Theta_ouv_1[aFonction, (int)m_Saison]) / aDiff, m_Rouv_Theta_op[aFonction]);
                    }
                }
                else if (m_Theta_fer_2[aFonction, (int)m_Saison] < m_Theta_op_h_1 && m_Theta_op_h_1 < m_Theta_fer_1[aFonction, (int)m_Saison])
                {
                    // Falling example with fer_2 20, fer_1 22, previous 0.3 and 21: (21 - 20) / 2
                    // = 0.5, and the min keeps 0.3.
                    double aDiff = m_Theta_fer_1[aFonction, (int)m_Saison] - m_Theta_fer_2[aFonction, (int)m_Saison];
                    m_Rouv_Theta_op[aFonction] = Math.Min((m_Theta_op_h_1 - m_Theta_fer_2[aFonction, (int)m_Saison]) / aDiff, m_Rouv_Theta_op[aFonction]);
                }
                return m_Rouv_Theta_op[aFonction];
        }
        /// <summary>
        /// Same warm-up as the automatic variant, applied to row 0.
        /// </summary>
        private double Calcul_Rouv_Theta_op_Manuelle_TSimul_inf_3()
        {
            if (m_T_simul < 3)
            {
                int aFonction = 0;
                m_Rouv_Theta_op[aFonction] = 0;
                return m_Rouv_Theta_op[aFonction];
            }
            else
            {
                D_Calcul_Rouv_Theta_op_Manuelle = Calcul_Rouv_Theta_op_Manuelle_sup_3;
                return Calcul_Rouv_Theta_op_Manuelle_sup_3();
            }
        }
        /// <summary>
        /// Row-0 rule, the same as the automatic one except on a fall at or above fer_1. There the
        /// stored ratio is kept, unless occupancy at the previous step was zero, which sets it to
        /// 0.5. Indexing m_T_simul - 1 is valid because this rule only runs from step 3.
        /// </summary>
        private double Calcul_Rouv_Theta_op_Manuelle_sup_3()
        {
            int aFonction = 0;
            if (m_Theta_op_h_1 <= m_Theta_fer_2[aFonction, (int)m_Saison])
                m_Rouv_Theta_op[aFonction] = 0;
            else if (m_Theta_op_h_1 >= m_Theta_ouv_2[aFonction, (int)m_Saison])
                m_Rouv_Theta_op[aFonction] = 1;
            else if (m_Theta_op_h_2 <= m_Theta_op_h_1)
            {   // refroidissement 
                if (m_Theta_ouv_1[aFonction, (int)m_Saison] < m_Theta_op_h_1 && m_Theta_op_h_1 < m_Theta_ouv_2[aFonction, (int)m_Saison])
                {
                    double aDiff = m_Theta_ouv_2[aFonction, (int)m_Saison] - m_Theta_ouv_1[aFonction, (int)m_Saison];
                    m_Rouv_Theta_op[aFonction] = Math.Max((m_Theta_op_h_1 - m_Theta_ouv_1[aFonction, (int)m_Saison]) / aDiff, m_Rouv_Theta_op[aFonction]);
                }
            }
            else
            {	// chauffage 
                // Ici ouverture sur le chauffage 
                if (m_Theta_op_h_1 >= m_Theta_fer_1[aFonction, (int)m_Saison])
                {
                    //J'ai mal comprix, mais il ne me semble pas judicieux d'ouvrir durant la période de Chauffe
                    //Ouverture_Saisons_Non_Occupées_Saisons
                    if (m_Ind_occ[m_T_simul - 1] == 0)
                        m_Rouv_Theta_op[aFonction] = 0.5;
                }
                else
                {
                    // Reached on a fall below fer_1; the first test already excluded fer_2 and
                    // below, so the ramp ratio lies between 0 and 1 and can only lower the stored
                    // value.
                    double aDiff = m_Theta_fer_1[aFonction, (int)m_Saison] - m_Theta_fer_2[aFonction, (int)m_Saison];
                    m_Rouv_Theta_op[aFonction] = Math.Min((m_Theta_op_h_1 - m_Theta_fer_2[aFonction, (int)m_Saison]) / aDiff, m_Rouv_Theta_op[aFonction]);
                }
            }

            return m_Rouv_Theta_op[aFonction];
         
        }
    
        /// <summary>
        /// The current day period is read here, before dispatching, so the hourly event can later
        /// move it into the previous-hour field. m_Saison, already folded by the setter, is cast to
        /// index the three-entry rule array.
        /// </summary>
        private double Calcul_Rouv_Final(double aRouv_intermediaire, double aRouv_h_1)
        {
            m_Periode_Journee = Cadenceur.Periode_Journee.Valeur;
            double lRouv_Final = D_Calcul_Rouv_Saison[(int)m_Saison](aRouv_intermediaire, aRouv_h_1);
            return lRouv_Final;
        }

        /// <summary>
        /// The typology's rule receives the previous hour's day period, not the one just read in
        /// Calcul_Rouv_Final.
        /// </summary>
        private double Calcul_Rouv_Final_Gestion_Manuelle(double aRouv_intermediaire,double aRouv_h_1)
        {
            return D_Calcul_Rouv_Manuel(aRouv_intermediaire, m_Periode_Journee_h_m_1, m_Saison, aRouv_h_1);
        }
        private double Calcul_Rouv_Final_Pas_Ouverture(double aRouv_intermediaire, double aRouv_h_1)
        {
            return 0;
        }
        /// <summary>
        /// Returns 0 when the real season is cooling or heating without cooling, the cooling
        /// indicator for this step is 1 and the zone is air-conditioned. Otherwise it returns (1 -
        /// p) times the intermediate ratio plus p times the row-1 outside factor times the
        /// automatic temperature rule. Example with p 0.4, intermediate 0.5, factor 1 and rule
        /// 0.75: 0.3 + 0.3 = 0.6.
        /// </summary>
        private double Calcul_Rouv_Final_Gestion_Auto(double aRouv_intermediaire, double aRouv_h_1)
        {
            if ((m_Saison_Réelle == E_Saison.Refroidissement || m_Saison_Réelle == E_Saison.Chauffage_Sans_Refroidissement) && (m_Pfr_s[m_T_simul] == 1) && (m_Is_climatise))
            {
                double lRouv_Pderog_Ouv = 0;
                return lRouv_Pderog_Ouv;
            }
            else
            {
                double lP_auto_nonderog_i = m_P_auto_nonderog[m_T_simul];
                double lEnjambement = (1 - lP_auto_nonderog_i) * aRouv_intermediaire;
                // The automatic rule is evaluated only on this path, so its warm-up and its stored
                // ratio advance only in steps that reach here.
                double lMax = lP_auto_nonderog_i * m_Rouv_Theta_ei[1] * D_Calcul_Rouv_Theta_op_Automatique();
                return lEnjambement + lMax;
            }
        }
        
        /// <summary>
        /// For each row the factor is 0 at or below the low bound and ramps linearly up to the high
        /// bound. Above the high bound it is 1 while the outside temperature stays at or below the
        /// latest operative temperature minus m_Delta_Theta, and 0 when warmer. Example with bounds
        /// 10 and 16 and 13 outside: (13 - 10) / 6 = 0.5.
        /// </summary>
        private void Calcul_Rouv_Thetaei()
        {//Locaux non Climatisés
            //Reprise des équations du Moteur 1.7.2

            for (int i = 0; i < 2; i++)
            {
                double aTa = Climat.Theta_ext.Valeur;

                if (aTa <= m_Theta_ei_Seuil_Bas[i, (int)m_Saison])              //Test jan2013 .22
                    m_Rouv_Theta_ei[i] = 0;
                else if (m_Theta_ei_Seuil_Bas[i, (int)m_Saison] < aTa && aTa <= m_Theta_ei_Seuil_Haut[i, (int)m_Saison])        //.23  
                    m_Rouv_Theta_ei[i] = (aTa - m_Theta_ei_Seuil_Bas[i, (int)m_Saison]) / (m_Theta_ei_Seuil_Haut[i, (int)m_Saison] - m_Theta_ei_Seuil_Bas[i, (int)m_Saison]);
                else if (aTa <= m_Theta_op_h_1 - m_Delta_Theta[i, (int)m_Saison])    //.24
                    m_Rouv_Theta_ei[i] = 1;
                else m_Rouv_Theta_ei[i] = 0;
            }
        }


        /// <summary>
        /// The step index must be stored first because the warm-up tests and the occupancy, cooling
        /// and weight arrays all read it. aRouv_h_1 is only passed on to the manual final rule.
        /// </summary>
        public double Calcul_Rouv(double aRouv_h_1, double aCpr)
        {
            m_T_simul = Cadenceur.T_Simul.Valeur;

            //On reprend à partir des équations du Moteur 1.7.2
            double aRouv_intermediaire = CalculRouvIntermediaireCondtionsInt(aCpr);

            return Calcul_Rouv_Final(aRouv_intermediaire, aRouv_h_1);
        }

        /// <summary>
        /// Updates both outside factors first: row 0 is used here and row 1 later by the automatic
        /// final rule in the same step. The manual temperature rule runs every step whatever the
        /// mode. The product is 0 when occupancy, aCpr or either factor is 0.
        /// </summary>
        private double CalculRouvIntermediaireCondtionsInt(double aCpr)
        {
           Calcul_Rouv_Thetaei();
            return  m_Ind_occ[m_T_simul] * aCpr * m_Rouv_Theta_ei[0] * D_Calcul_Rouv_Theta_op_Manuelle();
        }


        #endregion

    }
}
