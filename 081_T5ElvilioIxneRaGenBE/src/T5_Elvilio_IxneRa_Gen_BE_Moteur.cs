/*
 * Models a water loop that collects heat or cold from up to three recovery exchangers (extracted
 * air, waste water, ground) and serves the heating and cooling requests passed to it, exported
 * through MEF as a generator extension. Initialise builds a twelve-month sinusoidal loop
 * temperature law, hands fluid constants and user data to the three recuperator objects, and
 * rejects inconsistent inputs. Each hour, Init_OnNewHour resets the hourly balances, advances a
 * waste-water calendar, picks the month's loop temperature and calls Run_boucle_thermogene, which
 * stores each recuperator's outlet temperature and power in the m-prefixed fields. Run_Ch and
 * Run_Fr then read those fields, with positive power counted as heat and negative power as cold.
 * Run_Fr adds cooling-tower make-up through Run_froid. Id_fonct_ch_fr makes only the first Run_Ch
 * or Run_Fr call after the hourly reset charge the loop pump.
 */
using System;
using System.Linq;
using RT2012.Extensions;
using System.ComponentModel.Composition;

namespace T5_Elvilio_IxneRa_Gen_BE
{
    /// <summary>
    /// The DataType metadata gives the full name of the data class this engine works with; it is a
    /// plain string, so renaming that class needs this string changed as well.
    /// </summary>
    [Export(typeof(IMoteur_Generateur_Extension)),
    ExportMetadata("DataType", "T5_Elvilio_IxneRa_Gen_BE.T5_Elvilio_IxneRa_Gen_BE_Data")]

    class T5_Elvilio_IxneRa_Gen_BE_Moteur : IMoteur_Generateur_Extension, IMoteur_Generateur_Thermodynamique, IMoteur_Service_Chauffage, IMoteur_Service_Refroidissement
    {
        #region Variables

        /// <summary>
        /// Filled through the Data setter and read by every method, so Data must be assigned before
        /// Initialise runs.
        /// </summary>
        public T5_Elvilio_IxneRa_Gen_BE_Data _Data;

        // Instances des récupérateurs de chaleur
        private Recup_AE mRecup_AE;
        private Recup_sol mRecup_sol;
        private Recup_EU mRecup_EU;

        // Variables du moteur de la boucle thermogène
        private double rho_boucle;
        private double Cpe_boucle;
        private double Cpe_boucle_bis;
        private double lambda_boucle;
        private double mu_boucle;
        /// <summary>
        /// Month number from 1 to 12, set each hour from NumMois; it indexes theta_boucle as
        /// nummois_h - 1 and is passed to the ground recuperator.
        /// </summary>
        private int nummois_h;
        private double debit_eau;
        /// <summary>
        /// Loop inlet temperature for the current month; it is fed to every recuperator and is the
        /// reference for the outlet-minus-inlet deltas in Run_Ch and Run_Fr.
        /// </summary>
        private double Tee_recup;
        private double Tee_recup_air;
        private double Tee_recup_eu;
        private double Tee_recup_sol;
        private double Qpompe_boucle;

        // Récup_AE
        private double debit_air;
        private double Tae;
        private double humidite_ae;

        // Récup_sol
        private double[] theta_boucle = new double[12];

        /// <summary>
        /// These three constants are read only by the wet-bulb iteration in Run_froid.
        /// </summary>
        private double Hfg = 2500000;       // Enthalpie de vaporisation de l'eau en J/kg
        private double Cv = 1830;         // CPV
        private double Ca = 1006;         // CPA

        // Limites de température de fonctionnement de la boucle
        private double Tmax_fonct_boucle = 48;
        private double Tmin_fonct_boucle = 12;

        private double theta_aval_ch;
        private double theta_aval_fr;

        /// <summary>
        /// Month counter of the waste-water calendar, advanced by week counting in Init_OnNewHour
        /// and independent of NumMois.
        /// </summary>
        private int mois = 1;

        private double Qreq_chaud_moteur;
        private double Qreq_froid_moteur;      // besoin en chaud/froid envoyé au moteur
        private double Qbilan_chaud_recup_tot; // somme des puissances récupérées sur les échangeurs air/eau, eau/eau et sol/eau
        private double Qbilan_froid_recup_tot; // somme des puissances récupérées sur les échangeurs air/eau, eau/eau et sol/eau

        private double Qvolume_inertie_chaud; // puissance disponible liée au réseau pour l'appoint
        private double Qvolume_inertie_froid; // puissance disponible liée au réseau pour l'appoint

        /// <summary>
        /// Not cleared in Init_OnNewHour, so any unused recovered energy carries over from hour to
        /// hour until a request consumes it or a temperature limit cancels it.
        /// </summary>
        private double Qbilan_chaud_recup_tot_report; // report de l'énergie disponible dans le réseau non utilisée par le moteur (>0)
        private double Qbilan_froid_recup_tot_report; // report de l'énergie disponible dans le réseau non utilisée par le moteur (>0)
        private double Qbilan_chaud_recup_util; // puissance récupérée par échangeurs air/eau, eau/eau et sol/eau utile à l'énergie du moteur
        private double Qbilan_froid_recup_util; // puissance récupérée par échangeurs air/eau, eau/eau et sol/eau utile à l'énergie du moteur

        int Id_fonct_ch_fr; // fonctionnement chaud ou froid après le calcul des besoins
        /// <summary>
        /// Running sums of recuperator temperature deltas over consecutive hours that keep a
        /// surplus with no request; like the carried surplus, these are not reset each hour.
        /// </summary>
        private double cumul_somme_deltaT_recup_ch;
        private double cumul_somme_deltaT_recup_fr;
        /// <summary>
        /// Results of Run_boucle_thermogene for the hour. A positive power is heat, used by Run_Ch;
        /// a negative power is cold, used by Run_Fr.
        /// </summary>
        private double mTes_recup_air;
        private double mTes_recup_eu;
        private double mTes_recup_sol;
        private double mQtot_recup_air;
        private double mQtot_recup_eu;
        private double mQtot_recup_sol;


        // Variables d'initialisation du biphasé
        public int Id_Refroidi { get; set; }
        public double Theta_amb { get; set; }

        // Variables de calcul des récupérateurs EU
        private double Veauxusees;
        /// <summary>
        /// Hour of the day, 1 or 2, at which the waste-water calendar reads the weekday and
        /// advances its week.
        /// </summary>
        private int ete;
        /// <summary>
        /// Week within the waste-water month. It starts at 0 and rolls over after 4 or 5 weeks
        /// depending on mois.
        /// </summary>
        private int semaine;
        private int jour_semaine;

        // Variables utilisées pour l'appoint
        private double Qreq_appoint_boucle;
        /// <summary>
        /// Keeps the previous hour's make-up request before Init_OnNewHour clears the current one.
        /// </summary>
        private double Qreq_appoint_boucle_hmoins1;
        private double Qfou_appoint_boucle;
        private double Qcons_appoint_boucle;
        private double Qcons_app_boucle_conv;
        private double Qrest_appoint_ch;
        private double Qreq_act_froid;
        private double Qfou_act_froid;
        private double Qreq_froid_boucle;
        private double Qfou_froid_boucle;
        private double Qcons_froid_boucle;
        private double Qcons_fr_boucle_conv;
        /// <summary>
        /// Cooling capacity reported as Pn_Gen_Fr. It is fixed at 1 when there is no cooling
        /// make-up; otherwise Run_froid sets it to the tower capacity for the hour.
        /// </summary>
        private double Pn_gen_fr;
        private double Qrest_appoint_fr;
        /// <summary>
        /// Tower load ratio from Run_froid. It is only assigned in the tower branch, so without a
        /// tower it keeps its default of 0.
        /// </summary>
        private double taux_charge_tour;

        #endregion

        #region Constructeur / Destructeur

        /// <summary>
        /// The consumption holders must exist here because Run_Ch and Run_Fr write into them by
        /// energy type.
        /// </summary>
        public T5_Elvilio_IxneRa_Gen_BE_Moteur()
        {
            mRecup_AE = new Recup_AE();
            mRecup_sol = new Recup_sol();
            mRecup_EU = new Recup_EU();

            Q_Cef_Fr = new RT_Consommations_Energies();
            Q_Cef_Ch = new RT_Consommations_Energies();
        }

        /// <summary>
        /// The finalizer only drops references; it releases no other resources.
        /// </summary>
        ~T5_Elvilio_IxneRa_Gen_BE_Moteur()
        {
            mRecup_AE = null;
            mRecup_sol = null;
            mRecup_EU = null;

            Q_Cef_Fr = null;
            Q_Cef_Ch = null;
        }

        #endregion

        #region IMoteur_Generateur_Extension

        /// <summary>
        /// The setter casts to the data class of this engine, so assigning any other
        /// NORBEMEX_Data_Generateur subtype throws an InvalidCastException.
        /// </summary>
        public NORBEMEX_Data_Generateur Data
        {
            set { _Data = (T5_Elvilio_IxneRa_Gen_BE_Data)value; }
            get { return _Data; }
        }

        /// <summary>
        /// For the extracted-air recuperator, Init_OnNewHour reads air flow, air temperature and
        /// humidity from this source's Pvent_Gaine, Pvent_Tour and Ppompes_Tour members, in that
        /// order.
        /// </summary>
        public IMoteur_Source_Amont Source_Amont { get; set; }

        public double Theta_amont { get; set; }
        public double Waux_Am { get; set; }

        public RT_Types_Fonctionnements_Generateur Id_Fou_Gen { get; set; }
        public RT_Types_Energies Id_En_Gen { get; set; }

        public double Pn_Gen_Ch { get; set; }
        public double Pn_Gen_Fr { get; set; }

        public double Pmax { get; set; }
        public double Q_cons { get; set; }
        public double Q_fou { get; set; }
        public double Qprelec { get; set; }
        public double Qrest { get; set; }
        public double Taux_Charge { get; set; }
        public double Waux_Pro { get; set; }

        public double Phi_vc { get; set; }
        public RT_Consommations_Energies Q_Cef_Ch { get; set; }
        public RT_Consommations_Energies Q_Cef_Fr { get; set; }
        public double Phi_Rejet { get; set; }

        #endregion

        #region IMoteur_Extension

        // Météo
        [RT2012.Extensions.RT_SortieClimat(RT2012.Extensions.RT_Types_SortiesClimat.Theta_ext)]
        public ISortieMoteur<double> Text { get; set; }

        /// <summary>
        /// Taken as the outdoor humidity ratio in the moist-air enthalpy formula of Run_froid.
        /// </summary>
        [RT2012.Extensions.RT_SortieClimat(RT2012.Extensions.RT_Types_SortiesClimat.Wesite)]
        public ISortieMoteur<double> Wext { get; set; }

        // Calendrier
        [RT_SortieCalendrier(RT_Types_SortiesCalendrier.Heure_Legal)]
        public ISortieMoteur<int> Heure_legal { get; set; }

        [RT_SortieCalendrier(RT_Types_SortiesCalendrier.IMOIS)]
        public ISortieMoteur<RT_Mois> NumMois { get; set; }

        [RT_SortieCalendrier(RT_Types_SortiesCalendrier.Jour_annee)]
        public ISortieMoteur<int> NumJour { get; set; }

        [RT_SortieCalendrier(RT_Types_SortiesCalendrier.Jsem)]
        public ISortieMoteur<RT_Jour> NumJour_sem { get; set; }

        /// <summary>
        /// Simulation step index. Init_OnNewHour compares it with fixed bounds to choose ete, and
        /// treats step 0 as the first reading of the weekday.
        /// </summary>
        [RT_SortieCalendrier(RT_Types_SortiesCalendrier.T_Simul)]
        public ISortieMoteur<int> Pastemps { get; set; }

        /// <summary>
        /// Sets the operating mode, builds the loop temperature law, configures the recuperators
        /// and validates the user data. Any failed check throws an ArgumentException.
        /// </summary>
        public void Initialise()
        {
            Id_Fou_Gen = RT_Types_Fonctionnements_Generateur.Chauffage_et_Refroidissement;
            Id_En_Gen = RT_Types_Energies.Electricite;


            // Calcul de la loi de température annuelle de la boucle
            double theta_moyen = 0;
            double delta_theta_1Energie = 0;
            // Mean and half-amplitude of the annual law. Example: a minimum of 15 and a maximum of
            // 25 give a mean of 20 and an amplitude of 5.
            theta_moyen = (_Data.theta_min_boucle + _Data.theta_max_boucle) / 2;
            delta_theta_1Energie = (_Data.theta_max_boucle - _Data.theta_min_boucle) / 2;
            // The phase puts the minimum on month Id_mois_mini_boucle. For month m the sine
            // argument reduces to π(m − M)/6 + 3π/2, which is −1 at m = M. Example: M = 2 with the
            // values above gives 15 in month 2 and 25 in month 8.
            double psi = Math.PI * (1.5 - (Convert.ToDouble(_Data.Id_mois_mini_boucle) / 6));

            // Index 0 uses the same expression as the loop below would with i = 0.
            theta_boucle[0] = theta_moyen + delta_theta_1Energie * Math.Sin((2 * Math.PI) / 12 + psi);
            for (int i = 1; i <= 11; i++)
            {
                theta_boucle[i] = theta_moyen + delta_theta_1Energie * Math.Sin((2 * Math.PI * (i + 1)) / 12 + psi);
            }

            rho_boucle = 1000;
            Cpe_boucle = 4186.8;
            // Example: 1000 kg/m3 × 4186.8 J/(kg.K) ÷ 3.6e6 J/kWh = 1.163. The waste-water
            // recuperator receives this volumetric value, while the air and ground recuperators
            // receive Cpe_boucle in J/(kg.K).
            Cpe_boucle_bis = 1.163;    // Cpe_boucle_bis = rho_boucle fois le cpe_boucle (en kWh/(m3.K))
            lambda_boucle = 0.65;
            mu_boucle = 0.001;

            mRecup_AE.Cpe_boucle = this.Cpe_boucle;
            mRecup_AE.rho_boucle = this.rho_boucle;

            mRecup_sol.Cpe_boucle = this.Cpe_boucle;
            mRecup_sol.rho_boucle = this.rho_boucle;
            mRecup_sol.lambda_boucle = this.lambda_boucle;
            mRecup_sol.mu_boucle = this.mu_boucle;

            mRecup_EU.Cpe_boucle_bis = this.Cpe_boucle_bis;
            mRecup_EU.rho_boucle = this.rho_boucle;

            // Assignation des variables aux classes de récupération de chaleur
            mRecup_AE.P_ref = _Data.P_ref;
            mRecup_AE.Qair_ref = _Data.Qair_ref;
            mRecup_AE.Tae_ref = _Data.Tae_ref;
            mRecup_AE.Tas_ref = _Data.Tas_ref;
            mRecup_AE.Tee_ref = _Data.Tee_ref;
            mRecup_AE.Tes_ref = _Data.Tes_ref;

            mRecup_sol.dsep = _Data.dsep;
            mRecup_sol.H_puits = _Data.H_puits;
            mRecup_sol.rb = _Data.rb;
            mRecup_sol.rp_i = _Data.rp_i;
            mRecup_sol.rp_e = _Data.rp_e;
            mRecup_sol.kp = _Data.kp;
            mRecup_sol.kg = _Data.kg;
            mRecup_sol.N_puits = _Data.N_puits;
            mRecup_sol.theta_min_sol = _Data.theta_min_sol;
            mRecup_sol.theta_max_sol = _Data.theta_max_sol;
            mRecup_sol.Id_mois_mini_sol = _Data.Id_mois_mini_sol;
            mRecup_sol.Cv_sol = _Data.Cv_sol;

            mRecup_EU.Nb_cuve = _Data.Nb_cuve;
            mRecup_EU.V_cuve = _Data.V_cuve;
            mRecup_EU.UA_cuve = _Data.UA_cuve;
            mRecup_EU.UA_ech = _Data.UA_ech;

            // The recuperators are initialised here, ahead of the checks below. The waste-water
            // recuperator starts from the month-1 loop temperature.
            mRecup_AE.Initialise();
            mRecup_sol.Initialise();
            mRecup_EU.Initialise(theta_boucle[0]);

            // Vérification des données entrées par l'utilisateur
            if (_Data.debit_eau_boucle == 0)
            {
                throw new ArgumentException("Le débit d'eau dans la boucle thermogène ne doit pas être nul.");
            }

            if (_Data.Id_recup_ae == T5_Elvilio_IxneRa_Gen_BE_Data.E_Presence.Presence)
            {
                // Every pair of reference temperatures used here must differ.
                if ((_Data.Tae_ref - _Data.Tas_ref == 0) || (_Data.Tee_ref - _Data.Tes_ref == 0) || (_Data.Tae_ref - _Data.Tes_ref == 0) || (_Data.Tee_ref - _Data.Tas_ref == 0) || (_Data.Tae_ref - _Data.Tee_ref == 0))
                {
                    throw new ArgumentException("Les températures du point de référence du récupérateur sur air extrait n'ont pas été saisies correctement.");
                }

                // Rejects reference points where two of these temperature differences are equal.
                if ((_Data.Tae_ref - _Data.Tes_ref == _Data.Tas_ref - _Data.Tee_ref) || (_Data.Tes_ref - _Data.Tee_ref == _Data.Tae_ref - _Data.Tas_ref) || (_Data.Tae_ref - _Data.Tas_ref == _Data.Tae_ref - _Data.Tee_ref) || (_Data.Tes_ref - _Data.Tee_ref == _Data.Tae_ref - _Data.Tee_ref))
                {
                    throw new ArgumentException("Les températures du point de référence du récupérateur sur air extrait n'ont pas été saisies correctement.");
                }

                if (_Data.Qair_ref == 0 || _Data.P_ref == 0)
                {
                    throw new ArgumentException("La puissance ou le débit d'air au point de référence du récupérateur sur air extrait n'ont pas été saisis correctement.");
                }
            }

            if (_Data.Id_recup_eu == T5_Elvilio_IxneRa_Gen_BE_Data.E_Presence.Presence)
            {
                if (_Data.V_cuve == 0 || _Data.Nb_cuve == 0)
                {
                    throw new ArgumentException("Les caractéristiques de la cuve de récupération des eaux usées n'ont pas été saisies correctement.");
                }

                if (_Data.UA_ech == 0)
                {
                    throw new ArgumentException("Les caractéristiques de l'échangeur noyé de la cuve de récupération des eaux usées n'ont pas été saisies correctement");
                }
            }

            if (_Data.Id_recup_sol == T5_Elvilio_IxneRa_Gen_BE_Data.E_Presence.Presence)
            {
                if (_Data.N_puits == 0 || _Data.H_puits == 0 || _Data.kg == 0 || _Data.rb == 0 || _Data.dsep == 0)
                {
                    throw new ArgumentException("Les caractéristiques du champ géothermique n'ont pas été saisies correctement");
                }

                if (_Data.rp_i == 0 || _Data.rp_e == 0 || _Data.kp == 0)
                {
                    throw new ArgumentException("Les caractéristiques de la tuyauterie du champ géothermique n'ont pas été saisies correctement");
                }
            }

            // At least one of the three recuperators must be present.
            if (_Data.Id_recup_ae == T5_Elvilio_IxneRa_Gen_BE_Data.E_Presence.Absence && _Data.Id_recup_eu == T5_Elvilio_IxneRa_Gen_BE_Data.E_Presence.Absence && _Data.Id_recup_sol == T5_Elvilio_IxneRa_Gen_BE_Data.E_Presence.Absence)
            {
                throw new ArgumentException("La boucle doit contenir au moins un récupérateur.");
            }

            // Both bounds of the loop law must lie within 12 to 48. Example: a minimum of 10 fails
            // the next check.
            if (_Data.theta_max_boucle > 48 || _Data.theta_min_boucle > 48)
            {
                throw new ArgumentException("La température annuelle de l'eau de la boucle ne peut excéder 48°C.");
            }

            if (_Data.theta_max_boucle < 12 || _Data.theta_min_boucle < 12)
            {
                throw new ArgumentException("La température annuelle de l'eau de la boucle ne peut être inférieure à 12°C.");
            }

            if (_Data.theta_max_boucle < _Data.theta_min_boucle)
            {
                throw new ArgumentException("La température maximale annuelle de l'eau de la boucle ne peut être inférieure à la température minimale.");
            }

            // With no cooling make-up, Run_froid never sets Pn_gen_fr, so it is fixed at 1 here.
            if (_Data.Id_appoint_froid_boucle == T5_Elvilio_IxneRa_Gen_BE_Data.E_type_appoint_froid_boucle.Pas_appoint_froid)
            {
                Pn_gen_fr = 1;
            }
        }

        public void Termine(object sender, EventArgs e)
        { }

        #endregion

        #region Méthodes

        // Méthode de lancement en début d'heure qui permet d'initialiser les variables à chaque pas de temps
        public void Init_OnNewHour(object sender, EventArgs e)
        {
            /// INITIALISATION DES VARIABLES TRANSITOIRES PAR HEURE ///
            Qreq_chaud_moteur = 0;
            // Hourly balances and make-up terms are cleared. The carried surpluses and the
            // temperature accumulators are kept.
            Qreq_froid_moteur = 0;
            Qbilan_chaud_recup_tot = 0;
            Qbilan_froid_recup_tot = 0;

            Qvolume_inertie_chaud = 0;
            Qvolume_inertie_froid = 0;

            // Saved before the current request is cleared below.
            Qreq_appoint_boucle_hmoins1 = Qreq_appoint_boucle;
            Qreq_appoint_boucle = 0;
            Qfou_appoint_boucle = 0;
            Qcons_appoint_boucle = 0;
            Qcons_app_boucle_conv = 0;

            Qreq_froid_boucle = 0;
            Qfou_froid_boucle = 0;
            Qcons_froid_boucle = 0;
            Qcons_fr_boucle_conv = 0;

            Id_fonct_ch_fr = 0; // initialisé à 0 en début du pas de temps pour le calcul des besoins de puissance auxiliaire qui doivent être différenciés suivant s'il n'y a pas de besoin ch/fr.
            // 1 en sortie de moteur pour indiquer qu'il y a fonctionnement en chaud ou en froid, donc que les auxiliaires sont pris en compte une seule fois entre 2 apppels consécutifs du moteur.

            /// CALCUL DES DONNEES METIERS UTILES EN ENTREE DU MOTEUR THERMOGENE BOUCLE EAU ///

            // Calcul eau chaude d'appoint
            if (_Data.Id_recup_eu == T5_Elvilio_IxneRa_Gen_BE_Data.E_Presence.Presence)
            {
                // Example: step 2000 lies between the bounds, so ete = 2; step 100 gives ete = 1.
                if (Pastemps.Valeur > 1894 && Pastemps.Valeur < 7030)
                {
                    this.ete = 2;
                }
                else
                { this.ete = 1; }

                // The weekday is refreshed at step 0 and once a day, at the hour whose value
                // modulo 24 equals ete.
                if (Pastemps.Valeur == 0 || Heure_legal.Valeur % 24 == this.ete)
                {
                    this.jour_semaine = (int)NumJour_sem.Valeur;
                }

                // When the cast weekday equals 1 at hour ete, the week advances. In months 1, 2,
                // 4, 6, 7, 9, 10 and 12, week 4 starts a new month; other months wait for week 5.
                // Example: month 3 at week 4 becomes week 5, and the next such hour moves to month
                // 4, week 1.
                if (this.jour_semaine == 1 && Heure_legal.Valeur == this.ete)
                {
                    if (this.semaine == 4)
                    {
                        if (this.mois == 1 || this.mois == 2 || this.mois == 4 || this.mois == 6 || this.mois == 7 || this.mois == 9 || this.mois == 10 || this.mois == 12)
                        {
                            this.semaine = 0;
                            this.mois = this.mois + 1;
                            this.jour_semaine = 1;
                        }
                    }
                    if (this.semaine == 5)
                    {
                        this.semaine = 0;
                        this.mois = this.mois + 1;
                        this.jour_semaine = 1;
                    }
                    if (this.mois == 13)
                    {
                        this.mois = 1;
                        this.semaine = 1;
                        this.jour_semaine = 1;
                    }
                    this.semaine = this.semaine + 1;
                }
                // When the waste-water recuperator is absent, Veauxusees keeps its last value,
                // which is 0 unless it was set before.
                this.Veauxusees = this._Data.recup_ECS.Calcul_besoin_ECS(Heure_legal.Valeur, (int)NumJour_sem.Valeur, this.semaine, this.mois);
            }

            // Mois
            if (NumMois.Valeur == RT_Mois.Janvier)
            {
                nummois_h = 1;
            }
            else if (NumMois.Valeur == RT_Mois.Fevrier)
            {
                nummois_h = 2;
            }
            else if (NumMois.Valeur == RT_Mois.Mars)
            {
                nummois_h = 3;
            }
            else if (NumMois.Valeur == RT_Mois.Avril)
            {
                nummois_h = 4;
            }
            else if (NumMois.Valeur == RT_Mois.Mai)
            {
                nummois_h = 5;
            }
            else if (NumMois.Valeur == RT_Mois.Juin)
            {
                nummois_h = 6;
            }
            else if (NumMois.Valeur == RT_Mois.Juillet)
            {
                nummois_h = 7;
            }
            else if (NumMois.Valeur == RT_Mois.Aout)
            {
                nummois_h = 8;
            }
            else if (NumMois.Valeur == RT_Mois.Septembre)
            {
                nummois_h = 9;
            }
            else if (NumMois.Valeur == RT_Mois.Octobre)
            {
                nummois_h = 10;
            }
            else if (NumMois.Valeur == RT_Mois.Novembre)
            {
                nummois_h = 11;
            }
            else
            {
                nummois_h = 12;
            }

            // Récup. AE
            if (_Data.Id_recup_ae == T5_Elvilio_IxneRa_Gen_BE_Data.E_Presence.Presence)
            {
                debit_air = Source_Amont.Pvent_Gaine;
                Tae = Source_Amont.Pvent_Tour;
                humidite_ae = Source_Amont.Ppompes_Tour;
            }

            // Débit et température d'eau de la boucle
            debit_eau = _Data.debit_eau_boucle;
            // The loop temperature stays constant for the whole month, taken from the law built in
            // Initialise.
            Tee_recup = theta_boucle[nummois_h - 1];

            /// CALCUL DE LA BOUCLE THERMOGENE ///
            Run_boucle_thermogene();
        }

        // Calcul des besoins chauds

        public double Run_Ch(double aQreq, double aTheta_aval, double aRat_puiDispo)
        {
            // Returns the heat supplied for aQreq. aTheta_aval and aRat_puiDispo are not used. The
            // request is met from this hour's positive recovery plus the carried surplus, then
            // from loop inertia. Any remainder is reported as unmet, because no heating make-up
            // source is modelled.
            double Qtot_recup_air = 0;
            double Qtot_recup_eu = 0;
            double Qtot_recup_sol = 0;
            double difftemp_air = 0;
            double difftemp_eu = 0;
            double difftemp_sol = 0;
            double temp_somme_recup = 0;  // usage interne

            Qreq_chaud_moteur = aQreq;

            /// DETERMINATION DU BILAN DE PUISSANCE EN CHAUD

            // Calcul des récupérations
            if (mQtot_recup_air > 0)
            {
                Qtot_recup_air = mQtot_recup_air;
                difftemp_air = mTes_recup_air - Tee_recup;
            }
            else
            {
                Qtot_recup_air = 0;
                difftemp_air = 0;
            }

            if (mQtot_recup_eu > 0)
            {
                Qtot_recup_eu = mQtot_recup_eu;
                difftemp_eu = mTes_recup_eu - Tee_recup;
            }
            else
            {
                Qtot_recup_eu = 0;
                difftemp_eu = 0;
            }

            if (mQtot_recup_sol > 0)
            {
                Qtot_recup_sol = mQtot_recup_sol;
                difftemp_sol = mTes_recup_sol - Tee_recup;
            }
            else
            {
                Qtot_recup_sol = 0;
                difftemp_sol = 0;
            }

            Qbilan_chaud_recup_tot = Qtot_recup_air + Qtot_recup_eu + Qtot_recup_sol;
            temp_somme_recup = difftemp_air + difftemp_eu + difftemp_sol;

            // Energy available from loop inertia, equal to volume × 1.163 × allowed temperature
            // drop. Example: 10 m3 and a 5 K drop give 58.15 in the units of Cpe_boucle_bis.
            Qvolume_inertie_chaud = _Data.volume_boucle * Cpe_boucle_bis * _Data.chute_temp_boucle;
            Qbilan_chaud_recup_util = Math.Min(Qreq_chaud_moteur, Qbilan_chaud_recup_tot + Qbilan_chaud_recup_tot_report);
            // Example: request 100, recovery 30, carried 20, inertia 10 gives util = min(100, 50)
            // = 50 and make-up = 100 − 50 − 10 = 40. With request 0, util is 0 and the 50 carry
            // over.
            Qreq_appoint_boucle = Math.Max(0, Qreq_chaud_moteur - Qbilan_chaud_recup_util - Qvolume_inertie_chaud);

            // Nothing supplies heating make-up, so the whole make-up request becomes Qrest.
            Qfou_appoint_boucle = 0;
            Qcons_app_boucle_conv = 0;

            Qrest_appoint_ch = Qreq_appoint_boucle;
            Qbilan_chaud_recup_tot_report = Math.Max(0, (Qbilan_chaud_recup_tot + Qbilan_chaud_recup_tot_report) - Qreq_chaud_moteur);

            // Deltas accumulate only while a surplus is carried and nothing is requested; any
            // other hour restarts the sum.
            if ((Qbilan_chaud_recup_tot_report != 0) & (Qreq_chaud_moteur == 0))
            {
                cumul_somme_deltaT_recup_ch += temp_somme_recup;
            }
            else
            {
                cumul_somme_deltaT_recup_ch = 0;
            }
            double somme_deltaT_recup_ch = Tee_recup + cumul_somme_deltaT_recup_ch;
            // Example: Tee_recup 40 with an accumulated 9 gives 49 > 48, so the surplus and the
            // accumulator are dropped.
            if (somme_deltaT_recup_ch > Tmax_fonct_boucle)
            {
                Qbilan_chaud_recup_tot_report = 0;
                cumul_somme_deltaT_recup_ch = 0;
            }


            // Capacity and load ratio are fixed at 1 for heating.
            Pn_Gen_Ch = 1;

            Pmax = Pn_Gen_Ch;
            Qprelec = 0;
            Q_cons = Qcons_app_boucle_conv;
            // Example continued: 100 − 40 + 0 = 60, which includes the share covered by loop
            // inertia.
            Q_fou = Qreq_chaud_moteur - Qreq_appoint_boucle + Qfou_appoint_boucle;
            Qrest = Qrest_appoint_ch;
            Taux_Charge = 1;
            Phi_vc = 0;
            Phi_Rejet = 0;

            // Only the first call after the hourly reset charges the pump: the full Paux_boucle,
            // or 30% of it when the request is zero (2 becomes 0.6). Any later call in the same
            // hour charges 0.
            if (Id_fonct_ch_fr == 0)
            {
                if (aQreq == 0)
                {
                    Qpompe_boucle = _Data.Paux_boucle * 0.3;
                }
                else
                {
                    Qpompe_boucle = _Data.Paux_boucle;
                }
            }
            else
            {
                Qpompe_boucle = 0;
            }

            Waux_Pro = Qpompe_boucle;
            // All consumption is booked under electricity, the energy type set in Initialise.
            Q_Cef_Ch[Id_En_Gen] = Q_cons + Waux_Pro;
            Id_fonct_ch_fr = 1;

            return Q_fou;
        }

        // Calcul des besoins froids
        public double Run_Fr(double aQreq, double aTheta_aval, double aRat_puiDispo)
        {


            // Mirrors Run_Ch for cooling and returns the cold supplied. It uses only negative
            // recovered power and adds Run_froid as make-up; waste water is not used for cooling.
            double Qtot_recup_air = 0;
            double Qtot_recup_sol = 0;
            double difftemp_air = 0;
            double difftemp_sol = 0;
            double temp_somme_recup = 0; // usage interne au calcul des températures

            Qreq_froid_moteur = aQreq;

            /// DETERMINATION DU BILAN DE PUISSANCE EN FROID

            if (mQtot_recup_air < 0)
            {
                Qtot_recup_air = mQtot_recup_air;
                difftemp_air = mTes_recup_air - Tee_recup;
            }
            else
            {
                Qtot_recup_air = 0;
                difftemp_air = 0;
            }

            if (mQtot_recup_sol < 0)
            {
                Qtot_recup_sol = mQtot_recup_sol;
                difftemp_sol = mTes_recup_sol - Tee_recup;
            }
            else
            {
                Qtot_recup_sol = 0;
                difftemp_sol = 0;
            }

            // The negative powers are negated into a positive cold amount. Example: air −20 and
            // ground −10 give 30.
            Qbilan_froid_recup_tot = -Qtot_recup_air - Qtot_recup_sol;
            temp_somme_recup = difftemp_air + difftemp_sol;

            Qvolume_inertie_froid = _Data.volume_boucle * Cpe_boucle_bis * _Data.chute_temp_boucle;
            Qbilan_froid_recup_util = Math.Min(Qreq_froid_moteur, Qbilan_froid_recup_tot + Qbilan_froid_recup_tot_report);
            Qreq_froid_boucle = Math.Max(0, Qreq_froid_moteur - Qbilan_froid_recup_util - Qvolume_inertie_froid);

            // Must follow the computation of Qreq_froid_boucle, because Run_froid sizes the tower
            // from it and sets Qfou_froid_boucle, Qrest_appoint_fr and taux_charge_tour, which are
            // read below.
            Run_froid();

            Qbilan_froid_recup_tot_report = Math.Max(0, (Qbilan_froid_recup_tot + Qbilan_froid_recup_tot_report) - Qreq_froid_moteur);
            if ((Qbilan_froid_recup_tot_report != 0) & (Qreq_froid_moteur == 0))
            {
                cumul_somme_deltaT_recup_fr += temp_somme_recup;/*temperature de recup.*/
            }
            else
            {
                cumul_somme_deltaT_recup_fr = 0;
            }
            double somme_deltaT_recup_fr = Tee_recup + cumul_somme_deltaT_recup_fr;
            // For cooling, the accumulated deltas are compared with the 12 °C lower limit.
            if (somme_deltaT_recup_fr < Tmin_fonct_boucle)
            {
                Qbilan_froid_recup_tot_report = 0;
                cumul_somme_deltaT_recup_fr = 0;
            }

            // This is either 1 (no cooling make-up) or the tower capacity of this hour, which can
            // be 0.
            Pn_Gen_Fr = Pn_gen_fr;

            Pmax = Pn_Gen_Fr;
            Qprelec = 0;
            Q_cons = Qcons_fr_boucle_conv;
            // Example: request 50 with a 20 make-up request of which the tower supplies 15 gives
            // 50 − 20 + 15 = 45, and Qrest = 5.
            Q_fou = Qreq_froid_moteur - Qreq_froid_boucle + Qfou_froid_boucle;
            Qrest = Qrest_appoint_fr;
            Taux_Charge = taux_charge_tour;
            Phi_vc = 0;
            Phi_Rejet = 0;

            if (Id_fonct_ch_fr == 0)
            {
                if (aQreq == 0)
                {
                    Qpompe_boucle = _Data.Paux_boucle * 0.3;
                }
                else
                {
                    Qpompe_boucle = _Data.Paux_boucle;
                }
            }
            else
            {
                Qpompe_boucle = 0;
            }

            Waux_Pro = Qpompe_boucle;
            Q_Cef_Fr[Id_En_Gen] = Q_cons + Waux_Pro;
            Id_fonct_ch_fr = 1;

            return Q_fou;
        }

        /// <summary>
        /// Runs each present recuperator for the current hour and stores its outlet temperature and
        /// power. Every recuperator is fed the same inlet Tee_recup, so the order of the three
        /// blocks does not change their results.
        /// </summary>
        public void Run_boucle_thermogene()
        {
            // Date du calcul transitoire
            mRecup_AE.NumJour = mRecup_sol.NumJour = mRecup_EU.NumJour = this.NumJour.Valeur;
            mRecup_AE.NumMois = mRecup_sol.NumMois = mRecup_EU.NumMois = this.NumMois.Valeur;
            mRecup_AE.Pastemps = mRecup_sol.Pastemps = mRecup_EU.Pastemps = this.Pastemps.Valeur;

            // Température retour boucle récupérateurs
            double mQpac_Cpe = 1;
            // mQpac_Cpe is passed as 1 to every recuperator; mQpac is the hourly waste-water
            // volume divided by 1000.
            double mQpac = this.Veauxusees / 1000;
            double mTeec = 33; // température d'eau chaude hors besoin 

            ///      DEFINITION DES CALCULS DES RECUPERATIONS EN COURS

            // Récupérateur AE
            if (_Data.Id_recup_ae == T5_Elvilio_IxneRa_Gen_BE_Data.E_Presence.Presence)
            {
                this.Tee_recup_air = this.Tee_recup;
                mRecup_AE.Calcul_recup_AE(mQpac_Cpe, debit_eau, debit_air, Tee_recup_air, Tae, humidite_ae);
                mTes_recup_air = mRecup_AE.Tes_recup_air;
                mQtot_recup_air = mRecup_AE.Qtot_recup_air;
            }
            else
            {
                // For an absent recuperator the power is 0, so Run_Ch and Run_Fr ignore its delta.
                // Its outlet simply copies a field that is only written when the recuperator is
                // present.
                mTes_recup_air = Tee_recup_air;
                mQtot_recup_air = 0;
            }

            // Récupérateur EU
            if (_Data.Id_recup_eu == T5_Elvilio_IxneRa_Gen_BE_Data.E_Presence.Presence)
            {
                this.Tee_recup_eu = this.Tee_recup;
                mRecup_EU.Calcul_recup_EU(mQpac_Cpe, debit_eau, Tee_recup_eu, mQpac, mTeec);
                mTes_recup_eu = mRecup_EU.Tes_recup_eu;
                mQtot_recup_eu = mRecup_EU.Qtot_recup_eu;
            }
            else
            {
                mTes_recup_eu = Tee_recup_eu;
                mQtot_recup_eu = 0;
            }

            // Récupérateur sol
            if (_Data.Id_recup_sol == T5_Elvilio_IxneRa_Gen_BE_Data.E_Presence.Presence)
            {
                this.Tee_recup_sol = this.Tee_recup;
                mRecup_sol.Calcul_recup_sol(mQpac_Cpe, debit_eau, Tee_recup_sol, nummois_h);
                mTes_recup_sol = mRecup_sol.Tes_recup_sol;
                mQtot_recup_sol = mRecup_sol.Qtot_recup_sol;
            }
            else
            {
                mTes_recup_sol = Tee_recup_sol;
                mQtot_recup_sol = 0;
            }
        }
        #endregion

        /// <summary>
        /// Supplies cooling make-up from the tower. Its capacity depends on an achievable outlet
        /// temperature and on the loop flow. With any other make-up type, the whole loop request
        /// stays unmet.
        /// </summary>
        public void Run_froid()
        {
            if (_Data.Id_appoint_froid_boucle == T5_Elvilio_IxneRa_Gen_BE_Data.E_type_appoint_froid_boucle.Tour_froid)
            {
                double delta_theta_p = 0;
                double delta_theta_p1 = 0;
                double Qcapafro_tour = 0;
                double theta_es_tour = 0;

                Qreq_act_froid = Qreq_froid_boucle;

                // Calcul de la température du fluide en sortie de tour froide à partir de la température du bulbe humide si la tour est à évaporation
                if (_Data.Type_tour == T5_Elvilio_IxneRa_Gen_BE_Data.E_type_tour.Tour_hum)
                {
                    int n = 0;
                    double theta_p = 0;
                    double Was = 0;
                    double tbm = 0;
                    // Enthalpy of the outdoor moist air per kg of dry air, as Ca·T + W·(Hfg +
                    // Cv·T).
                    tbm = Ca * Text.Valeur + Wext.Valeur * (Hfg + Cv * Text.Valeur);
                    theta_p = Text.Valeur;
                    // Fixed 20-pass iteration toward the wet-bulb temperature. Each pass computes
                    // a saturation humidity at theta_p, solves the enthalpy balance for a new
                    // estimate, and averages that estimate with theta_p.
                    do
                    {
                        Was = Math.Exp(18.8161 - 4110.34 / (theta_p + 235)) / 1000;
                        delta_theta_p = (tbm - Was * Hfg) / (Cpe_boucle * (Wext.Valeur - Was) + Cv * Was + Ca);
                        theta_p = (theta_p + delta_theta_p) / 2;
                        n = n + 1;
                    } while (n < 20);
                    // The tower approach delta_theta_tour is added to the last wet-bulb estimate.
                    delta_theta_p1 = delta_theta_p + _Data.delta_theta_tour;
                }
                else
                {
                    // A dry tower can only approach the outdoor air temperature. Any other tower
                    // type leaves delta_theta_p1 at 0, so the setpoint below decides.
                    if (_Data.Type_tour == T5_Elvilio_IxneRa_Gen_BE_Data.E_type_tour.Tour_seche)
                    {
                        delta_theta_p1 = Text.Valeur + _Data.delta_theta_tour;
                    }
                }

                // The outlet can be no colder than the setpoint.
                theta_es_tour = Math.Max(delta_theta_p1, _Data.theta_es_tour_consigne);
                // Example: flow 2, Tee_recup 20 and outlet 17.5 give 1000 × 1.163 × 2 × (22.5 −
                // 17.5) = 11630. An outlet at or above Tee_recup + 2.5 gives zero capacity.
                Qcapafro_tour = 1000 * Cpe_boucle_bis * debit_eau * Math.Max(((Tee_recup + 2.5) - theta_es_tour), 0);

                Qfou_act_froid = Math.Min(Qreq_act_froid, Qcapafro_tour);
                Qfou_froid_boucle = Qfou_act_froid;
                Qrest_appoint_fr = (Qreq_act_froid - Qfou_act_froid);
                // The zero-capacity case is handled separately to avoid a division by zero. Fan
                // consumption then scales with the load ratio: at half load it is half of
                // Pvent_tour.
                if (Qcapafro_tour == 0)
                {
                    taux_charge_tour = 0;
                }
                else
                {
                    taux_charge_tour = Qfou_act_froid / Qcapafro_tour;
                }
                Qcons_froid_boucle = _Data.Pvent_tour * taux_charge_tour;
                Qcons_fr_boucle_conv = Qcons_froid_boucle;
                Pn_gen_fr = Qcapafro_tour;
            }
            else
            {
                Qfou_froid_boucle = 0;
                Qcons_froid_boucle = 0;
                Qcons_fr_boucle_conv = 0;
                Qrest_appoint_fr = Qreq_froid_boucle;
            }
        }
    }
}
