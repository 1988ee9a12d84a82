using System;
using COMETH.Moteur.Eex.Meteo;
using COMETH.Moteur.Cadenceur;
using RT2012.Extensions;

using COMETH.Moteur.Constantes;

using RT2012.Extensions.Enums;

namespace COMETH.Moteur.Cadenceur
{
    /// <summary>
    /// Classe de calcul du cadenceur
    /// </summary>
    class COMETH_Cadenceur
    {
        /// <summary>
        /// Attribut statique remis à jour à chaque changement d'éléments du bâtiment
        /// </summary>
        protected static COMETH_Cadenceur m_Cadenceur = null;

        protected int m_Heure_Jour;
        RT_Periode_Journee m_Periode_Journee_Heure_Precedente;
        static Int32[,] m_Data_Cadenceur;
        static Int32 m_Mode_Old_Simu = -1;

        protected bool m_EOF;
        
        /// <summary>
        /// Constructeur à partir du mode de calcul
        /// </summary>
        /// <param name="aMode"></param>
        /// <param name="sIsEtudeSensibilite"></param>
        public COMETH_Cadenceur(E_Mode_de_calcul aMode, bool sIsEtudeSensibilite = false)
        {
            this.IsEtudeSensibilite = sIsEtudeSensibilite;
            InitObjects();

            ((SortieMoteur<int>)T_Simul).Valeur = -1;

            //On instancie le cadenceur en cours
            m_Cadenceur = this;

            // The matrix is static and shared across instances. It is reloaded only when the mode
            // differs from the last one loaded, and the initial -1 forces a load the first time.
            if (m_Mode_Old_Simu != ((int)aMode))
            {
                Load_Data_Cadenceur(aMode);
                m_Mode_Old_Simu = (int) aMode;
            }
 
            //On charge directement la matrice de données du cadenceur.
            if (m_Data_Cadenceur != null)
            {
                ((SortieMoteur<int>)Duree_Simul).Valeur = (int)m_Data_Cadenceur.GetLength(0);
            }
            else
            {
                throw new Exception("Erreur lors du chargement du cadenceur");
            }
        }

        /// <summary>
        /// Builds a scheduler over the hour range [aHeureDebut, aHeureFin) taken from the annual
        /// calendar, regardless of any mode.
        /// </summary>
        public COMETH_Cadenceur(int aHeureDebut, int aHeureFin)
        {
            InitObjects();

            ((SortieMoteur<int>)T_Simul).Valeur = -1;

            //On instancie le cadenceur en cours
            m_Cadenceur = this;
            Load_Data_Cadenceur(aHeureDebut, aHeureFin);
            m_Mode_Old_Simu = -1;

            //On charge directement la matrice de données du cadenceur.
            if (m_Data_Cadenceur != null)
            {
                ((SortieMoteur<int>)Duree_Simul).Valeur = (int)m_Data_Cadenceur.GetLength(0);
            }
            else
            {
                throw new Exception("Erreur lors du chargement du cadenceur");
            }
        }

        private void InitObjects()
        {
            this.T_Simul = new SortieMoteur<Int32>();
            this.Duree_Simul = new SortieMoteur<Int32>();
            this.EHLO = new SortieMoteur<Int32>();
            this.Htsmd = new SortieMoteur<Int32>();
            this.Htsmf = new SortieMoteur<Int32>();
            this.IHJ = new SortieMoteur<Int32>();
            this.IHS = new SortieMoteur<Int32>();
            this.IMOIS = new SortieMoteur<RT_Mois>();
            this.ISEM = new SortieMoteur<Int32>();
            this.Jour_annee = new SortieMoteur<Int32>();
            this.Jour_Mois = new SortieMoteur<Int32>();
            this.Jsem = new SortieMoteur<RT_Jour>();
            this.Jsem_Legal = new SortieMoteur<RT_Jour>();
            this.Heure_Legal = new SortieMoteur<Int32>();
            this.Heure_Locale_Semaine = new SortieMoteur<Int32>();
            this.Periode_Journee = new SortieMoteur<RT_Periode_Journee>();
        }

        /// <summary>
        /// Destructeur
        /// </summary>
        ~COMETH_Cadenceur()
        {
        }

        #region PROPRIETIES


        /// <summary>
        /// Heures globales simulée
        /// </summary>
        public ISortieMoteur<Int32> T_Simul { get; set; }

        /// <summary>
        /// Durée de simulation en heure
        /// </summary>
        public ISortieMoteur<Int32> Duree_Simul { get; set; }

        public ISortieMoteur<Int32> EHLO { get; set; }

        /// <summary>
        /// Heure de la journée
        /// </summary>
        public ISortieMoteur<Int32> Htsmd { get; set; }

        public ISortieMoteur<Int32> Htsmf { get; set; }
        /// <summary>
        /// Heure du Jour de la semaine
        /// </summary>
        public ISortieMoteur<Int32> IHJ { get; set; }

        /// <summary>
        /// heure de jour de la semaine
        /// </summary>
        public ISortieMoteur<Int32> IHS { get; set; }

        /// <summary>
        /// Numero du Mois
        /// </summary>
        public ISortieMoteur<RT_Mois> IMOIS { get; set; }

        public ISortieMoteur<Int32> ISEM { get; set; }

        /// <summary>
        /// Numéro du jour de l'année
        /// </summary>
        public ISortieMoteur<Int32> Jour_annee { get; set; }

        public ISortieMoteur<Int32> Jour_Mois { get; set; }

        /// <summary>
        /// Numéro du jour de la semaine
        /// </summary>
        public ISortieMoteur<RT_Jour> Jsem { get; set; }

        /// <summary>
        /// Numéro du jour de la semaine ajusté à l'heure légale
        /// </summary>
        public ISortieMoteur<RT_Jour> Jsem_Legal { get; set; }

        /// <summary>
        /// Heure légale normale
        /// </summary>
        public ISortieMoteur<Int32> Heure_Legal { get; set; }

        /// <summary>
        /// Heure locale du jour de la semaine
        /// </summary>
        public ISortieMoteur<Int32> Heure_Locale_Semaine { get; set; }

        /// <summary>
        /// Période de la journée actuelle
        /// </summary>
        public ISortieMoteur<RT_Periode_Journee> Periode_Journee { get; set; }

        /// <summary>
        /// Période précédente de la journée - Timsp215a et 216a
        /// </summary>
        public RT_Periode_Journee Periode_Journee_Heure_Precedente
        {
            get { return m_Periode_Journee_Heure_Precedente; }
        }

        /// <summary>
        /// Matrice des données du cadenceur pour la simulation en cours
        /// </summary>
        public Int32[,] Data_Cadenceur
        {
            get { return m_Data_Cadenceur; }
        }

        /// <summary>
        /// Indique si la fin de la simulation est atteinte
        /// </summary>
        public bool EOF
        {
            get { return m_EOF; }
        }
        #endregion

        #region METHODS

        /// <summary>
        /// Renvoie l'objet cadenceur
        /// </summary>
        /// <returns></returns>
        public static COMETH_Cadenceur get_Cadenceur()
        {
            // Returns the last constructed scheduler, or null if none has been built yet.
            return m_Cadenceur;
        }
        /// <summary>
        /// Envoyé à chaque nouvelle heure simulée
        /// </summary>
        public event EventHandler OnNewHour;
        /// <summary>
        /// Méthode associé à NewHour
        /// </summary>
        /// <param name="e"></param>
        public virtual void NewHour(EventArgs e)
        {
            //Ne pas intervertir le calcul du climat et de l'environnement proche - le calcul de l'environnement proche réclame les informations météo
            //pour les calculs solaire A3.3.19.a ... Annexe A5.1.14
            COMETH_Climat.get_Climat().Fill_Data_Climat();

            COMETH_Environnement_Proche.get_Environnement_Proche(System.Threading.Thread.CurrentThread.ManagedThreadId).Processeur_solaire();

            COMETH_Environnement_Proche.get_Environnement_Proche(System.Threading.Thread.CurrentThread.ManagedThreadId).Fill_data_Environnement_Proche();
            COMETH_Environnement_Proche.get_Environnement_Proche(System.Threading.Thread.CurrentThread.ManagedThreadId).Fill_data_Ori();

            // réinitialisation avant début du nouveau pas de temps
            COMETH_Environnement_Proche.get_Environnement_Proche(System.Threading.Thread.CurrentThread.ManagedThreadId).Rayonnement_Solaire_init_pas_en_cours();

            if (OnNewHour != null)
                this.OnNewHour.Invoke(this, e);
            
        }
        /// <summary>
        /// Envoyé à la fin de chaque heure simulée
        /// </summary>
        public event EventHandler OnEndHour;
        /// <summary>
        /// Service associé à l'envoi aux autres classes clientes de OnEndHour
        /// </summary>
        /// <param name="e"></param>
        public virtual void EndHour(EventArgs e)
        {
            if (OnEndHour != null)
                this.OnEndHour.Invoke(this, e);
        }
        /// <summary>
        /// Evenement propagé lors du passage au jour suivant
        /// </summary>
        public event EventHandler OnNewDay;
        /// <summary>
        /// Service associé à l'envoi aux autres classes clientes de OnNewDay
        /// </summary>
        /// <param name="e"></param>
        protected virtual void NewDay(EventArgs e)
        {
       
            if (OnNewDay != null)
                this.OnNewDay.Invoke(this, e);
        }
        /// <summary>
        /// Evènement lors de l'initialisation de la simulation
        /// </summary>
        public event EventHandler OnInitialization;
        /// <summary>
        /// Initialise le cadenceur, la météo et l'environnement proche puis lance la première heure
        /// </summary>
        public virtual void Initialisation()
        {
            //Initialisation du cadenceur
            get_Cadenceur().Init();
            //Initialisation de la météo
            COMETH_Climat.get_Climat().Init();
            //Initialisation de l'Environnement Proche
            COMETH_Environnement_Proche.get_Environnement_Proche(System.Threading.Thread.CurrentThread.ManagedThreadId).Init();
            //Initialisation du timer pour les messages
            COMETH_Status.Status.Init_Timer(get_Cadenceur().Duree_Simul.Valeur);

            COMETH_Status.Status.Declenche_Status("Démarrage du moteur");

            if (OnInitialization != null)
                this.OnInitialization.Invoke(this, new EventArgs());

            // The first hour (T_Simul = 0) is started here. Later hours come from
            // Get_Heure_Suivante.
            NewHour(new EventArgs());
        }

        /// <summary>
        /// Evènement lors de la fin de la simulation
        /// </summary>
        public event EventHandler OnFinalization;
        /// <summary>
        /// Service associé à l'envoi aux autres classes clientes de OnFinalization
        /// </summary>
        /// <param name="e"></param>
        public virtual void Finalization(EventArgs e)
        {
            if (OnFinalization != null)
                this.OnFinalization.Invoke(this, e);
        }

        /// <summary>
        /// Envoyé à chaque nouvelle heure simulée en mode scénario
        /// </summary>
        public event EventHandler OnNewHour_Scenario;
        /// <summary>
        /// Service associé à l'envoi aux autres classes clientes de OnNewHour_Scenario
        /// </summary>
        /// <param name="e"></param>
        public virtual void NewHour_Scenario(EventArgs e)
        {
            if (OnNewHour_Scenario != null)
                this.OnNewHour_Scenario.Invoke(this, e);
        }
        #endregion


        /// <summary>
        /// Annule le chargement du cadenceur du bâtiment en cours
        /// </summary>
        public void Cancel()
        {
            // Only sets the end flag. The loop stops only if the caller checks EOF between steps.
            m_EOF = true;
        }
        /// <summary>
        /// Initialise la classe
        /// </summary>
        public void Init()
        {
            ((SortieMoteur<int>)T_Simul).Valeur = 0;

            ((SortieMoteur<RT_Jour>)Jsem_Legal).Valeur = RT_Jour.Lundi;

            m_EOF = false;

            //Défini la période du jour de l'heure précédente pour les calculs de ventilation hivernal
            m_Periode_Journee_Heure_Precedente = RT_Periode_Journee.Nuit;

            //Rempli le cadenceur avec les première valeurs
            Fill_Data_Cadenceur();
        }
        /// <summary>
        /// Supprime les abonnements aux évènements du cadenceur
        /// </summary>
        public void Clear()
        {
            // Removes all subscribers so handlers from a previous building are not called by the
            // next simulation.
            OnNewHour = null;
            OnEndHour = null;
            OnFinalization = null;
            OnInitialization = null;
            OnNewDay = null;
            OnNewHour_Scenario = null;
        }
        /// <summary>
        /// Remplit les données pour le bâtiment en cours
        /// Modif COMETH_V2 régi par les effets de sensiblité, remplacement du mode par l'aMode
        /// </summary>
        public void Load_Data_Cadenceur(E_Mode_de_calcul aMode)
        {
            // Only the B/C/D passes and the E (ThE) passes have a calendar. Any other mode throws.
            if (aMode == E_Mode_de_calcul.CalculB || aMode == E_Mode_de_calcul.CalculC || aMode == E_Mode_de_calcul.CalculD || aMode == E_Mode_de_calcul.CalculD_CE1)
            {
                m_Data_Cadenceur = new COMETH_Matrice_Cadenceur_Fr_Metro().Matrice_Cadenceur;
            }
            else if (aMode == E_Mode_de_calcul.CalculE_CE1 || aMode == E_Mode_de_calcul.CalculE_Hiver || aMode == E_Mode_de_calcul.CalculE_Ete)
            {
                m_Data_Cadenceur = new COMETH_Matrice_Cadenceur_Fr_Metro_ThE().Matrice_Cadenceur;
            }
            else
            {
                throw new NotSupportedException("Mode de calcul non supporté");
            }
        }

        /// <summary>
        /// Remplit les données du cadenceur entre deux heures de l'année
        /// </summary>
        /// <param name="aHeureDebut"></param>
        /// <param name="aHeureFin"></param>
        private void Load_Data_Cadenceur(int aHeureDebut, int aHeureFin)
        {
            // Both bounds must lie in 0 to 8760, and the end must be strictly greater than the
            // start, so the range always has at least one hour.
            if (aHeureDebut < 0 || aHeureDebut > 8760)
            {
                throw new Exception("Heure de début de simulation incorrecte");
            }
            else if (aHeureFin < 0 || aHeureFin > 8760)
            {
                throw new Exception("Heure de fin de simulation incorrecte");
            }
            else if (aHeureFin <= aHeureDebut)
            {
                throw new Exception("Heures de début de et de fin de simulation incompatibles. L'heure de fin doit être strictement supérieure à l'heure de début.");
            }

            // Ten columns per hour. Columns 0 and 1 are renumbered from 0, so Htsmd starts at 0
            // for the range.
            m_Data_Cadenceur = new Int32[aHeureFin - aHeureDebut,10];
            Int32[,] matrice = new COMETH_Matrice_Cadenceur_Fr_Metro().Matrice_Cadenceur;
            for (int i = 0; i < aHeureFin - aHeureDebut; i++)
            {
                m_Data_Cadenceur[i, 0] = i;
                m_Data_Cadenceur[i, 1] = i + 1;
                for (int j = 2; j < 10; j++)
                {
                    // Calendar columns 2 to 9 are copied from the annual row offset by
                    // aHeureDebut. For example, a start of 100 makes row 0 take annual row 100. An
                    // end of 8760 reads up to annual row 8759.
                    m_Data_Cadenceur[i, j] = matrice[i + aHeureDebut, j];
                }
            }
            matrice = null;
        }

        /// <summary>
        /// Avance au pas suivant - pas 1 heure
        /// </summary>
        /// <returns></returns>
        public bool Get_Heure_Suivante()
        {
            //Envoi l'évènement fin d'heure sur l'heure en cours
            EndHour(new EventArgs());

            //Incrémente le cadenceur de Theta_simulé
            ((SortieMoteur<Int32>)T_Simul).Valeur += 1;

            // Duree_Simul is the number of rows in the matrix, so stopping here keeps
            // Fill_Data_Cadenceur from reading past the last row. The final step raises
            // Finalization instead of NewHour.
            if (T_Simul.Valeur == Duree_Simul.Valeur)
            {
                m_EOF = true;
                Finalization(new EventArgs());
                return m_EOF;
            }

            Fill_Data_Cadenceur();

            //Nouveau jour => Fin de journée => Appel à la method d'évènement 
            //Il peut y avoir une différence de 24h du fait du comptage des heures depuis le premier janvier. 
            //EHLO est toujours compris entre -1 et 1. A partir du moment où l'on a une différence de 8h entre la Heures légale et EHLO, on avance d'un jour.
            if (Heure_Legal.Valeur - EHLO.Valeur == 8)
            {
                NewDay(new EventArgs());
            }

            //appel à la methode associé
            NewHour(new EventArgs());


            return m_EOF;

        }

        /// <summary>
        /// méthode interne permettant de remplir les données du cadenceur
        /// </summary>
        private void Fill_Data_Cadenceur()
        {
            ((SortieMoteur<int>)Htsmd).Valeur = (Int32)Data_Cadenceur[T_Simul.Valeur, 0];
            ((SortieMoteur<int>)Htsmf).Valeur = (Int32)Data_Cadenceur[T_Simul.Valeur, 1];
            ((SortieMoteur<int>)Jour_Mois).Valeur = (Int32)Data_Cadenceur[T_Simul.Valeur, 2];
            ((SortieMoteur<RT_Jour>)Jsem).Valeur = (RT_Jour)Data_Cadenceur[T_Simul.Valeur, 3];
            ((SortieMoteur<int>)EHLO).Valeur = (Int32)Data_Cadenceur[T_Simul.Valeur, 4];
            ((SortieMoteur<int>)IHJ).Valeur = (Int32)Data_Cadenceur[T_Simul.Valeur, 5];
            ((SortieMoteur<int>)IHS).Valeur = (Int32)Data_Cadenceur[T_Simul.Valeur, 6];
            ((SortieMoteur<int>)ISEM).Valeur = (Int32)Data_Cadenceur[T_Simul.Valeur, 7];
            ((SortieMoteur<RT_Mois>)IMOIS).Valeur = (RT_Mois)Data_Cadenceur[T_Simul.Valeur, 8];
            ((SortieMoteur<int>)Jour_annee).Valeur = (Int32)Data_Cadenceur[T_Simul.Valeur, 9];
          
            Traitement_Cadenceur();

        }

        /// <summary>
        /// méthode interne permettant de réaliser les traitement du cadenceur
        /// </summary>
        private void Traitement_Cadenceur()
        {
            // Hour of day from the global hour counter using integer division. For example,
            // T_Simul = 50 gives 50 - 48 = 2.
            m_Heure_Jour = T_Simul.Valeur - (24 * (T_Simul.Valeur / 24));

            ((SortieMoteur<int>)Heure_Legal).Valeur = Htsmd.Valeur - (24 * (Htsmd.Valeur / 24)) + EHLO.Valeur;

            //Décalage de l'heure légale normal
            if (Heure_Legal.Valeur > 24)
            {
                ((SortieMoteur<int>)Heure_Legal).Valeur -= 24;
            }

            //Bug découvert sur une simulation qui l'heure d'hivers se calait sur 25h - ce qui posait un problème bloquant sur finalization
            if (Heure_Legal.Valeur == 24)
            {
                ((SortieMoteur<int>)Heure_Legal).Valeur -= 24;
                //Si on est à 24h on avance d'un jour au cas ou le fichier météo ne considère pas l'heure légale en hivers.
                ((SortieMoteur<RT_Jour>)Jsem_Legal).Valeur++;
                //On se cale sur un lundi
                if (Jsem_Legal.Valeur > RT_Jour.Dimanche)
                {
                    ((SortieMoteur<RT_Jour>)Jsem_Legal).Valeur = RT_Jour.Lundi;
                }
            }

            // The previous period must be captured before Periode_Journee is overwritten below,
            // because winter ventilation compares the two.
            m_Periode_Journee_Heure_Precedente = Periode_Journee.Valeur;

            // Periods by legal hour: 0-6 nuit, 7-8 demi_cible, 9-17 cible, 18-21 demi_nuit, 22-23
            // nuit.
            if (Heure_Legal.Valeur < 7)
            {
                ((SortieMoteur<RT_Periode_Journee>)Periode_Journee).Valeur = RT_Periode_Journee.Nuit;
            }
            else if (Heure_Legal.Valeur < 9)
            {
                ((SortieMoteur<RT_Periode_Journee>)Periode_Journee).Valeur = RT_Periode_Journee.Matinee;
            }
            else if (Heure_Legal.Valeur < 18)
            {
                ((SortieMoteur<RT_Periode_Journee>)Periode_Journee).Valeur = RT_Periode_Journee.Journee;
            }
            else if (Heure_Legal.Valeur < 22)
            {
                ((SortieMoteur<RT_Periode_Journee>)Periode_Journee).Valeur = RT_Periode_Journee.Soiree;
            }
            else
            {
                ((SortieMoteur<RT_Periode_Journee>)Periode_Journee).Valeur = RT_Periode_Journee.Nuit;
            }


            ((SortieMoteur<int>)Heure_Locale_Semaine).Valeur = IHS.Valeur + EHLO.Valeur;

            //Décalage 168
            if (Heure_Locale_Semaine.Valeur > 168)
            {
                ((SortieMoteur<int>)Heure_Locale_Semaine).Valeur -= 168;
            }
        }

        /// <summary>
        /// Initialisation de l'heure pour le mode scénario
        /// </summary>
        public void Init_Scenario()
        {
            ((SortieMoteur<int>)T_Simul).Valeur = -1;

            ((SortieMoteur<RT_Jour>)Jsem_Legal).Valeur = RT_Jour.Lundi;

            m_EOF = false;
    

            Get_Heure_Suivante_Scenario();
        }

        /// <summary>
        /// Avance au pas suivant - pas 1 heure
        /// </summary>
        /// <returns></returns>
        public bool Get_Heure_Suivante_Scenario()
        {
            //Incrémente le cadenceur de Theta_simulé
            ((SortieMoteur<int>)T_Simul).Valeur += 1;

            //Fin de fichier atteint vs heure en cours
            if (T_Simul.Valeur == Duree_Simul.Valeur)
            {
                m_EOF = true;
                return m_EOF;
            }

            Fill_Data_Cadenceur();

            NewHour_Scenario(new EventArgs());


            return m_EOF;
        }
        #region EconomieSensibilite

        public bool IsEtudeSensibilite
        {
            get ;
            set ;
        }

         #endregion
    }
}
