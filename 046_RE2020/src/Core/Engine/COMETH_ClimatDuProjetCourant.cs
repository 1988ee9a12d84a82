/*
 * A pool keyed by integer id registers climate objects behind one shared lock, and the climate
 * object turns an hourly weather matrix into the current step's outdoor conditions. Before Init, a
 * caller sets the Matrice_Meteo data, CorrAlt, Temp_Base, Mode and Cven. Init corrects the base
 * temperature for altitude and, in the Th_DB and Th_DC modes, derives the adaptive-comfort period
 * from the whole year. UpdateValues then runs once per step in increasing order: it copies the
 * step's row into the outputs, applies the altitude correction and updates a daily running mean of
 * outdoor temperature that depends on earlier calls.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using System.Threading;
using RE2020.Core.Exceptions;

namespace RE2020.Core.Engine
{
    internal class COMETH_PoolDeClimat : IObjetBase
    {
        private static COMETH_PoolDeClimat pool;
        /// <summary>
        /// Shared by all instances and guarded by syncRoot. AddClimat keys entries by the climate's
        /// Index while RemoveClimat uses the caller's ManagedThreadId, so removal only finds a
        /// climate whose Index equals that thread id.
        /// </summary>
        private static Dictionary<int, COMETH_ClimatDuProjetCourant> _map;

        private static object syncRoot = new object();

        private COMETH_PoolDeClimat()
        {
            _map = new Dictionary<int, COMETH_ClimatDuProjetCourant>(0);
        }

        /// <summary>
        /// Reads _map without a null check, so AddClimat or the private constructor must have
        /// created it first. An unknown id raises SimulationException.
        /// </summary>
        public static COMETH_ClimatDuProjetCourant get_Climat(int managedThreadId)
        {
            lock (syncRoot)
            {
                if (!_map.ContainsKey(managedThreadId))
                {
                    throw new SimulationException("Le climat " + managedThreadId.ToString() + " n'a pas été initialisé." +
                        "Vérifiez l'appel é la méthode COMETH_PoolDeCadenceur.Add_Cadenceur().");
                }
                return _map[managedThreadId];
            }
        }

        public static void RemoveClimat()
        {
            lock (syncRoot)
            {
                if (_map != null)
                {
                    _map.Remove(Thread.CurrentThread.ManagedThreadId);
                }
            }
        }

        public static void AddClimat(COMETH_ClimatDuProjetCourant aCOMETH_ClimatDuProjetCourant)
        {
            lock (syncRoot)
            {
                if (_map == null)
                {
                    _map = new Dictionary<int, COMETH_ClimatDuProjetCourant>(0);
                }
                // Indexer assignment replaces any climate already registered under the same Index
                // instead of throwing.
                _map[aCOMETH_ClimatDuProjetCourant.Index] = aCOMETH_ClimatDuProjetCourant;
            }
        }

        public int Index { get; set; }
        public string Name { get; set; }
    }
    /// <summary>
    /// classe ClimatDuProjetCourant du coeth2009
    /// </summary>
    public class COMETH_ClimatDuProjetCourant : IObjetBase, ICadenceurObserver
    {
        private COMETH_Matrice_Meteo m_Matrice_Meteo;

        private bool m_IsCorrectionMeteo;

        /// <summary>
        /// Ring buffer of the last 24 hourly corrected outdoor temperatures, written at slot
        /// aTsimul % 24.
        /// </summary>
        private double[] m_Theta_J_Precedent;

        private bool mIsDisposed;

        private E_Type_Etude_Sensibilite m_Type_Etude_Sensibilite;

        private double m_Cven;

        /// <summary>
        /// Mean of the previous day's hourly temperatures, blended into m_theta_rm_J at each day
        /// boundary.
        /// </summary>
        private double m_theta_ei_moy_J;

        private double m_theta_ei_moy_j_1;

        private double m_DirVent;

        private double m_Eseq;

        private StringBuilder m_Zone_Solaire = new StringBuilder();

        private double m_TAM;

        private double m_Delta_Ta;

        private double m_theta_rm_J;

        public int Index { get; set; }

        public string Name { get; set; }

        public bool IsCorrectionMeteo { get => m_IsCorrectionMeteo; set => m_IsCorrectionMeteo = value; }

        public E_Zone_Ete Zone_Ete_Int_Lit { get; set; }

        /// <summary>
        /// The department's summer zone (Ea to Ed) and winter zone (H1A to H3), set by the climate
        /// factory with the altitude correction.
        /// </summary>
        public string Zone_Climatique_Ete { get; set; }

        public string Zone_Climatique_Hiver { get; set; }

        public double CorrAlt { get; set; }

        public ISortieMoteur<E_Mode_de_calcul> Mode { get; set; }

        public E_Type_Etude_Sensibilite Type_Etude_Sensibilite { get => m_Type_Etude_Sensibilite; set => m_Type_Etude_Sensibilite = value; }

        public double Cven { get; set; }

        public double Vvent_ThD { get; set; }

        public ISortieMoteur<double> Temp_Ciel { get; set; }

        public ISortieMoteur<double> Theta_ext { get; set; }

        //Température extérieur au jour j (en °C)
        //calcul de la necessite de climatisation
        public double Theta_rm_J { get => m_theta_rm_J; }

        //Température extérieur au jour j (en °C)
        //calcul de la necessite de climatisation
        public double[] Theta_rm_J_annuelle { get; private set; }

        //Periode adaptee
        public int[] Is_Conf_Adapt_annuelle { get; private set; }

        public ISortieMoteur<double> Wesite { get; set; }

        /// <summary>
        /// Sky temperature minus outdoor temperature for the current step, valid once UpdateValues
        /// has run for that step.
        /// </summary>
        public double dTeciel => Temp_Ciel.Valeur - Theta_ext.Valeur;

        public ISortieMoteur<double> Temp_Base { get; set; }

        public ISortieMoteur<double> Vent { get; set; }

        public double DirVent => m_DirVent;

        public double Eseq { get => m_Eseq; set => m_Eseq = value; }

        public ISortieMoteur<double> Rho_ext { get; set; }

        public StringBuilder Zone_Solaire { get => m_Zone_Solaire; set => m_Zone_Solaire = value; }

        public double TAM { get => m_TAM; set => m_TAM = value; }

        public double Delta_Ta { get => m_Delta_Ta; set => m_Delta_Ta = value; }

        public ISortieMoteur<double> Teau { get; set; }

        public COMETH_Matrice_Meteo Matrice_Meteo { get => m_Matrice_Meteo; set => m_Matrice_Meteo = value; }

        public ISortieMoteur<double> As { get; private set; }

        public double As_prim { get; protected set; }

        public ISortieMoteur<double> Hs { get; private set; }

        public int Jour_astro { get; protected set; }

        public double Idi { get; internal set; }

        public double Idn { get; internal set; }

        public bool Is_Conf_Adapt { get; private set; }

        /// <summary>
        /// With start 1 and end -1 no step satisfies both bounds, so Is_Conf_Adapt stays false
        /// unless Init computes the period.
        /// </summary>
        private int m_DebutConfAdapt = 1;
        private int m_FinConfAdapt = -1;

        public int DebutConfAdapt { get => m_DebutConfAdapt; }

        public int FinConfAdapt { get => m_FinConfAdapt; }

        public COMETH_ClimatDuProjetCourant(int dureeSimu, bool aIsCorrectionMeteo)
        {
            this.Matrice_Meteo = new COMETH_Matrice_Meteo();
            this.Mode = new SortieMoteur<E_Mode_de_calcul>();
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
            this.m_IsCorrectionMeteo = aIsCorrectionMeteo;
            m_Theta_J_Precedent = new double[24];
            // Indexed by step in UpdateValues, so dureeSimu must cover every aTsimul passed there.
            // Entries for the first 24 steps are never written and stay 0.
            Theta_rm_J_annuelle = new double[dureeSimu];

            Is_Conf_Adapt_annuelle = new int[dureeSimu];
        }


        /// <summary>
        /// Releases only the weather matrix reference and marks the object disposed; repeated calls
        /// do nothing more.
        /// </summary>
        private void Dispose(bool disposing)
        {
            if (!this.mIsDisposed)
            {
                if (disposing)
                {
                    this.m_Matrice_Meteo = null;

                }
            }
            this.mIsDisposed = true;
        }

        public void Init()
        {
            // Lowers Temp_Base by 0.005 per unit of CorrAlt, e.g. CorrAlt 400 gives -2. The
            // correction applies to the current value, so Init must run only once; the else branch
            // keeps the value as it is.
            if (this.m_IsCorrectionMeteo)
            {
                ((SortieMoteur<double>)Temp_Base).Valeur = Temp_Base.Valeur - 0.005 * CorrAlt;
            }
            else
            {
                ((SortieMoteur<double>)Temp_Base).Valeur = Temp_Base.Valeur;
            }
            // Calcul_Periode_Conf_Adapt reads the weather matrix, so Data_Meteo and CorrAlt must
            // be set before Init. Other modes keep the empty default period.
            if (Mode.Valeur == E_Mode_de_calcul.Th_DB || Mode.Valeur == E_Mode_de_calcul.Th_DC)
            {
                Calcul_Periode_Conf_Adapt();
            }
        }

        public virtual void UpdateValues(int aTsimul, int aDureeSimul)
        {
            try
            {
                // Both bounds are inclusive hour indices from Calcul_Periode_Conf_Adapt. The flag
                // is also stored as 0 or 1 for each step.
                Is_Conf_Adapt = (aTsimul >= m_DebutConfAdapt && aTsimul <= m_FinConfAdapt);
                Is_Conf_Adapt_annuelle[aTsimul] = Convert.ToInt16(Is_Conf_Adapt);

                ((SortieMoteur<double>)this.Theta_ext).Valeur = this.m_Matrice_Meteo.Data_Meteo[aTsimul, 1];
                ((SortieMoteur<double>)this.Wesite).Valeur = this.m_Matrice_Meteo.Data_Meteo[aTsimul, 2];
                // Direct and diffuse irradiance are copied raw; Traitement_Climat does not adjust
                // them.
                Idn = this.m_Matrice_Meteo.Data_Meteo[aTsimul, 3];
                Idi = this.m_Matrice_Meteo.Data_Meteo[aTsimul, 4];
                ((SortieMoteur<double>)this.Temp_Ciel).Valeur = this.m_Matrice_Meteo.Data_Meteo[aTsimul, 5];
                ((SortieMoteur<double>)this.Teau).Valeur = this.m_Matrice_Meteo.Data_Meteo[aTsimul, 7];
                ((SortieMoteur<double>)this.Hs).Valeur = this.m_Matrice_Meteo.Data_Meteo[aTsimul, 8];
                ((SortieMoteur<double>)this.As).Valeur = this.m_Matrice_Meteo.Data_Meteo[aTsimul, 9];
                ((SortieMoteur<double>)this.Vent).Valeur = this.m_Matrice_Meteo.Data_Meteo[aTsimul, 6] * this.Cven;
                // Hs is in degrees; a solar height of at least 0.0001 rad counts as astronomical
                // daytime.
                if (this.Hs.Valeur * Math.PI / 180.0 >= 0.0001)
                {
                    this.Jour_astro = 1;
                }
                else
                {
                    this.Jour_astro = 0;
                }
                // Maps negative azimuths into the 0 to 360 range, e.g. -90 becomes 270.
                if (this.As.Valeur < 0.0)
                {
                    this.As_prim = this.As.Valeur + 360.0;
                }
                else
                {
                    this.As_prim = this.As.Valeur;
                }
                // Traitement_Climat must run even without correction, because it also divides
                // Wesite by 1000 and computes Rho_ext. The 0 argument only removes the altitude
                // terms.
                if (m_IsCorrectionMeteo)
                {
                    Traitement_Climat(CorrAlt);
                }
                else
                {
                    Traitement_Climat(0);
                }
                //calcul temperature moyenne climatique de reference

                if (aTsimul < 24)
                {
                    m_theta_rm_J = 0;
                }
                else
                {
                    // At each day boundary the reference becomes 0.8 × previous reference + 0.2 ×
                    // mean of the last 24 hours, e.g. 15 and 20 give 16. At hour 24 the previous
                    // reference is still 0, so the first value is 0.2 × the first day's mean.
                    if (aTsimul % 24 == 0)
                    {
                        //affectation de la valeur d entrée de la méthode traitement jour j
                        m_theta_ei_moy_j_1 = Theta_rm_J;
                        m_theta_ei_moy_J = m_Theta_J_Precedent.Average();//valeur moyenne de la tableau theta_ext à j-1
                        m_theta_rm_J = 0.8 * m_theta_ei_moy_j_1 + 0.2 * m_theta_ei_moy_J;
                    }
                    Theta_rm_J_annuelle[aTsimul] = Theta_rm_J;
                }
                // Written after the average, so at a day boundary the buffer still holds all 24
                // hours of the day before. The stored value is the altitude-corrected temperature.
                m_Theta_J_Precedent[aTsimul % 24] = Theta_ext.Valeur;

            }
            catch (Exception)
            {
                throw;
            }
        }

        /// <summary>
        /// Temperatures drop by 0.005 per unit of correction, and Wesite by 0.0025 per unit before
        /// division by 1000. Rho_ext uses the corrected temperature, e.g. with no correction and
        /// Theta_ext 20 it is 350.4/293 ≈ 1.196.
        /// </summary>
        private void Traitement_Climat(double aCorrectionAltitude)
        {
            ((SortieMoteur<double>)Theta_ext).Valeur = Theta_ext.Valeur - 0.005 * aCorrectionAltitude;
            ((SortieMoteur<double>)Wesite).Valeur = (Wesite.Valeur - 0.0025 * aCorrectionAltitude) / 1000.0;
            ((SortieMoteur<double>)Teau).Valeur = Teau.Valeur - 0.005 * aCorrectionAltitude;
            ((SortieMoteur<double>)Rho_ext).Valeur = 350.4 / (273.0 + Theta_ext.Valeur);
        }

        /// <summary>
        /// Builds a daily reference for 365 days with the same 0.8/0.2 recurrence as UpdateValues,
        /// starting at 0 on day 0. Day i averages the corrected temperatures of hours 24(i-1) to
        /// 24i-1, so the matrix needs at least 8736 rows.
        /// </summary>
        private void Calcul_Periode_Conf_Adapt()
        {
            double[] aTheta_ref_J = new double[365];
            aTheta_ref_J[0] = 0.0;
            for (int i = 1; i < 365; i++)
            {
                double aTemp = 0.0;
                for (int j = 24 * (i - 1); j < 24 * i; j++)
                {
                    aTemp += m_Matrice_Meteo.Data_Meteo[j, 1] -
                        0.005 * (m_IsCorrectionMeteo ? CorrAlt : 0);
                }
                aTemp /= 24.0;
                aTheta_ref_J[i] = 0.8 * aTheta_ref_J[i - 1] + 0.2 * aTemp;
            }
            // Finds the first day whose reference reaches 16. If none does, the start stays 365
            // (hour 8760) and the end stays 0 (hour 23), which leaves the period empty.
            int aTemp_debut = 365;
            bool aSortBoucle = false;
            for (int k = 0; !aSortBoucle && k < 365; k++)
            {
                if (aTheta_ref_J[k] >= 16.0)
                {
                    aSortBoucle = true;
                    aTemp_debut = k;
                }
            }
            int aTemp_fin = 0;
            aSortBoucle = false;
            // Scanning backwards finds the last qualifying day; days in between are included even
            // if their reference dips below 16.
            for (int i = 364; !aSortBoucle && i >= 0; i--)
            {
                if (aTheta_ref_J[i] >= 16.0)
                {
                    aSortBoucle = true;
                    aTemp_fin = i;
                }
            }
            // Converts days to inclusive hours, e.g. days 150 and 250 give hours 3600 to 6023.
            m_DebutConfAdapt = aTemp_debut * 24;
            m_FinConfAdapt = aTemp_fin * 24 + 23;
        }
    }
}
