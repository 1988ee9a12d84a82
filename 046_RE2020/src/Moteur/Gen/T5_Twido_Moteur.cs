using System.ComponentModel.Composition;
using System;
using RE2020.Extensions;
using RE2020.Entree.Gen;
using RE2020.Entree.Pv;
using RE2020.Extensions.PlugOut;
using RE2020.Extensions.Enums;
using COMETH.Moteur.Pv.Photovoltaique;
using COMETH.Moteur;
using COMETH.Data.Entree.Pv.Data_Photovoltaique;
using RE2020.Entree.Eex;
using System.Linq;
using System.Collections.Generic;

namespace RE2020.Moteur.Gen
{
    /// <summary>
    /// Moteur de production photovoltaïque
    /// </summary>
    [Export(typeof(IMoteur_Generateur_Extension))]
    [ExportMetadata("DataType", "RE2020.Entree.Gen.T5_Twido_Data")]
    public class T5_Twido_Moteur : COMETH_Objet, IMoteur_Generateur_Extension
    {

        #region Attributs privés
        /// <summary>
        /// pData and pdata both cast Data with "as", so either one is null when Data holds another
        /// data type.
        /// </summary>
        T5_Twido_Data pData { get { return Data as T5_Twido_Data; } }

        /// <summary>
        /// Sum of every hourly Q_fou. Only the constructor sets it to zero; Init_OnNewHour and
        /// Initialise leave it untouched.
        /// </summary>
        private double mQprelecTwido;

        // get access to Math.PI
        private const double m_Pi_Par_180 = (Math.PI / 180.0);

        private double m_Fopt_Rrp = 0.0;
        private double m_Fopt_Dfp = 0.0;
        private double m_Fopt_Drp = 0.0;
        /// <summary>
        /// Multiplies the collector power in Puissance_MPPT; 1 keeps the full power.
        /// </summary>
        private double m_Fm = 0.0; // Scénario CISP/Minergie
        private double m_Ppv = 0.0; // Puissance du PV prise en compte dans rendements de distribution des équipements de chauffage

        #endregion

        #region Constructeurs
        /// <summary>
        /// Constructeur
        /// </summary>
        public T5_Twido_Moteur()
        {
            Q_Cef_Ecs = new RT_Consommations_Energies();
            mQprelecTwido = 0;

            // Multipliers on the direct and diffuse parts of G in RayonnementIncident; 1 leaves
            // them unchanged.
            FfDir = 1;
            FfDiff = 1;
            m_Fm = 1; // FfDir et FfDiff "Mode d'occupation des canopées et des masques solaires proches" : positonner à 1 seulement si les Fps sont fixes et constants sur l'année, sinon il faut mettre 0.8
        }

        /// <summary>
        /// 
        /// </summary>
        ~T5_Twido_Moteur()
        { }
        #endregion

        #region Propriétés Statiques
        #endregion

        #region Implémentation de IMoteur_Extension


        /// <summary>
        /// 
        /// </summary>
        public RE2020.Extensions.NORBEMEX_Data_Generateur Data
        {
            get;
            set;
        }

        /// <summary>
        /// Always PV, whatever the data.
        /// </summary>
        public E_Id_En_Gen Id_En_Gen { get { return E_Id_En_Gen.PV; } }

        public RT_Types_Fonctionnements_Generateur Id_Fou_Gen { get { return pData.Id_Fou_Gen; } }

        /// <summary>
        /// 
        /// </summary>
        public double Qrest { get; private set; }

        /// <summary>
        /// Puissance absorbée par le système
        /// </summary>
        public double Waux_Pro { get; private set; }

        /// <summary>
        /// Puissance maximum disponible du système (W)
        /// </summary>
        public double Pmax { get; private set; }

        /// <summary>
        /// Puissance consommée par le système (W)
        /// </summary>
        public double Q_cons { get; private set; }

        /// <summary>
        /// Taux de charge (entre 0 et 1) = 0 si arrêt / Veille.
        /// </summary>
        public double Taux_Charge { get; private set; }

        /// <summary>
        /// Cefs associées par usages et par types de services
        /// </summary>
        public RT_Consommations_Energies Q_Cef_Ecs { get; private set; }

        /// <summary>
        /// 
        /// </summary>
        public double Phi_vc { get; private set; }
        public double Phi_Vc_Gen { get { return Phi_vc; } }

        public double Q_fou { get; set; }

        /// <summary>
        /// Both always return 0; the running production total is kept in mQprelecTwido.
        /// </summary>
        public double Phi_Rejet { get { return 0; } }

        public double Qprelec { get { return 0; } }

        public int IdEcs_Seul { get; set; }

        /// <summary>
        /// Rendement du système en Ecs
        /// </summary>
        public double R_fonctecs { get; set; }

        /// <summary>
        /// Puissance nominale
        /// </summary>
        public double Pn_Gen_Ecs { get; set; }

        /// <summary>
        /// Température intérieure du local accueillant le PV (analyse acoustique)
        /// </summary>
        public double Theta_amb { get; set; }
        public int Id_Parent_Production_Stockage { get; set; }

        /// <summary>
        /// 
        /// </summary>
        public void Initialise()
        {
            fm = pData.Index;

            // Must run before the first hour: it sets Id_Ori, RendStc, CorBasseLumiere, U1, U2 and
            // F, which the irradiance and cell temperature formulas read.
            Convert_Data_Capteur_PV_Twido(pdata, pdata.aCollect_COMETH_Data_Masque_Collection, pdata.aCollect_Ori_Alpha, pdata.aCollect_Ori_Beta, pdata.aMode);

            m_Fm = pdata.Fm;

            // Raz des sorties de production en ECS sur compteurs résidentiels
            foreach (RE2020.Entree.Bat.RT_Data_Batiment item in pData.generationParentData.projetParentData.Batiment_Collection)
            {
                // Zeroes each building's yearly total so a second Initialise does not add to the
                // previous run.
                item.O_Eef_Prod_Twido_annuel = 0;
            }
        }

        /// <summary>
        /// 
        /// </summary>
        public void Termine(object sender, EventArgs e) { }

        /// <summary>
        /// 
        /// </summary>
        public void Init_OnNewHour(object sender, EventArgs e)
        {
            // Clears hourly outputs only; mQprelecTwido and the building yearly totals keep
            // accumulating.
            Q_fou = 0;
            Qrest = 0;
            Waux_Pro = 0;

            Taux_Charge = 0;

            Phi_vc = 0;
            Q_Cef_Ecs.Clear();
        }

        /// <summary>
        /// 
        /// </summary>
        /// <param name="aQreq"></param>
        /// <param name="aTheta_aval"></param>
        /// <param name="aRat_puiDispo"></param>
        /// <returns></returns>
        public double Run_Ecs(double aQreq, double aTheta_aval, double aRat_puiDispo)
        {
            // Must come first: it sets G, which Puissance_MPPT reads through Puissance_Capteur and
            // CalculTempMoy_Capteur; reversing them would use the previous hour's G.
            RayonnementIncident(); // inclut le calcul des facteurs d'orientation optimums

            double Puissance_Fournie = Puissance_MPPT();

            // Production does not depend on demand, so Q_fou can exceed aQreq.
            Q_fou = Puissance_Fournie;

            // Example: aQreq 800 and Q_fou 500 give 300; aQreq 500 and Q_fou 800 give 0, never a
            // negative value.
            Qrest = Math.Max(aQreq - Q_fou, 0);

            mQprelecTwido = mQprelecTwido + Q_fou;

            // Ajouter ici les sorties de production en ECS sur compteurs résidentiels qui ne rentrent pas dans le bilan énergétique P_ECS.
            foreach (RE2020.Entree.Bat.RT_Data_Batiment item in pData.generationParentData.projetParentData.Batiment_Collection)
            {
                // Every building receives the full hourly Q_fou, not a share of it.
                item.O_Eef_Prod_Twido_annuel = item.O_Eef_Prod_Twido_annuel + Q_fou;
            }

            return Q_fou;
        }

        /// <summary>
        /// Facteur correctif sur les parts directes du rayonnement incident (prise en compte d'un éventuel masque proche)
        /// </summary>
        public double FfDir { get; set; }
        /// <summary>
        /// Facteur correctif sur les parts diffuses du rayonnement incident (prise en compte d'un éventuel masque proche)
        /// </summary>
        public double FfDiff { get; set; }
        #endregion

        #region ScénariosCISP - Implémentation de IMoteur_PV_Extension

        /// <summary>
        /// Fraction des modules PV fonctionnant en régime MPPT
        /// </summary>
        public double Fm
        {
            get { return m_Fm; }
            set { m_Fm = value; }
        }

        /// <summary>
        /// Puissance photovoltaïque totale produite par l'ensemble des panneaux (active jour – active nuit)
        /// </summary>
        public double Ppv
        {
            get { return m_Ppv; }
        }

        /// <summary>
        /// Rayonnement incident sur le PV (W/m²)
        /// </summary>
        public double G { get; set; }

        /// <summary>
        /// Hauteur du soleil (radians)
        /// </summary>
        public double Hs { get; set; }

        /// <summary>
        /// Azimut de panneau pv vis-à-vis du soleil (radians)
        /// </summary>
        public double Az_rel { get; set; }

        public double Pcapteur_MPPT { get; set; }

        public NORBEMEX_Capteur_PV DataPv { get; set; }

        T5_Twido_Data pdata { get { return Data as T5_Twido_Data; } }

        /// <summary>
        /// The explicit interface member always returns null and ignores assignments.
        /// </summary>
        NORBEMEX_Data_PV IMoteur_PV_Extension.DataPv { get { return null; } set { } }
        /// <summary>
        /// The setter discards the value; reads always come from DataPv.
        /// </summary>
        public int Id_Ori { get { return DataPv.Id_Ori; } set { } }

        public Double Isr_star { get; set; }

        /// <summary>
        /// Identifiant des masques associés à la surface
        /// </summary>
        public int[] Id_Mas { get; set; }

        /// <summary>
        /// Collection des masques
        /// </summary>
        public IMoteur_Masque_Collection Masque_Collection { get; set; }
        public double p_sol { get; set; }
        public double p_p { get; set; }

        /// <summary>
        /// Facteurs correctifs d'orientation du panneau
        /// </summary>
        public void Fopts()
        {
            double F_Oj_Fp_Beta = 0.0;
            double F_Oj_Rp_Beta = 0.0;

            // Tilt in degrees for this collector's orientation.
            double Oj_Beta_deg = EnvironnementProcheDuProjet.Beta[pdata.Id_Ori];

            // Equation MN_BLR2016_1052 feuille Calculs obtenue par régression linéaire à partir des couples (Beta; F_Oj_Fp_Beta) (T CISP)
            F_Oj_Fp_Beta = 59.7 - 0.13888 * Oj_Beta_deg + 0.001497 * Oj_Beta_deg * Oj_Beta_deg;

            // Equation MN_BLR2016_1052 feuille Calculs obtenue par régression linéaire à partir des couples (Beta; F_Oj_Rp_Beta) (T CISP)
            F_Oj_Rp_Beta = 90 - 0.5788 * Oj_Beta_deg + 0.002693 * Oj_Beta_deg * Oj_Beta_deg;

            // Les f_Opt dépendent de l'angle du projet. Ces calculs sont à faire à l'exécution.
            m_Fopt_Dfp = Fopt(F_Oj_Fp_Beta);
            m_Fopt_Rrp = Fopt(F_Oj_Rp_Beta);
            // The direct-part angle comes from the hourly incidence angle, so the factors are
            // recomputed on every call.
            m_Fopt_Drp = Fopt(EnvironnementProcheDuProjet.Get_Theta(pdata.Id_Ori));
        }

        /// <summary>
        /// 
        /// </summary>
        /// <param name="angle"></param>
        /// <returns></returns>
        public double Fopt(double angle)
        {
            // Angle in degrees, capped at 87 so 1/cos stays finite. Example: 60 gives 1 - 0.05 *
            // (2 - 1) = 0.95; 87 gives about 0.095.
            return (1 - 0.05 * ((1 / Math.Cos(Math.Min(87, angle) * m_Pi_Par_180)) - 1));
        }

        /// <summary>
        /// Calcul du rayonnement incident sur les capteurs pv
        /// </summary>
        /// <returns></returns>
        public double RayonnementIncident()
        {
            Fopts(); // Calcul de m_Fopt_Rrp, m_Fopt_Dfp, m_Fopt_Drp

            // G in W/m². Only the direct and diffuse parts are scaled by FfDir and FfDiff; the
            // reflected part is not.
            G = m_Fopt_Drp * EnvironnementProcheDuProjet.Get_R_Direct_Paroi(pdata.Id_Ori) * FfDir + m_Fopt_Dfp * EnvironnementProcheDuProjet.Get_R_Diffus_Paroi(pdata.Id_Ori) * FfDiff + m_Fopt_Rrp * EnvironnementProcheDuProjet.Get_R_Reflechi_Paroi(pdata.Id_Ori);

            return G;
        }

        /// <summary>
        /// 
        /// </summary>
        /// <returns></returns>
        public double CalculTempMoy_Capteur()
        {
            double Te = Climat.Theta_ext.Valeur;

            double Tciel = Climat.Temp_Ciel.Valeur;

            // The first two weights, U1 and F*U2 over their sum, add up to 1, so with G = 0 the
            // cell sits between air and sky temperature. U1 + F*U2 must not be zero.
            Te = (pdata.U1 * Climat.Theta_ext.Valeur) / (pdata.U1 + pdata.F * pdata.U2) + (pdata.F * pdata.U2 * Tciel) / (pdata.U1 + pdata.F * pdata.U2) + G * (pdata.CoefReducSolaire - pdata.RendStc) / (pdata.U1 + pdata.F * pdata.U2);

            return Te;
        }

        /// <summary>
        /// 
        /// </summary>
        /// <returns></returns>
        public double Puissance_Capteur()
        { // CommonCalc

            // calcul de rendement d'un capteur solaire photovoltaique
            // crystalline silicium efficiency with respect to temperature
            Pcapteur_MPPT = pdata.Nb_capteurs_PV * pdata.Pc * (G / 1000.0) * Math.Max(0.0, (1 + pdata.CorBasseLumiere * Math.Log(Math.Max(0.0001, G) / 1000))) * Math.Max(0.0, (1 - pdata.Mu * (CalculTempMoy_Capteur() - 25.0)));

            // The low-light factor floors G at 0.0001 so the log never sees zero, and both
            // correction factors are floored at 0 so the power is never negative. Example:
            // CorBasseLumiere 0.07 at G 500 gives 1 + 0.07 * ln(0.5) = 0.9515; at G 1000 and 25 °C
            // the power is Nb_capteurs_PV * Pc.
            return Pcapteur_MPPT;
        }

        /// <summary>
        /// 
        /// </summary>
        /// <returns></returns>
        public double Puissance_MPPT()
        { // T7Propulsion_PanneauxSolaires
            // Reset on each call so Ppv holds only this hour's value.
            m_Ppv = 0.0;

            m_Ppv += Puissance_Capteur() * Fm;

            return m_Ppv;
        }

        internal void Convert_Data_Capteur_PV_Twido(T5_Twido_Data a_RT_Data_Capteur, NORBEMEX_Data_Masque_Collection aCollect_COMETH_Data_Masque_Collection, List<double> aCollect_Ori_Alpha, List<double> aCollect_Ori_Beta, E_Mode_de_calcul aMode)
        {
            COMETH_Data_Capteur_PV RT_Data_Capteur_PV = new COMETH_Data_Capteur_PV();

            RT_Data_Capteur_PV.Index = a_RT_Data_Capteur.Index;

            RT_Data_Capteur_PV.Name = a_RT_Data_Capteur.Name;

            RT_Data_Capteur_PV.Nb_capteurs_PV = a_RT_Data_Capteur.Nb_capteurs_PV;

            int[] aId_Mas = null;

            foreach (RT_Data_Masque item in a_RT_Data_Capteur.Masque_Collection)
            {
                // Vertical right, vertical left or horizontal near masks stop the calculation;
                // other mask types pass.
                if (item is RT_Data_Masque_Vert_Droite || item is RT_Data_Masque_Vert_Gauche || item is RT_Data_Masque_Horizontal)
                {
                    throw new InputDataException("Les masques proches sont interdis sur les panneaux photovoltaïques", a_RT_Data_Capteur);
                }
            }
            // Id_Ori must be set here, since Fopts and RayonnementIncident index by it every hour.
            a_RT_Data_Capteur.Id_Ori = new Outils_Data().FindOrientation(a_RT_Data_Capteur.Alpha, a_RT_Data_Capteur.Beta, aCollect_Ori_Alpha, aCollect_Ori_Beta);

            // Defaults act as floors for justified values and as the base for the last branch. An
            // unknown technology keeps Default_Mu at 0 here, but the second switch throws for it.
            double Default_NOCT = 40;
            double Default_Mu = 0;
            switch (a_RT_Data_Capteur.Type_Techno_Capteur)
            {
                //mono_crystalline
                case E_Type_Techno_Capteur.MONO_CRYSTALLINE:
                    Default_Mu = 0.00175;
                    break;

                //poly_crystalline
                case E_Type_Techno_Capteur.POLY_CRYSTALLINE:
                    Default_Mu = 0.00208;
                    break;

                //amorphous_silicium
                case E_Type_Techno_Capteur.AMORPHE_SILICIUM:
                    Default_Mu = 0.00325;
                    break;

                //CU_IN_GA_S2
                case E_Type_Techno_Capteur.CU_IN_GA_S2:
                    Default_Mu = 0.00425;
                    break;

                case E_Type_Techno_Capteur.CDTE:
                    Default_Mu = 0.00433;
                    break;

                //organic
                case E_Type_Techno_Capteur.CD_SE:
                    Default_Mu = 0.00433;
                    break;
            }

            // Valeur par défaut utilisée
            //Default,Declare, Justifie, Certifie
            if (a_RT_Data_Capteur.Valeur_Declaree_Defaut == E_Valeur_Declaree_Justifiee_Certifiee_Defaut_Pv.Defaut)
            {
                a_RT_Data_Capteur.Mu = a_RT_Data_Capteur.Mu;
                a_RT_Data_Capteur.NOCT = a_RT_Data_Capteur.NOCT;
                a_RT_Data_Capteur.Pc = a_RT_Data_Capteur.Pc;
            }
            else if (a_RT_Data_Capteur.Valeur_Declaree_Defaut == E_Valeur_Declaree_Justifiee_Certifiee_Defaut_Pv.Declaree)
            {
                // Declared values are penalised: Mu and NOCT raised 10 %, Pc lowered 10 %.
                // Example: Pc 300 becomes 270.
                a_RT_Data_Capteur.Mu = 1.1 * a_RT_Data_Capteur.Mu;
                a_RT_Data_Capteur.NOCT = 1.1 * a_RT_Data_Capteur.NOCT;
                a_RT_Data_Capteur.Pc = 0.9 * a_RT_Data_Capteur.Pc;
            }
            else if (a_RT_Data_Capteur.Valeur_Declaree_Defaut == E_Valeur_Declaree_Justifiee_Certifiee_Defaut_Pv.Justifiee)
            {
                // Justified values are raised 20 % but never fall below the defaults. Example: Mu
                // 0.0012 on poly gives 0.00144, so 0.00208 is kept; NOCT 45 gives 54.
                a_RT_Data_Capteur.Mu = Math.Max(1.2 * a_RT_Data_Capteur.Mu, Default_Mu);
                a_RT_Data_Capteur.NOCT = Math.Max(1.2 * a_RT_Data_Capteur.NOCT, Default_NOCT);
                a_RT_Data_Capteur.Pc = 0.8 * a_RT_Data_Capteur.Pc;
            }
            else
            {
                // Any other declaration ignores the entered Mu and NOCT and uses the defaults
                // raised 20 %, e.g. NOCT 48.
                a_RT_Data_Capteur.Mu = 1.2 * Default_Mu;
                a_RT_Data_Capteur.NOCT = 1.2 * Default_NOCT;
                a_RT_Data_Capteur.Pc = 0.8 * a_RT_Data_Capteur.Pc;
            }

            // Checked after the Pc penalty, so RendStc uses the reduced Pc. Example: Pc 270 and S
            // 1.6 give 270 / 1600 = 0.169.
            if (a_RT_Data_Capteur.S == 0)
            {
                throw new InputDataException("La surface ensoleillée du module en oeuvre ne peut pas être nulle", a_RT_Data_Capteur, "S");
            }
            a_RT_Data_Capteur.RendStc = a_RT_Data_Capteur.Pc / (a_RT_Data_Capteur.S * 1000);
            a_RT_Data_Capteur.Id_Mas = aId_Mas;

            switch (a_RT_Data_Capteur.Type_Techno_Capteur)
            {
                //mono_crystalline
                case E_Type_Techno_Capteur.MONO_CRYSTALLINE:
                    // Weight of the log term in Puissance_Capteur; 0 removes the low-light
                    // correction.
                    a_RT_Data_Capteur.CorBasseLumiere = 0;
                    break;

                //poly_crystalline
                case E_Type_Techno_Capteur.POLY_CRYSTALLINE:
                    a_RT_Data_Capteur.CorBasseLumiere = 0.0;
                    break;

                //amorphous_silicium
                case E_Type_Techno_Capteur.AMORPHE_SILICIUM:
                    a_RT_Data_Capteur.CorBasseLumiere = 0.07;
                    break;

                //CU_IN_GA_S2
                case E_Type_Techno_Capteur.CU_IN_GA_S2:
                    a_RT_Data_Capteur.CorBasseLumiere = 0.07;
                    break;

                case E_Type_Techno_Capteur.CDTE:
                    a_RT_Data_Capteur.CorBasseLumiere = 0.07;
                    break;

                //organic
                case E_Type_Techno_Capteur.CD_SE:
                    a_RT_Data_Capteur.CorBasseLumiere = 0.07;
                    break;

                // An unrecognised technology stops the calculation here.
                default:
                    throw new InputDataException("Le type de technologie de capteur photovoltaïque n'est pas reconnu", a_RT_Data_Capteur, "Type_Techno_Capteur");
            }

            a_RT_Data_Capteur.CoefReducSolaire = 0.9;

            switch (a_RT_Data_Capteur.Type_Confinement)
            {
                case E_Coef_Confinement.RANGEES_NON_JOINTIVES_NON_CONFINEES:
                    // Ct divides U1, so more confined rows lose less heat and run hotter. Unlisted
                    // types get 2, like jointed rows.
                    a_RT_Data_Capteur.Ct = 1;
                    break;

                case E_Coef_Confinement.RANGEES_JOINTIVES:
                    a_RT_Data_Capteur.Ct = 2;
                    break;

                case E_Coef_Confinement.RANGEES_NON_JOINTIVES_CONFINEES:
                    a_RT_Data_Capteur.Ct = 1.5;
                    break;

                default:
                    a_RT_Data_Capteur.Ct = 2.0;
                    break;
            }
            a_RT_Data_Capteur.U2 = 5.0;
            a_RT_Data_Capteur.DeltaThetaCR = -13.0;
            a_RT_Data_Capteur.Fm = 0.97;
            a_RT_Data_Capteur.Fr = (1 + Math.Cos(30 * m_Pi_Par_180)) / 2;
            a_RT_Data_Capteur.F = (1 + Math.Cos(a_RT_Data_Capteur.Beta * m_Pi_Par_180)) / 2;
            // Ct is always 1, 1.5 or 2, so its division is defined. A NOCT of exactly 20 makes
            // both fractions divide by zero.
            a_RT_Data_Capteur.U1 = (1 / a_RT_Data_Capteur.Ct) * ((a_RT_Data_Capteur.CoefReducSolaire * 800) / (a_RT_Data_Capteur.NOCT - 20) - (a_RT_Data_Capteur.Fr * a_RT_Data_Capteur.U2 * (a_RT_Data_Capteur.NOCT - a_RT_Data_Capteur.DeltaThetaCR - 20)) / (a_RT_Data_Capteur.NOCT - 20));
        }
        #endregion
    }
}
