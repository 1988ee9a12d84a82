// Brought from 046_RE2020 (Core/Engine/COMETH_CadenceurDuProjetCourant.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using System;
using System.Collections.Generic;
using COMETH.Moteur.Cadenceur;

namespace COMETH
{
    /// <summary>
    /// Steps an hourly simulation clock over a matrix that holds one calendar row per simulated
    /// hour, publishing each row into the SortieMoteur outputs and raising events around each step.
    /// A constructor loads the matrix, either the full table chosen by calculation mode or a
    /// renumbered hour range, and sets Duree_Simul to its row count. Init moves T_Simul to 0,
    /// publishes row 0, starts the status timer, initialises attached observers, then raises
    /// OnInitialization and the first NewHour. Each Get_Heure_Suivante raises EndHour, advances
    /// T_Simul, and either ends the run or republishes the row and raises NewDay and NewHour. The
    /// scenario pair steps the same matrix but raises only OnNewHour_Scenario.
    /// </summary>
    public class COMETH_CadenceurDuProjetCourant : IObjetBase
    {
        /// <summary>
        /// Mode of the currently loaded matrix, where -1 means none. The mode constructor compares
        /// against it so that a matrix is loaded only for a different mode.
        /// </summary>
        private int m_Mode_Old_Simu = -1;

        /// <summary>
        /// Hour within the simulated day, T_Simul modulo 24, set by Traitement_Cadenceur; for
        /// example, T_Simul 50 gives 2.
        /// </summary>
        protected int m_Heure_Jour;

        /// <summary>
        /// Value Periode_Journee held before the latest Traitement_Cadenceur reclassified it; Init
        /// sets it to Nuit.
        /// </summary>
        private RT_Periode_Journee m_Periode_Journee_Heure_Precedente;

        /// <summary>
        /// One row per simulated hour, indexed by T_Simul. Fill_Data_Cadenceur reads columns 0 to 9
        /// as Htsmd, Htsmf, Jour_Mois, Jsem, EHLO, IHJ, IHS, ISEM, IMOIS and Jour_annee.
        /// </summary>
        private int[,] m_Data_Cadenceur;

        /// <summary>
        /// Set once T_Simul reaches Duree_Simul; Init, Reset and Init_Scenario clear it.
        /// </summary>
        protected bool m_EOF;
        /// <summary>
        /// Notified from NewHour before any OnNewHour subscriber. Attach adds to it, Detach clears
        /// it, and Reset leaves it in place.
        /// </summary>
        List<ICadenceurObserver> mObservers = new List<ICadenceurObserver>(0);
        #region Constructeurs

        /// <summary>
        /// T_Simul starts at -1, so no hour is current until Init or Init_Scenario runs. An
        /// unsupported mode makes Load_Data_Cadenceur throw NotSupportedException, and a null
        /// matrix ends in SimulationException.
        /// </summary>
        public COMETH_CadenceurDuProjetCourant(E_Mode_de_calcul aMode, bool sIsEtudeSensibilite = false)
        {
            IsEtudeSensibilite = sIsEtudeSensibilite;
            InitObjects();

            (T_Simul as SortieMoteur<int>).Valeur = -1;

            if (m_Mode_Old_Simu != (int)aMode)
            {
                Load_Data_Cadenceur(aMode);
                m_Mode_Old_Simu = (int)aMode;
            }

            // Duree_Simul is the row count, so valid hours run from 0 to Duree_Simul - 1; for
            // example, 8760 rows give hours 0 to 8759.
            if (m_Data_Cadenceur != null)
            {
                (Duree_Simul as SortieMoteur<int>).Valeur = m_Data_Cadenceur.GetLength(0);
            }
            else
            {
                throw new SimulationException("Erreur lors du chargement du cadenceur");
            }

        }


        /// <summary>
        /// Builds a matrix for hours from aHeureDebut up to but excluding aHeureFin; for example,
        /// 100 and 268 give 168 rows. IsEtudeSensibilite stays false with this constructor.
        /// </summary>
        public COMETH_CadenceurDuProjetCourant(int aHeureDebut, int aHeureFin)
        {

            InitObjects();

            (T_Simul as SortieMoteur<int>).Valeur = -1;

            Load_Data_Cadenceur(aHeureDebut, aHeureFin);

            if (m_Data_Cadenceur != null)
            {
                (Duree_Simul as SortieMoteur<int>).Valeur = m_Data_Cadenceur.GetLength(0);
            }
            else
            {
                throw new SimulationException("Erreur lors du chargement du cadenceur");
            }
        }

        /// <summary>
        /// Creates the output holders. Every later write casts them to SortieMoteur, so a property
        /// replaced through its public setter by another ISortieMoteur implementation would make
        /// that cast yield null.
        /// </summary>
        private void InitObjects()
        {
            this.T_Simul = new SortieMoteur<int>();
            this.Duree_Simul = new SortieMoteur<int>();
            this.EHLO = new SortieMoteur<int>();
            this.Htsmd = new SortieMoteur<int>();
            this.Htsmf = new SortieMoteur<int>();
            this.IHJ = new SortieMoteur<int>();
            this.IHS = new SortieMoteur<int>();
            this.IMOIS = new SortieMoteur<RT_Mois>();
            this.ISEM = new SortieMoteur<int>();
            this.Jour_annee = new SortieMoteur<int>();
            this.JourDepuisDebutDuCalcul = new SortieMoteur<int>();
            this.Jour_Mois = new SortieMoteur<int>();
            this.Jsem = new SortieMoteur<RT_Jour>();
            this.Jsem_Legal = new SortieMoteur<RT_Jour>();
            this.Heure_Legal = new SortieMoteur<int>();
            this.Heure_Locale_Semaine = new SortieMoteur<int>();
            this.Periode_Journee = new SortieMoteur<RT_Periode_Journee>();
        }
        #endregion Construction

        #region Property definitions   

        public int Index
        {
            get;
            set;
        }

        public string Name
        {
            get;
            set;
        }

        public ISortieMoteur<int> T_Simul
        {
            get;
            set;
        }

        public ISortieMoteur<int> Duree_Simul
        {
            get;
            set;
        }

        public ISortieMoteur<int> EHLO
        {
            get;
            set;
        }

        public ISortieMoteur<int> Htsmd
        {
            get;
            set;
        }

        public ISortieMoteur<int> Htsmf
        {
            get;
            set;
        }

        public ISortieMoteur<int> IHJ
        {
            get;
            set;
        }

        public ISortieMoteur<int> IHS
        {
            get;
            set;
        }

        public ISortieMoteur<RT_Mois> IMOIS
        {
            get;
            set;
        }

        public ISortieMoteur<int> ISEM
        {
            get;
            set;
        }

        public ISortieMoteur<int> Jour_annee
        {
            get;
            set;
        }

        public ISortieMoteur<int> JourDepuisDebutDuCalcul
        {
            get;
            private set;
        }

        public ISortieMoteur<int> Jour_Mois
        {
            get;
            set;
        }

        public ISortieMoteur<RT_Jour > Jsem
        {
            get;
            set;
        }

        public ISortieMoteur<RT_Jour> Jsem_Legal
        {
            get;
            set;
        }

        public ISortieMoteur<int> Heure_Legal
        {
            get;
            set;
        }

        public ISortieMoteur<int> Heure_Locale_Semaine
        {
            get;
            set;
        }

        public ISortieMoteur<RT_Periode_Journee> Periode_Journee
        {
            get;
            set;
        }

        public RT_Periode_Journee Periode_Journee_Heure_Precedente
        {
            get { return m_Periode_Journee_Heure_Precedente; }
        }

        /// <summary>
        /// Returns the matrix itself, so writes through it change the rows this clock publishes.
        /// </summary>
        public int[,] Data_Cadenceur
        {
            get { return m_Data_Cadenceur; }
        }

        public bool EOF
        {
            get { return m_EOF; } 
        }

        #endregion

        #region Public properties

        public bool IsEtudeSensibilite
        {
            get;
            set;
        }

        #endregion

        #region Methodes publiques

        public event EventHandler OnNewHour;
        /// <summary>
        /// Observers receive the current T_Simul and Duree_Simul before OnNewHour subscribers run.
        /// </summary>
        public virtual void NewHour(EventArgs e) {
            foreach (var item in mObservers)
            {
                item.UpdateValues(T_Simul.Valeur, Duree_Simul.Valeur);
            }
            this.OnNewHour?.Invoke(this, e);
        }

        public event EventHandler OnEndHour;
        public virtual void EndHour(EventArgs e) => this.OnEndHour?.Invoke(this, e);

        public event EventHandler OnNewDay;
        /// <summary>
        /// Raised only from Get_Heure_Suivante, so neither Init nor the scenario path raises it,
        /// and hour 0 gets no NewDay.
        /// </summary>
        protected virtual void NewDay(EventArgs e) => this.OnNewDay?.Invoke(this, e);

        public event EventHandler OnInitialization;

        public event EventHandler OnFinalization;
        public virtual void Finalization(EventArgs e) => this.OnFinalization?.Invoke(this, e);

        public event EventHandler OnNewHour_Scenario;
        public virtual void NewHour_Scenario(EventArgs e) => this.OnNewHour_Scenario?.Invoke(this, e);

        /// <summary>
        /// The order matters here. T_Simul must be 0 before Fill_Data_Cadenceur reads that row, and
        /// the status timer is sized from the Duree_Simul set at construction. Observers are
        /// initialised before OnInitialization and before the first NewHour for hour 0.
        /// </summary>
        public void Init()
        {
            (T_Simul as SortieMoteur<int>).Valeur = 0;
            m_EOF = false;
            m_Periode_Journee_Heure_Precedente = RT_Periode_Journee.Nuit;
            Fill_Data_Cadenceur();
            COMETH_Status Status = COMETH_Status.Status;
            Status.Init_Timer(Duree_Simul.Valeur);

            foreach (var cadenceurObserver in mObservers)
            {
                cadenceurObserver.Init();
            }
            this.OnInitialization?.Invoke(this, new EventArgs());
            
            //on lance le calcul
            NewHour(new EventArgs());
        }

        /// <summary>
        /// CalculB, CalculC, CalculD and CalculD_CE1 take the COMETH_Matrice_Cadenceur_Fr_Metro
        /// table, while CalculE_CE1, CalculE_Hiver and CalculE_Ete take the _ThE table. Any other
        /// mode throws NotSupportedException.
        /// </summary>
        public void Load_Data_Cadenceur(E_Mode_de_calcul aMode)
        {
            if (aMode == E_Mode_de_calcul.CalculB || aMode == E_Mode_de_calcul.CalculC || 
                aMode == E_Mode_de_calcul.CalculD || aMode == E_Mode_de_calcul.CalculD_CE1) 
            {
                m_Data_Cadenceur = (new COMETH_Matrice_Cadenceur_Fr_Metro()).Matrice_Cadenceur;
    
            }
            else if (aMode == E_Mode_de_calcul.CalculE_CE1 || aMode == E_Mode_de_calcul.CalculE_Hiver || aMode == E_Mode_de_calcul.CalculE_Ete)
            {
                m_Data_Cadenceur = (new COMETH_Matrice_Cadenceur_Fr_Metro_ThE()).Matrice_Cadenceur;

            }
            else 
            {
                throw new NotSupportedException("Mode de calcul non supporté");
            }
        }
       
        /// <summary>
        /// Both hours must lie between 0 and 8760 and the end must exceed the start; otherwise a
        /// SimulationException is thrown.
        /// </summary>
        private void Load_Data_Cadenceur(int aHeureDebut, int aHeureFin)
        {
            if (aHeureDebut < 0 || aHeureDebut > 8760) 
            {
                throw new SimulationException("Heure de début de simulation incorrecte");
            }

            if (aHeureFin < 0 || aHeureFin > 8760)
            {
                throw new SimulationException("Heure de fin de simulation incorrecte");
            }

            if (aHeureFin <= aHeureDebut)
            {
                throw new SimulationException("Heures de début de et de fin de simulation incompatibles. L'heure de fin doit être strictement supérieure à l'heure de début.");
            }
            //fait à partir du Weekstarter au plus loin possible pour que les heuresJours en début de simu soient toujours correctes
            m_Data_Cadenceur = new int[aHeureFin - aHeureDebut, 10];

            COMETH_Matrice_Cadenceur_Fr_Metro Matrice = new COMETH_Matrice_Cadenceur_Fr_Metro();
            int[,] WS = Matrice.Matrice_Cadenceur;

            // Columns 0 and 1 are renumbered from 0 for the range, while columns 2 to 9 come from
            // source row i + aHeureDebut. For example, with start 100, row 0 has Htsmd 0 and Htsmf
            // 1 but the calendar values of source row 100, so Heure_Legal is derived from the
            // renumbered hour.
            for (int i = 0; i < (aHeureFin - aHeureDebut); i++)
            {

                m_Data_Cadenceur[i, 0] = i;  //htsmd
                m_Data_Cadenceur[i, 1] = (i + 1);  //htsmf
                for (int j = 2; j < 10; j++)
                {
                    m_Data_Cadenceur[i, j] = WS[i + aHeureDebut, j];   //copie des propriés des jours moyens.
                }

            }

            WS = null;

            //declenche action
            COMETH_Status Status = COMETH_Status.Status;
            // Every matrix built from a range raises this status message.
            Status.Declenche_Status("ATTENTION : cadenceur non réglementaire utilisé. Les résultats des PostPro réglementaires ne peuvent pas être utilisés");

        }

        /// <summary>
        /// Méthode à utiliser pour calculer l'heure suivante
        /// Si l'heure demandée est la dernière, la méthode EndHour est lancé MAIS IL FAUT ABSOLUMENT QUE TOUS LES ABONNEMENTS SOIENT DESINSTALLES AU PREALABLE
        /// </summary>
        public bool Get_Heure_Suivante()
        {
            // Raised before T_Simul moves, so EndHour subscribers still read the values of the
            // hour being left.
            EndHour(new EventArgs()); 
            (T_Simul as SortieMoteur<int>).Valeur = T_Simul.Valeur + 1;

            // With Duree_Simul 8760, the call made at hour 8759 reaches 8760 and there is no row
            // to read. Finalization is raised instead of Fill_Data_Cadenceur and NewHour, and the
            // method returns true.
            if (T_Simul.Valeur == Duree_Simul.Valeur)
            {
                m_EOF = true;
                Finalization(new EventArgs());
                return m_EOF;
            }
            Fill_Data_Cadenceur();

            // Heure_Legal minus EHLO equals the matrix hour modulo 24 unless Heure_Legal wrapped.
            // For example, Htsmd 32 and EHLO 1 give Heure_Legal 9 and a difference of 8, so NewDay
            // fires before that hour's NewHour.
            if (Heure_Legal.Valeur - EHLO.Valeur == 8)
            {
                NewDay(new EventArgs());
            }
            NewHour(new EventArgs());

            return m_EOF;
        }

        /// <summary>
        /// Clears the subscribers of every event and rewinds T_Simul to 0 and Jsem_Legal to Lundi,
        /// without reloading or republishing the row. Observers are removed only by Detach.
        /// </summary>
        public void Reset()
        {
            (T_Simul as SortieMoteur<int>).Valeur = 0;
            (Jsem_Legal as SortieMoteur<RT_Jour>).Valeur = RT_Jour.Lundi;
            m_EOF = false;
            OnNewHour = null;
            OnEndHour = null;
            OnFinalization = null;
            OnInitialization = null;
            OnNewDay = null;
            OnNewHour_Scenario = null;
        }

        public void Detach()
        {
            this.mObservers.Clear();
        }

        /// <summary>
        /// T_Simul must index an existing row, from 0 to Duree_Simul - 1, or the array access
        /// throws. JourDepuisDebutDuCalcul counts days from 1: T_Simul 0 to 23 give 1 and 24 gives
        /// 2. Traitement_Cadenceur runs last because it reads the Htsmd, EHLO and IHS values just
        /// written.
        /// </summary>
        private void Fill_Data_Cadenceur()
        {
            (Htsmd as SortieMoteur<int>).Valeur = m_Data_Cadenceur[T_Simul.Valeur, 0];

            (Htsmf as SortieMoteur<int>).Valeur = m_Data_Cadenceur[T_Simul.Valeur, 1];

            (Jour_Mois as SortieMoteur<int>).Valeur = m_Data_Cadenceur[T_Simul.Valeur, 2];

            (Jsem as SortieMoteur<RT_Jour>).Valeur = ((RT_Jour)m_Data_Cadenceur[T_Simul.Valeur, 3]);

            (EHLO as SortieMoteur<int>).Valeur = m_Data_Cadenceur[T_Simul.Valeur, 4];

            (IHJ as SortieMoteur<int>).Valeur = m_Data_Cadenceur[T_Simul.Valeur, 5];

            (IHS as SortieMoteur<int>).Valeur = m_Data_Cadenceur[T_Simul.Valeur, 6];

            (ISEM as SortieMoteur<int>).Valeur = m_Data_Cadenceur[T_Simul.Valeur, 7];

            (IMOIS as SortieMoteur<RT_Mois>).Valeur = ((RT_Mois)m_Data_Cadenceur[T_Simul.Valeur, 8]);

            (Jour_annee as SortieMoteur<int>).Valeur = m_Data_Cadenceur[T_Simul.Valeur, 9];
            
            (JourDepuisDebutDuCalcul as SortieMoteur<int>).Valeur = T_Simul.Valeur / 24 + 1;

            Traitement_Cadenceur();
            
        }


        private void Traitement_Cadenceur()
        {
            m_Heure_Jour = T_Simul.Valeur - 24 * (T_Simul.Valeur / 24);
            (Heure_Legal as SortieMoteur<int>).Valeur = Htsmd.Valeur - 24 * (Htsmd.Valeur / 24) + EHLO.Valeur;

            // Heure_Legal is the matrix hour modulo 24 plus EHLO. For example, Htsmd 45 and EHLO 2
            // give 23, while Htsmd 47 and EHLO 2 give 25, which is cut back to 1 here.
            if (Heure_Legal.Valeur > 24)
            {
                (Heure_Legal as SortieMoteur<int>).Valeur -= 24;
            }

            // A value of exactly 24 becomes 0 and advances Jsem_Legal by one day, with Dimanche
            // wrapping back to Lundi. Jsem_Legal is otherwise set only by Reset and Init_Scenario,
            // never from the matrix.
            if (Heure_Legal.Valeur == 24)
            {
                //pour corriger les problemes de passages d'heures pour les calculs en local
                (this.Heure_Legal as SortieMoteur<int>).Valeur -= 24;
                (this.Jsem_Legal as SortieMoteur<RT_Jour>).Valeur += 1;

                if (Jsem_Legal.Valeur > RT_Jour.Dimanche)
                {
                    (Jsem_Legal as SortieMoteur<RT_Jour>).Valeur = RT_Jour.Lundi;
                }
            }
            // Saved before reclassifying, so Periode_Journee_Heure_Precedente reports the previous
            // hour's period.
            m_Periode_Journee_Heure_Precedente = Periode_Journee.Valeur;

            // Legal hours below 7 and from 22 upward are Nuit, 7 to 8 are Matinee, 9 to 17 are
            // Journee, and 18 to 21 are Soiree.
            if (Heure_Legal.Valeur < 7)
            {
                (Periode_Journee as SortieMoteur<RT_Periode_Journee>).Valeur = RT_Periode_Journee.Nuit;
            }
            else if (Heure_Legal.Valeur < 9)
            {
                (Periode_Journee as SortieMoteur<RT_Periode_Journee>).Valeur = RT_Periode_Journee.Matinee;
            }
            else if (Heure_Legal.Valeur < 18)
            {
                (Periode_Journee as SortieMoteur<RT_Periode_Journee>).Valeur = RT_Periode_Journee.Journee;
            }
            else if (Heure_Legal.Valeur < 22)
            {
                (Periode_Journee as SortieMoteur<RT_Periode_Journee>).Valeur = RT_Periode_Journee.Soiree;
            }
            else
            {
                (Periode_Journee as SortieMoteur<RT_Periode_Journee>).Valeur = RT_Periode_Journee.Nuit;
            }
             
            (Heure_Locale_Semaine as SortieMoteur<int>).Valeur = IHS.Valeur + EHLO.Valeur;

            // Heure_Locale_Semaine is IHS plus EHLO, wrapped past 168; for example, 169 becomes 1,
            // while 168 itself is kept.
            if (Heure_Locale_Semaine.Valeur > 168)
            {
                (Heure_Locale_Semaine as SortieMoteur<int>).Valeur -= 168;
            }
        }
        #endregion

        #region Scenarios
        /// <summary>
        /// Méthode d'initialisation du cadenceur pour les scenarios
        /// Ne pas utiliser en MO !
        /// </summary>
        public void Init_Scenario()
        {
            (T_Simul as SortieMoteur<int>).Valeur = -1; ;
            (Jsem_Legal as SortieMoteur<RT_Jour>).Valeur = (RT_Jour.Lundi);
            // T_Simul goes back to -1 so that the following call lands on row 0, and Jsem_Legal
            // restarts at Lundi.
            m_EOF = false;
            Get_Heure_Suivante_Scenario();
        }

        /// <summary>
        /// Fonction a utiliser pour le calcul des scenarios.
        /// Attention ! il faut appeler Init_Scenario avant la premiere utilisation!
        /// </summary>
        public bool Get_Heure_Suivante_Scenario()
        {
            (T_Simul as SortieMoteur<int>).Valeur = T_Simul.Valeur + 1;

            // Unlike Get_Heure_Suivante, this path raises neither EndHour, Finalization nor
            // NewDay, and attached observers are not updated.
            if (T_Simul.Valeur == Duree_Simul.Valeur)
            {
                m_EOF = true;
                return m_EOF;
            }
            Fill_Data_Cadenceur();
            NewHour_Scenario(new EventArgs());
            return m_EOF;
        }
        #endregion

        /// <summary>
        /// Adds without checking for duplicates, so an observer attached twice is updated twice per
        /// hour.
        /// </summary>
        internal void Attach(ICadenceurObserver aCadenceurObserver)
        {
            this.mObservers.Add(aCadenceurObserver);
        }
    }
}
