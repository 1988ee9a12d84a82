using System;
using System.Linq;
using System.Text;
using RT2012.Extensions.Enums;
using RT2012.Extensions;

using RT2012;
using COMETH.Moteur.Cadenceur;
using RentaRo;
namespace COMETH.Moteur.Eex.Meteo.Climat
{
    /// <summary>
    /// Climate state for the current project; each step reads one hourly row of the weather matrix,
    /// applies the altitude correction and tracks the adaptive-comfort reference temperature.
    /// </summary>
    public class COMETH_ClimatDuProjetCourant : IObjetBase, ICadenceurObserver
    {

        // Member variables
        private COMETH_Matrice_Meteo m_Matrice_Meteo;
        /// <summary>
        /// Set from the constructor and also through IsCorrectionMeteo; Init and UpdateValues both
        /// read it.
        /// </summary>
        private bool m_IsCorrectionMeteo;
        /// <summary>
        /// Ring of the last 24 hourly outdoor temperatures, indexed by aTsimul % 24; it is averaged
        /// at each day change.
        /// </summary>
        private double[] m_Theta_J_Precedent;
        private E_Type_Etude_Sensibilite m_Type_Etude_Sensibilite;
        private double m_Cven;
        // en entrée
        private double m_theta_ei_moy_J;
        private double m_theta_ei_moy_j_1;
        private double m_Eseq;
        private StringBuilder m_Zone_Solaire;
        private double m_TAM;
        private double m_Delta_Ta;
        private double m_theta_rm_J;
        private double m_DirVent = 0;
        /// <summary>
        /// Defaults give an empty period (start 1, end -1), so Is_Conf_Adapt stays false unless
        /// Calcul_Periode_Conf_Adapt runs.
        /// </summary>
        private int m_DebutConfAdapt = 1;
        private int m_FinConfAdapt = -1;
        private bool mIsDisposed = false;

        #region Constructeur Destructeur
        /// <summary>
        /// dureeSimu sizes the two per-step arrays, so aTsimul passed to UpdateValues must stay
        /// below it.
        /// </summary>
        public COMETH_ClimatDuProjetCourant(int dureeSimu, bool aIsCorrectionMeteo)
        {
            this.m_Zone_Solaire = new StringBuilder();
            this.Matrice_Meteo = new COMETH_Matrice_Meteo();
            this.Mode = new SortieMoteur<RT2012.Extensions.Enums.E_Mode_de_calcul>();
            this.Vent = new SortieMoteur<double>();
            this.Theta_ext = new SortieMoteur<double>();
            this.Wesite = new SortieMoteur<double>();
            this.Temp_Ciel = new SortieMoteur<double>();
            this.Vent = new SortieMoteur<double>();
            this.Teau = new SortieMoteur<double>();
            this.Hs = new SortieMoteur<double>();
            this.As = new SortieMoteur<double>();
            this.Temp_Base = new SortieMoteur<double>();
            this.Rho_ext = new SortieMoteur<double>();
            // Correction météo
            m_IsCorrectionMeteo = aIsCorrectionMeteo;
            // 24 slots, one per hour of the day.
            m_Theta_J_Precedent = new double[24];
            Theta_rm_J_annuelle = new double[dureeSimu];
            Is_Conf_Adapt_annuelle = new int[dureeSimu];
        }
        private void Dispose(bool disposing)
        {
            if (!this.mIsDisposed)
            {
                if (disposing)
                {
                    m_Matrice_Meteo = null;

                }

            }
            this.mIsDisposed = true;
        }
        #endregion Constructeur Destructeur
        #region Input Variables
        /// <summary>
        /// Index de la zone climatique du projet.
        /// </summary>
        public int Index
        { get; set; }
        /// <summary>
        /// Nome de la zone climatique du projet.
        /// </summary>
        public string Name
        { get; set; }
        /// <summary>
        /// indique s'il faut effectuer une correction liée a l'altitude de la météo.
        /// Propriété lié au champ donnée d'entrée obligatoire
        /// </summary>
        public bool IsCorrectionMeteo
        {
            get
            {
                return m_IsCorrectionMeteo;
            }
            set
            {
                m_IsCorrectionMeteo = value;
            }
        }
        /// <summary>
        /// Zone d'été interne/littoral du projet courant
        /// Propriété lié au champ donnée d'entrée obligatoire
        /// </summary>
        public E_Zone_Ete Zone_Ete_Int_Lit
        { get; set; }
        /// <summary>
        /// The department's summer zone (Ea to Ed) and winter zone (H1A to H3), set by the climate
        /// factory with the altitude correction.
        /// </summary>
        public string Zone_Climatique_Ete
        { get; set; }
        public string Zone_Climatique_Hiver
        { get; set; }
        /// <summary>
        /// correction d'altitude du fichier meteo
        /// </summary>
        public double CorrAlt
        { get; set; }
        /// <summary>
        /// mode de calcul de simulation du projet courant
        /// </summary>
        public ISortieMoteur<RT2012.Extensions.Enums.E_Mode_de_calcul> Mode
        { get; set; }
        /// <summary>
        /// type d'étude de sensibilité pour la correction des gains solaires en fonction des portes ouvertes
        /// </summary>
        public E_Type_Etude_Sensibilite Type_Etude_Sensibilite
        {
            get
            {
                return m_Type_Etude_Sensibilite;
            }
            set
            {
                m_Type_Etude_Sensibilite = value;
            }
        }
        /// <summary>
        /// coefficent de correction pour le renouvellement d'air du a la ventilation
        /// </summary>
        public double Cven
        {
            get
            {
                return m_Cven;
            }
            set
            {
                m_Cven = value;
            }
        }
        #endregion Input Variables
        #region Output Variables
        /// <summary>
        /// temperature de ciel extérieur du pas de temps de simulatio  (en °C)
        /// </summary>
        public ISortieMoteur<double> Temp_Ciel
        { get; set; }
        /// <summary>
        /// temperature basse du fichier meteo du pas de temps de simulatio  (en °C)
        /// </summary>
        public ISortieMoteur<double> Theta_ext
        { get; set; }
        /// <summary>
        /// température de ref pour confort adaptatif ( en °C )
        /// </summary>
        public double Theta_rm_J
        {
            get
            {
                return m_theta_rm_J;
            }
        }

        public double[] Theta_rm_J_annuelle
        { get; private set; }

        public int[] Is_Conf_Adapt_annuelle
        { get; private set; }

        /// <summary>
        /// humidité spécifique de l'air du fichier meteo du pas de temps de simulation (en g/kg)
        /// </summary>
        public ISortieMoteur<double> Wesite
        { get; set; }
        /// <summary>
        /// conversion c-a-d, différence de température du ciel par rapp. air instant i (en °C)
        /// </summary>
        public double dTeciel
        {
            get
            {
                return (Temp_Ciel.Valeur - Theta_ext.Valeur);
            }
        }
        /// <summary>
        /// valeur minimale de tempérautre du fichier meteo sur pas de temps de simul.(en °C)
        /// </summary>
        public ISortieMoteur<double> Temp_Base
        { get; set; }
        /// <summary>
        /// vitesse du vent  (en m/s)
        /// </summary>
        public ISortieMoteur<double> Vent
        { get; set; }
        /// <summary>
        /// direction du vent : angle du vent par rapport à la facade en degrée
        /// </summary>
        public double DirVent
        {
            get
            {
                return m_DirVent;
            }
        }
        /// <summary>
        /// entropie intérieur = à l'index de l'occupation du pas de temps en cours
        /// </summary>
        public double Eseq
        {
            get
            {
                return m_Eseq;
            }
            set
            {
                m_Eseq = value;
            }
        }
        /// <summary>
        /// densité de l'air pour le pas de temps de simulation (Kg/m3)
        /// </summary>
        public ISortieMoteur<double> Rho_ext
        { get; set; }
        /// <summary>
        /// zone climatique solaire 
        /// </summary>
        public StringBuilder Zone_Solaire
        {
            get
            {
                return m_Zone_Solaire;
            }
            set
            {
                m_Zone_Solaire = value;
            }
        }
        /// <summary>
        /// Température moyenne annuelle des températures max en Climatisation
        /// ISO 13790: §  11.4.2 Équation C.17
        /// </summary>
        public double TAM
        {
            get
            {
                return m_TAM;
            }
            set
            {
                m_TAM = value;
            }
        }
        /// <summary>
        /// Amplitude thermique quotidienne en Climatisation (K)
        /// </summary>
        public double Delta_Ta
        {
            get
            {
                return m_Delta_Ta;
            }
            set
            {
                m_Delta_Ta = value;
            }
        }
        public ISortieMoteur<double> Teau
        { get; set; }
        /// <summary>
        /// matrice de valeurs des données du fichier meteo
        /// </summary>
        public COMETH_Matrice_Meteo Matrice_Meteo
        {
            get
            {
                return m_Matrice_Meteo;
            }
            set
            {
                this.m_Matrice_Meteo = value;
            }
        }
        /// <summary>
        /// azimunt du soleil 
        /// </summary>
        public ISortieMoteur<double> As
        { get; private set; }
        /// <summary>
        /// projection de l'azimut astronomique
        /// </summary>
        public double As_prim
        { get; protected set; }
        /// <summary>
        /// hauteur du soleil pour le pas de temps de simulation en degres, vaut 0 si le soleil est invisible. 
        /// </summary>
        public ISortieMoteur<double> Hs
        { get; private set; }
        /// <summary>
        /// indique si le soleil n'est pas couché
        /// </summary>
        public int Jour_astro
        { get; protected set; }
        /// <summary>
        /// part diffuse du rayonnement (en W/m²)
        /// </summary>
        public double Idi
        {
            get;
            internal set;
        }
        /// <summary>
        /// part directe du rayonnement (en W/m²)
        /// </summary>
        public double Idn
        {
            get;
            internal set;
        }
        /// <summary>
        /// Indique si l'on est en confort adaptatif
        /// </summary>
        [RentaRo_Property(Title = "Is Confort Adaptatif")]
        public bool Is_Conf_Adapt
        {
            get;
            private set;
        }

        public int DebutConfAdapt
        {
            get
            {
                return m_DebutConfAdapt;
            }

        }

        public int FinConfAdapt
        {
            get
            {
                return m_FinConfAdapt;
            }
        }
        #endregion Output Variables
        /// <summary>
        /// Applies the altitude correction to Temp_Base once; calling Init again would lower it a
        /// second time. The comfort period is computed only in the two modes tested below.
        /// </summary>
        public void Init()
        {
            if (m_IsCorrectionMeteo)
            {
                (Temp_Base as SortieMoteur<double>).Valeur = Temp_Base.Valeur - 0.005 * CorrAlt;
            }
            else
            {
                (Temp_Base as SortieMoteur<double>).Valeur = Temp_Base.Valeur;
            }
            //si on est en confort adpaté, on calcul la période de confort adpaté
            if (Mode.Valeur == E_Mode_de_calcul.CalculD || Mode.Valeur == E_Mode_de_calcul.CalculD_CE1)
            {
                Calcul_Periode_Conf_Adapt();
            }

        }
        /// <summary>
        /// Reads row aTsimul of Data_Meteo; columns 1 to 9 are outdoor temperature, humidity,
        /// direct and diffuse radiation, sky temperature, wind, water temperature, sun height and
        /// azimuth. Steps are hours, with day boundaries at multiples of 24.
        /// </summary>
        public virtual void UpdateValues(int aTsimul, int aDureeSimul)
        {
            try
            {
                (Theta_ext as SortieMoteur<double>).Valeur = m_Matrice_Meteo.Data_Meteo[aTsimul, 1];
                (Wesite as SortieMoteur<double>).Valeur = m_Matrice_Meteo.Data_Meteo[aTsimul, 2];
                Idn = m_Matrice_Meteo.Data_Meteo[aTsimul, 3];
                Idi = m_Matrice_Meteo.Data_Meteo[aTsimul, 4];
                (Temp_Ciel as SortieMoteur<double>).Valeur = m_Matrice_Meteo.Data_Meteo[aTsimul, 5];
                (Vent as SortieMoteur<double>).Valeur = m_Matrice_Meteo.Data_Meteo[aTsimul, 6] * Cven;
                (Teau as SortieMoteur<double>).Valeur = m_Matrice_Meteo.Data_Meteo[aTsimul, 7];
                (Hs as SortieMoteur<double>).Valeur = m_Matrice_Meteo.Data_Meteo[aTsimul, 8];
                (As as SortieMoteur<double>).Valeur = m_Matrice_Meteo.Data_Meteo[aTsimul, 9];
                // Hs is converted to radians; the sun counts as up from 0.0001 rad (about
                // 0.0057°), so tiny rounding values still count as night.
                if ((Hs.Valeur * Math.PI / 180) >= 0.0001)
                {
                    Jour_astro = 1;
                }
                else
                {
                    Jour_astro = 0;
                }
                // Maps an azimuth in [-180, 0) into [180, 360), e.g. -90 becomes 270.
                if (As.Valeur < 0)
                {
                    As_prim = As.Valeur + 360;
                }
                else
                {
                    As_prim = As.Valeur;
                }

                //correction 
                if (m_IsCorrectionMeteo)
                {
                    // Must run after the raw values are loaded, since it corrects Theta_ext,
                    // Wesite and Teau in place and derives Rho_ext from the corrected temperature.
                    Traitement_Climat(CorrAlt);
                }
                else
                {
                    Traitement_Climat(0);
                }
                //calcul  des valeurs théta_rm_J

                if (aTsimul < 24)
                {
                    m_theta_rm_J = 0;
                }
                else
                {
                    //condition de passage a J+1
                    if (aTsimul % 24 == 0)
                    {
                        // At a day change the previous reference and the previous 24 hours' mean
                        // are combined before the ring is overwritten by the current hour below.
                        m_theta_ei_moy_j_1 = Theta_rm_J;
                        // The ring holds corrected temperatures of hours 24(d-1) to 24d-1 at this
                        // point; e.g. a mean of 20 with an earlier reference of 15 gives 0.8*15 +
                        // 0.2*20 = 16.
                        m_theta_ei_moy_J = m_Theta_J_Precedent.Average();
                        //Formule pour m_theta_rm_J
                        m_theta_rm_J = 0.8 * m_theta_ei_moy_j_1 + 0.2 * m_theta_ei_moy_J;
                    }
                    // The same value is repeated for every hour of the day.
                    Theta_rm_J_annuelle[aTsimul] = Theta_rm_J;
                }
                //on stock les valeurs de temp extérieur opur calculer le prochain jour
                m_Theta_J_Precedent[aTsimul % 24] = Theta_ext.Valeur;
                //calul confort adapté
                Is_Conf_Adapt = (aTsimul >= m_DebutConfAdapt && aTsimul <= m_FinConfAdapt);
                // Stored as 0 or 1 per step.
                Is_Conf_Adapt_annuelle[aTsimul] = Convert.ToInt16(Is_Conf_Adapt);
            }
            catch (Exception)
            {

                throw;
            }
        }

        ///<summary>
        ///correction surr les données meteo.
        /// </summary>
        /// <param name="aCorrectionAltitude"></param>
        private void Traitement_Climat(double aCorrectionAltitude)
        {
            //correction sur température extérieure
            (Theta_ext as SortieMoteur<double>).Valeur = Theta_ext.Valeur - 0.005 * aCorrectionAltitude;
            //correction sur humidité 	
            //correction d'altitude pour W
            (Wesite as SortieMoteur<double>).Valeur = (Wesite.Valeur - 0.0025 * aCorrectionAltitude) / 1000;
            // idem pour la température de l'eau
            (Teau as SortieMoteur<double>).Valeur = Teau.Valeur - 0.005 * aCorrectionAltitude;
            //calcul de la densité de l'air en fonction de la température
            (Rho_ext as SortieMoteur<double>).Valeur = 350.4 / (273 + Theta_ext.Valeur);
        }

        /// <summary>
        /// Fonction de calcul de la période de confort adaptatif
        /// </summary>
        private void Calcul_Periode_Conf_Adapt()
        {
            double[] aTheta_ref_J = new double[365];
            // Day 0 has no previous day; day i uses the mean of day i-1's hours, corrected for
            // altitude like Theta_ext when the correction flag is set.
            aTheta_ref_J[0] = 0;
            for (int i = 1; i < 365; i++)
            {
                double aTemp = 0;
                for (int j = 24 * (i - 1); j < 24 * i; j++)
                {
                    aTemp += m_Matrice_Meteo.Data_Meteo[j, 1] - 0.005 * (m_IsCorrectionMeteo ? CorrAlt : 0);
                }
                aTemp = aTemp / 24;
                aTheta_ref_J[i] = 0.8 * aTheta_ref_J[i - 1] + 0.2 * aTemp;

            }
            // If no day reaches 16 °C, the start stays 365 and the end 0, so start 8760 and end 23
            // give an empty period.
            int aTemp_debut = 365;
            bool aSortBoucle = false;
            // First day whose reference is at least 16 °C starts the period.
            for (int i = 0; aSortBoucle == false && i < 365; i++)
            {
                if (aTheta_ref_J[i] >= 16)
                {
                    aSortBoucle = true;
                    aTemp_debut = i;
                }
            }
            int aTemp_fin = 0;
            aSortBoucle = false;
            // Last such day ends it; days below 16 °C in between stay inside the period.
            for (int i = 364; aSortBoucle == false && i >= 0; i--)
            {
                if (aTheta_ref_J[i] >= 16)
                {
                    aSortBoucle = true;
                    aTemp_fin = i;
                }
            }
            // Converts days to hour steps: day d covers hours 24d to 24d+23.
            m_DebutConfAdapt = aTemp_debut * 24;
            m_FinConfAdapt = aTemp_fin * 24 + 23;

        }

    }
}
