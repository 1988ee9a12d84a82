using System;
using System.ComponentModel.Composition;
using System.Linq;
using System.Text;
using RentaRo;
using RE2020.Extensions;
using RE2020.Extensions.Enums;
using RE2020.Extensions.Services;
using COMETH.Moteur.Cadenceur;
using COMETH.Moteur.Eex.Meteo.Climat;
using COMETH.ExtensionsManager;
using COMETH.Moteur.Eex.Meteo.Climat.Rayonnement;

#pragma warning disable 1591

namespace COMETH.Moteur.Eex.Meteo.Climat
{
    /// <summary>
    /// Representation du climat d'un site d'étude
    /// </summary>
    public class COMETH_ClimatDuProjetCourant : IObjetBase, ICadenceurObserver
    {
        /// <summary>
        /// Hourly weather table read by UpdateValues and Calcul_Periode_Conf_Adapt. Column 1 is the
        /// outdoor temperature; columns 2 to 9 hold the other quantities listed in UpdateValues.
        /// </summary>
        private COMETH_Matrice_Meteo m_Matrice_Meteo;
        private bool m_IsCorrectionMeteo;
        /// <summary>
        /// Ring buffer of the 24 outdoor temperatures of the current day, in slot aTsimul % 24. At
        /// a day's first hour it still holds the whole previous day.
        /// </summary>
        private double[] m_Theta_J_Precedent;
                
        private double m_DirVent = 0;
        private E_Type_Etude_Sensibilite m_Type_Etude_Sensibilite;
        private double m_Cven;
        private double m_theta_ei_moy_J;
        private double m_theta_ei_moy_j_1;

        private double m_Eseq;

        private bool mIsDisposed = false;

        /// <summary>
        /// Dispose
        /// </summary>
        /// <param name="disposing"></param>
        private void Dispose(bool disposing)
        {
            if (!mIsDisposed)
            {
                if (disposing)
                {
                    m_Matrice_Meteo = null;
                }
            }
            mIsDisposed = true;
        }
        #region Constructeur

        /// <summary>
        /// Constructeur
        /// </summary>
        public COMETH_ClimatDuProjetCourant(int dureeSimu, bool aIsCorrectionMeteo)
        {
            // Starts empty rather than null, so Zone_Solaire can be appended to straight away.
            m_Zone_Solaire = new System.Text.StringBuilder();
            Matrice_Meteo = new COMETH_Matrice_Meteo();

            // Initialisation des sorties
            Mode = new SortieMoteur<E_Mode_de_calcul>();
            Vent = new SortieMoteur<double>();
            Theta_ext = new SortieMoteur<double>();
            Wesite = new SortieMoteur<double>();
            Temp_Ciel = new SortieMoteur<double>();
            Vent = new SortieMoteur<double>();
            Teau = new SortieMoteur<double>();
            Hs = new SortieMoteur<double>();
            As = new SortieMoteur<double>();
            Temp_Base = new SortieMoteur<double>();
            Rho_ext = new SortieMoteur<double>();

            m_IsCorrectionMeteo = aIsCorrectionMeteo;
            m_Theta_J_Precedent = new double[24];
            // One slot per time step. UpdateValues writes at index aTsimul, so every aTsimul must
            // stay below dureeSimu.
            Theta_rm_J_annuelle = new double[dureeSimu];

            // Holds 1 or 0 per time step and follows the same length rule as Theta_rm_J_annuelle.
            Is_Conf_Adapt_annuelle = new int[dureeSimu];
        }
        #endregion

        #region Proprietes

        /// <summary>
        /// Index
        /// </summary>
        public int Index { get; set; }

        /// <summary>
        /// Nom du climat
        /// </summary>
        public string Name { get; set; }

        /// <summary>
        /// Prise en compte de l'altitude du site dans le calcul de la Météo
        /// </summary>
        public bool IsCorrectionMeteo { get { return m_IsCorrectionMeteo; } set { m_IsCorrectionMeteo = value; } }

        /// <summary>
        /// Utilisé dans le cas de l'étude de sensibilité du CE2
        /// </summary>
        public E_Zone_Ete Zone_Ete_Int_Lit { get; set; }

        /// <summary>
        /// Correction en altitude
        /// </summary>
        public double CorrAlt { get; set; }

        /// <summary>
        /// Mode de calcul
        /// </summary>
        public ISortieMoteur<E_Mode_de_calcul> Mode { get; set; }

        public E_Type_Etude_Sensibilite Type_Etude_Sensibilite
        {
            get { return m_Type_Etude_Sensibilite; }
            set { m_Type_Etude_Sensibilite = value; }
        }

        /// <summary>
        /// Correlation entre le vent annuel de la Meteonorm et le vent annuelmesure dans les fiches test du projet PASSYS
        /// Correlation valable pour les 4 fichiers meteo 12 stations Meteonorm du projet PASSYS
        ///  source : rapport d'avancement PASSYS du 01/02/2000 entre le GARTARA, le CNAM, NEUCHATEL
        ///  (Vent reel / Vent annuel theoriquement appliqué dans les modelisations TH BCE)
        /// </summary>
        public double Cven { get; set; }


        public double Vvent_ThD { get; set; }

        /// <summary>
        /// Température du ciel
        /// </summary>
        public ISortieMoteur<double> Temp_Ciel { get; set; }

        /// <summary>
        /// Température extérieure air sec sous abri
        /// </summary>
        public ISortieMoteur<double> Theta_ext { get; set; }

        /// <summary>
        /// Température extérieure moyenne glissante du jour
        /// </summary>
        public double Theta_rm_J { get { return m_theta_rm_J; } }

        /// <summary>
        /// Température extérieure moyenne glissante sur l'année
        /// </summary>
        public double[] Theta_rm_J_annuelle { get; private set; }


        public int[] Is_Conf_Adapt_annuelle { get; private set; }
        double m_theta_rm_J;

        /// <summary>
        /// Wesite
        /// </summary>
        public ISortieMoteur<double> Wesite { get; set; }

        /// <summary>
        /// Delta T ciel
        /// </summary>
        public double dTeciel { get { return Temp_Ciel.Valeur - Theta_ext.Valeur; } }

        /// <summary>
        /// Temperature Eau Froide (Base)
        /// </summary>
        public ISortieMoteur<double> Temp_Base { get; set; }

        /// <summary>
        /// Vitesse de vent
        /// </summary>
        public ISortieMoteur<double> Vent { get; set; }

        /// <summary>
        /// Direction du vent : 0  = vent de nord , 90 : vent d'est , 180 : vent de sud , 270 : vent d'ouest
        /// </summary>
        public double DirVent { get { return m_DirVent; } }

        public double Eseq
        {
            get { return m_Eseq; }
            set { m_Eseq = value; }
        }

        /// <summary>
        /// Densite de l'air
        /// </summary>
        public ISortieMoteur<double> Rho_ext { get; set; }

        private System.Text.StringBuilder m_Zone_Solaire;

        public System.Text.StringBuilder Zone_Solaire
        {
            get { return m_Zone_Solaire; }
            set { m_Zone_Solaire = value; }
        }

        private double m_TAM;
        private double m_Delta_Ta;

        /// <summary>
        /// Température Ambiente max pour chaque jour
        /// (pour le mois de mars)
        /// </summary>
        public double TAM
        {
            get { return m_TAM; }
            set { m_TAM = value; }
        }

        /// <summary>
        /// Écart de température par rapport à la température de référence à 16°C 
        /// (on ne calcul pas l’écart lorsque la température ambiante max et inférieurs à 16°C)
        /// </summary>
        public double Delta_Ta
        {
            get { return m_Delta_Ta; }
            set { m_Delta_Ta = value; }
        }

        /// <summary>
        /// Température de l'eau
        /// </summary>
        public ISortieMoteur<double> Teau { get; set; }

        /// <summary>
        /// Matrice_Meteo
        /// </summary>
        public COMETH_Matrice_Meteo Matrice_Meteo
        {
            get { return m_Matrice_Meteo; }
            set { m_Matrice_Meteo = value; }
        }

        /// <summary>
        /// Azimuth soleil
        /// </summary>
        public ISortieMoteur<double> As { get; private set; }

        /// <summary>
        /// Azimuth Soleil Second
        /// </summary>
        public double As_prim { get; protected set; }

        /// <summary>
        /// Hauteur soleil
        /// </summary>
        public ISortieMoteur<double> Hs { get; private set; }

        /// <summary>
        /// Indicateur jour soleil /nuit
        /// 1: Jour   0: nuit
        /// </summary>
        public int Jour_astro { get; protected set; }

        /// <summary>
        /// Eclairement incliné diffus
        /// </summary>
        public double Idi { get; internal set; }

        /// <summary>
        /// Eclairement incliné direct
        /// </summary>
        public double Idn { get; internal set; }

        /// <summary>
        /// Indique si le pas de temps courant est en période de confort adaptatif
        /// </summary>
        [RentaRo_Property(Title = "Is Confort Adaptatif")]
        public bool Is_Conf_Adapt { get; private set; }

        /// <summary>
        /// Start 1 and end -1 form an empty interval, so Is_Conf_Adapt stays false unless
        /// Calcul_Periode_Conf_Adapt replaces them.
        /// </summary>
        private int m_DebutConfAdapt = 1;
        private int m_FinConfAdapt = -1;

        /// <summary>
        /// Début confort adaptatif sur les 365 jours
        /// </summary>
        public int DebutConfAdapt { get { return m_DebutConfAdapt; } }

        /// <summary>
        /// Fin confort adaptatif sur les 365 jours
        /// </summary>
        public int FinConfAdapt { get { return m_FinConfAdapt; } }


        #endregion

        #region Méthodes

        /// <summary>
        /// Initialisation des variables de calculs envbase
        /// </summary>
        public void Init()
        {
            // Variables climat
            if (m_IsCorrectionMeteo)
            {
                ((Temp_Base as SortieMoteur<double>).Valeur) = Temp_Base.Valeur - 0.005 * CorrAlt;
            }
            else ((Temp_Base as SortieMoteur<double>).Valeur) = Temp_Base.Valeur;

            // The adaptive-comfort period is only derived for the two alternating-period modes.
            // Other modes keep the empty default interval.
            if (Mode.Valeur == E_Mode_de_calcul.E_Conf_Conv_Periode_Alternee || Mode.Valeur == E_Mode_de_calcul.E_Conf_Adapt_Periode_Alternee)
            {
                // Needs Matrice_Meteo loaded and CorrAlt set first, because it reads the raw
                // hourly temperatures directly.
                Calcul_Periode_Conf_Adapt();
            }
        }

        #region Meteo
        /// <summary>
        /// Mise à jour des propriétés en fonction du pas de temps
        /// </summary>
        /// <param name="aTsimul">aTsimul</param>
        /// <param name="aDureeSimul">Durée de la simulation</param>
        public virtual void UpdateValues(int aTsimul, int aDureeSimul)
        {
            try
            {
                // Both bounds are inclusive hour indices, e.g. 2880 to 6503 for days 120 to 270.
                Is_Conf_Adapt = (((aTsimul >= m_DebutConfAdapt) && (aTsimul <= m_FinConfAdapt)) ? true : false);
                Is_Conf_Adapt_annuelle[aTsimul] = Convert.ToInt16(Is_Conf_Adapt);

                //Température exterieure sous abri
                ((Theta_ext as SortieMoteur<double>).Valeur) = Matrice_Meteo.Data_Meteo[aTsimul, 1];
                //Humidité absolue
                ((Wesite as SortieMoteur<double>).Valeur) = Matrice_Meteo.Data_Meteo[aTsimul, 2];
                //Eclairement normal direct
                Idn = Matrice_Meteo.Data_Meteo[aTsimul, 3];
                //Eclairement horizontal diffus
                Idi = Matrice_Meteo.Data_Meteo[aTsimul, 4];
                //Température ciel
                ((Temp_Ciel as SortieMoteur<double>).Valeur) = Matrice_Meteo.Data_Meteo[aTsimul, 5];
                //Température eau (pas de la Meteo --> externe)
                ((Teau as SortieMoteur<double>).Valeur) = Matrice_Meteo.Data_Meteo[aTsimul, 7];
                //Hauteur soleil
                ((Hs as SortieMoteur<double>).Valeur) = Matrice_Meteo.Data_Meteo[aTsimul, 8];
                //Azimut soleil
                ((As as SortieMoteur<double>).Valeur) = Matrice_Meteo.Data_Meteo[aTsimul, 9];

                //Vitesse du vent
                ((Vent as SortieMoteur<double>).Valeur) = Matrice_Meteo.Data_Meteo[aTsimul, 6] * Cven;

                //Jour de l'année en tant que jour astronomique
                if ((Hs.Valeur * Math.PI / 180) >= (1e-4)) Jour_astro = 1;
                else Jour_astro = 0;

                // Calcul de l'azimut soleil second
                if (As.Valeur < 0) As_prim = As.Valeur + 360;
                else As_prim = As.Valeur;

                if (m_IsCorrectionMeteo)
                {
                    // This also runs with 0 when correction is off, because it divides Wesite by
                    // 1000 and computes Rho_ext. Skipping it would leave Wesite unscaled and
                    // Rho_ext not updated for this step.
                    Traitement_Climat(CorrAlt);
                }
                else
                {
                    Traitement_Climat(0);
                }

                //Calcul Theta_rm
                if (aTsimul < 24)
                {
                    // The first day has no complete previous day, so the running mean stays 0 and
                    // Theta_rm_J_annuelle keeps 0 for hours 0 to 23.
                    m_theta_rm_J = 0;
                }
                else
                {
                    // Updated once per day at its first hour, before slot 0 of the buffer is
                    // overwritten below, so the average covers the 24 hours of the previous day.
                    // Example: a previous running mean of 15 and a day mean of 20 give 0.8 × 15 +
                    // 0.2 × 20 = 16. At hour 24 the previous value is 0, so the first result is a
                    // fifth of day 0's mean.
                    if (aTsimul % 24 == 0)
                    {
                        m_theta_ei_moy_j_1 = Theta_rm_J;
                        m_theta_ei_moy_J = m_Theta_J_Precedent.Average();
                        m_theta_rm_J = 0.8 * m_theta_ei_moy_j_1 + 0.2 * m_theta_ei_moy_J;
                    }
                    // Every hour of a day stores the same value, the one computed at that day's
                    // first hour.
                    Theta_rm_J_annuelle[aTsimul] = Theta_rm_J;//on stocke la valeur sur l'année pour pouvoir la recharger debut des autres typo
                }

                //on stocke pour le fonctionnement sur la journée
                m_Theta_J_Precedent[aTsimul % 24] = Theta_ext.Valeur;

            }
            catch (Exception)
            {
                throw;
            }

        }
        
       
        /// <summary>
        /// Correction de la météo en fonction de l'altitude du projet
        /// </summary>
        /// <param name="aCorrectionAltitude">Altitude du projet</param>
        private void Traitement_Climat(double aCorrectionAltitude)
        {
            //Calcul de la température extérieure
            ((Theta_ext as SortieMoteur<double>).Valeur) = Theta_ext.Valeur - 0.005 * aCorrectionAltitude;
            //Calcul de l'humidité absolue
            ((Wesite as SortieMoteur<double>).Valeur) = (Wesite.Valeur - 0.0025 * aCorrectionAltitude) / 1000;
            //Calcul de la température d'eau
            ((Teau as SortieMoteur<double>).Valeur) = Teau.Valeur - 0.005 * aCorrectionAltitude;
            //Calcul de la densité de l'air
            ((Rho_ext as SortieMoteur<double>).Valeur) = 350.4 / (273 + (Theta_ext.Valeur));
        }


        #endregion

        #region Confort Adapatatif
        /// <summary>
        /// Scans the whole year once from the raw table to find the first and last day whose
        /// running mean reaches 16°C. The result does not depend on values produced step by step in
        /// UpdateValues.
        /// </summary>
        private void Calcul_Periode_Conf_Adapt()
        {
            // Fixed at 365 days. Data_Meteo needs at least 364 × 24 rows, since day 364 reads
            // hours 8712 to 8735.
            double[] Theta_rm_Jour = new double[365];
            Theta_rm_Jour[0] = 0;
            for (int i = 1; i < 365; i++)
            {
                double moyenne = 0;
                for (int h = 24 * (i - 1); h < 24 * i; h++)
                {
                    // Same 0.005-per-unit altitude correction as Traitement_Climat; CorrAlt 400
                    // lowers each hour by 2°C.
                    moyenne = moyenne + (m_Matrice_Meteo.Data_Meteo[h, 1] - 0.005 * (m_IsCorrectionMeteo ? CorrAlt : 0));
                }
                moyenne = moyenne / 24;
                // Day i uses the mean of day i - 1, matching UpdateValues, which at a day's first
                // hour averages the day before.
                Theta_rm_Jour[i] = 0.8 * Theta_rm_Jour[i - 1] + 0.2 * moyenne;
            }

            // If no day reaches 16, Debut stays 365 and Fin stays 0. That gives hours 8760 to 23,
            // which is an empty interval.
            int Debut = 365;
            bool Test_Deb = false;
            for (int i = 0; i < 365 && Test_Deb == false; i++)
            {
                if (Theta_rm_Jour[i] >= 16)
                {
                    Debut = i;
                    Test_Deb = true;
                }
            }

            int Fin = 0;
            bool Test_Fin = false;
            // Searching from the end finds the last qualifying day. Colder days between Debut and
            // Fin still fall inside the period.
            for (int i = 364; i >= 0 && Test_Fin == false; i--)
            {
                if (Theta_rm_Jour[i] >= 16)
                {
                    Fin = i;
                    Test_Fin = true;
                }
            }

            m_DebutConfAdapt = Debut * 24;
            // Fin × 24 + 23 is the last hour of day Fin, so the whole day counts; day 270 ends at
            // hour 6503.
            m_FinConfAdapt = Fin * 24 + 23;
        }
        #endregion
        #endregion
    }
}
