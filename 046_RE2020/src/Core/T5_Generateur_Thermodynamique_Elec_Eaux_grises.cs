using System;
using System.IO;

namespace RE2020.Core {
    /* ^^^^^^^^^^^^^^ ATTENTION : classe générée automatiquement à partir d'un code en Delphi, le protéger des regénérations automatiques ^^^^^^^^^^^^^ */
    // PAC eaux grises 
    // 15/07/2022 : Le modèle prend en compte les températures de sortie jusqu'à 65°C.
    internal class T5_Generateur_Thermodynamique_Elec_Eaux_grises : IMoteur_Generateur_Thermodynamique, IMoteur_Generateur, IMoteur_Service_ECS, IMoteur_Generateur_Extension, IMoteur_Extension {
        #region fields
        internal T5_Generateur_Thermodynamique_Elec_Eaux_grises_Data _Data;
        #endregion

        #region [A.4.1.1] constantes...
        internal const double rho_w = 1.0;                             // masse volumique de l’eau en kg.L-1
        internal const double c_w = 1.163;                             // chaleur massique volumique de l’eau, en Wh.kg-1.K-1
        internal const double theta_amb = 20;                          // il s'agit d'une température max à 20 °c en entrée de PAC eugri
        internal const double theta_uw = 40;                           // Température fixée à 40 °c, sortie des eaux grises sur tous les modes de calculs
        #endregion

        #region [A.4.1.2] champs...
        internal double V_puisage;
        internal double V_c;                                        // volume contenu dans les canalisations d’ECS entre la sortie du ballon de l’appoint et la sortie vers les points de puisage en L
        internal StreamWriter sw;
        #endregion

        #region [A.4.1.3] Propriétés ...
        public int Id_Parent_Production_Stockage { get; set; }
        [RT_SortieCalendrier(RT_Types_SortiesCalendrier.Heure_Legal)]
        public ISortieMoteur<int> heure { get; set; } = null!;                                     // heure de la journee en heure légale

        [RT_SortieCalendrier(RT_Types_SortiesCalendrier.IMOIS)]
        public ISortieMoteur<RT_Mois> mois { get; set; } = null!;                                       // Mois de l'année

        [RT_SortieCalendrier(RT_Types_SortiesCalendrier.Jsem)]
        public ISortieMoteur<RT_Jour> jour { get; set; } = null!;                                // Jour de la simulation

        [RT_SortieClimat(RT_Types_SortiesClimat.Mode)]
        public ISortieMoteur<E_Mode_de_calcul> mode { get; set; } = null!;                              // mode de calcul de la sortie

        [RT_SortieClimat(RT_Types_SortiesClimat.Teau)]
        public ISortieMoteur<double> theta_cw { get; set; } = null!;                             // temperature de l'eau du reseau d'eau froide °C

        [RT_SortieCalendrier(RT_Types_SortiesCalendrier.T_Simul)]
        public ISortieMoteur<int> tsimulation { get; set; } = null!;        // temps en seconde d'une simulation

        [RT_SortieCalendrier(RT_Types_SortiesCalendrier.Jour_annee)]
        public ISortieMoteur<int> jour_annee { get; set; } = new SortieMoteur<int>();    // Jour annee sur 365 ou 366  (valeur actuelle venant du calendrier)
        #endregion

        #region [A.4.1.4] ... en lecture seule

        public E_Id_Saisonnier_ECS Id_Saisonnier_ECS { get; set; } = E_Id_Saisonnier_ECS.Annuel;

        /// <summary>
        /// constructeur de la classe
        /// </summary>
        public T5_Generateur_Thermodynamique_Elec_Eaux_grises() {
            Q_Cef_Ecs = new RT_Consommations_Energies();
        }
        #endregion

        #region A.4.1.5 fonctions
        // [A.4.1.5.1] IGenerateur_Thermodynamique...
        //==============================================================================
        // Ecriture de la puissance rejetée. Un générateur thermodynamique doit avoir une puissance maximal rejetée
        //==============================================================================
        public double Phi_Rejet { get; private set; }
        // Source de l'amont thermodynamique
        public IMoteur_Source_Amont Source_Amont { get; set; }

        // Température en sortie de la source amont
        // A l'initialisation, la source amont ne peut pas être gérer dans les classes, il faut attendre que la source soit en aval.
        // Une solution est de lui affecter une température raisonnable à l'initialisation.
        // La classe  doit s'assurer de lui affecter une valeur calculée ou une valeur par défaut.
        public double Theta_amont { get; set; }

        // * `Waux_Am`   : la puissance auxiliaire côté amont sur la base du générateur (kW), comptée positivement si consommée
        public double Waux_Am { get => 0; set { } }
        // A.4.1.5.2 Implémentation de NORBEMEX_Generateur...
        public NORBEMEX_Data_Generateur Data {
            get {
                return _Data;
            }
            set {
                // A non-null data object of any other type makes this cast throw.
                _Data = (T5_Generateur_Thermodynamique_Elec_Eaux_grises_Data)value;
            }
        }
        //==============================================================================
        // Energie du générateur  Electrique
        //==============================================================================
        public E_Id_En_Gen Id_En_Gen { get => E_Id_En_Gen.Electricite; }

        public RT_Types_Fonctionnements_Generateur Id_Fou_Gen { get => RT_Types_Fonctionnements_Generateur.ECS; }

        //==============================================================================
        // Déclaration des propriétés dans l'interface
        //==============================================================================

        // Puissance maximale fournie aux canalisations glacées(kW)
        public double Phi_vc { get; private set; }

        // Puissance utile maximale fournie pour l'ECS  (kW)
        public double Pmax { get; private set; }

        // Puissance consommée par le compresseur(kW)
        // La consommation électrique est comptabilisée dans Q_cef_E et non pas ici!
        // Un PAC se comporte comme un radiateur (effet joule pour le calcul), mais il faut en plus comptabiliser la consommation du compresseur : 
        // Q_cef_E = consommations électrique du générateur + Q_Cons 
        public double Q_cons { get; private set; }

        // Besoin fourni (kWh/jour)
        public double Q_fou { get; set; }

        // Besoin fourni (kWh/jour) 
        public double Qprelec { get => 0; }

        // Excédent non fourni  (kWh/jour)
        public double Qrest { get; set; }

        // Taux de charge de la PAC
        public double Taux_Charge { get; private set; }

        // * `Theta_amb` : Temperature de l'ambiance ou la source amont est installé(°C)
        public double Theta_amb { get; set; }

        // ==============================================================================
        // Calcul de la consommation des auxiliaires
        // W
        // * `Waux_Pro` : la part de la puissance auxiliaire côté besoins (kW)
        // Note : les consommations auxiliaires sont maintenant dans IMoteur_Generateur
        // ==============================================================================

        // A.4.1.5.7 Waux_Pro
        public double Waux_Pro { get => C_pompe * m_LR; }

        // *` IdEcs_Seul`: Equipement ECS seul=1, ECS+Chauffage=2																																																															
        public int IdEcs_Seul { get; set; }

        //****************************************************************
        // * `Q_Cef_Ecs` : Valeur de l'énergie finale consommée pour l'ECS par énergie (kWh )
        // réf IMoteur_Generateur
        public double Pn_Gen_Ecs { get; private set; }
        public RT_Consommations_Energies Q_Cef_Ecs { get; private set; }
        public double R_fonctecs { get; private set; }
        #endregion
        //==============================================================================
        // Caractéristiques internes en champ privé
        //==============================================================================      

        private double LRcontmin { get; set; }       // limite de fonct°nement de la PAC en mode continu
        private double CCP_LRcontmin { get; set; }       // valeur du CCP au seuil fonct°nement continu

        // Le COP du LR est recalculé avec LRcontmin
        private double m_COP_LR_net { get; set; }    // Coefficient de performance du label relais avec consommations auxliaires sans les consommations en mode marche/arrêt
        private double m_Pcomp_LR { get; set; }    // Puissance électrique à la charge partielle LR
        private double m_Pcompma { get; set; }    // Puissance électrique correspondant aux démarrages marches/arrêts à la charge partielle LR 
        private double m_Pcomp_LRcontmin { get; set; }    // Puissance électrique au compresseur pour le seuil de fonctionnement continu
        private double m_Pabs_LR { get; set; }    // Puissance électrique absorbée 
        private double m_COP_LR { get; set; }
        private double Dfou0 { get; set; }    // PAC électrique 3,4%/°C pour PABS eq(converionnage % / °C )
        private double Deq { get; set; }    // Résistance supplémentaire 50%
        private double m_Pcomp_pc { get; set; }    // Puissance abosrbée en pleine charge
        private double m_Pfou_LR { get; set; } // Label Relais
        private double m_LR { get; set; } // Taux de charge

        private double m_Paux { get; set; } // Puissance électrique auxiliaire

        // Variables pour le calcul saisonnier
        private E_Fonctionnement_Compresseur Fonctionnement_Compresseur { get; set; }
        // fonctionnement PAC associé à ce ballon tel que déclaré par l'utilisateur
        private double Taux { get; set; }

        // Température d'entrée du condenseur(°C)
        public double T_e_cond { get; set; } = 0;
        // Température de sortie du condenseur(°C)
        public double T_s_cond { get; set; } = 0;
        // Température d'entrée de l'évaporateur(°C)
        public double T_e_evap { get; set; } = 0;

        internal int i_T_av_1 { get; set; }
        internal int i_T_av_2 { get; set; }
        internal int i_T_am_1 { get; set; }
        internal int i_T_am_2 { get; set; }

        internal double T_av_1 { get; set; }
        internal double T_av_2 { get; set; }
        internal double T_am_1 { get; set; }
        internal double T_am_2 { get; set; }
        internal double T_amont { get; set; }
        internal double T_depart { get; set; }
        internal double T_aval { get; set; }

        internal double Val_T_amont_16 { get; set; }
        internal double Val_T_amont_19 { get; set; }
        internal double Val_T_amont_22 { get; set; }
        internal double Val_T_aval_35 { get; set; }
        internal double Val_T_aval_45 { get; set; }
        internal double Val_T_aval_55 { get; set; }
        internal double Val_T_aval_65 { get; set; }
        internal double Cnnav_cop_55_45 { get; set; }
        internal double Cnnav_cop_65_45 { get; set; }
        internal double Cnnav_cop_35_45 { get; set; }
        internal double Cnnam_cop_16_19 { get; set; }
        internal double Cnnam_cop_22_19 { get; set; }
        internal double Cnnav_Pabs_55_45 { get; set; }
        internal double Cnnav_Pabs_65_45 { get; set; }
        internal double Cnnav_Pabs_35_45 { get; set; }
        internal double Cnnam_Pabs_16_19 { get; set; }
        internal double Cnnam_Pabs_22_19 { get; set; }
        internal double[,] ValECS { get; set; }                                 // Tableau des coefficients de performances
        internal double[,] ValPabs { get; set; }                                // Tableau des Puissances absorbées compresseur
        internal double[,] ValCOR { get; set; }                                 // Table des corrections

        internal double deltaT { get; set; }
        internal double N_PHX { get; set; }                                     // Nbr de datagse total d'ECS  par an par occupant

        // Valeurs correspondant aux résultats des calculs
        public double COP_pc { get; private set; }                        // Coefficient de performance du component à pleine charge sans consommations auxliaires sans les consommations en mode marche/arrêt
        public double Pabs_pc { get; private set; }                       // Puissance électrique absorbée en pleine charge
        public double P_fou_pc_brut { get; private set; }                 // Puissance électrique fournie en pleine charge
        public double C_Tam { get; private set; }                         // Correction interpolation température amont 
        public double C_Tav { get; private set; }                         // Correction interpolation température aval      
        public double aQrest { get; set; }                        // Besoins non fournis (kWh/jour)
        public double P_fou_pc { get; private set; }                      // Puissance fournie en pleine charge
        public double C_pompe { get; private set; }                       // Puissance électrique pour circulateur d'ECS (W)
        // Variables pour le calcul saisonnier
        public int IdGnr_ecs_saisonnier { get; set; }
        #region A.4.1.5 fonctions
        // A.4.1.5.3 Implémentation de IMoteur_Generateur_Thermodynamique...
        //=======================================================================================
        // méthodes
        //=======================================================================================
        public void Initialise() {                //  calcul les entrees calcul initial non tabellé																																																													
                                                  //===================================================
        // Certifiés
        // [A.4.1.5.2] Calcul de LRcontmin, CCP_LRcontmin 
        //===================================================
                                                  // Valeurs par défaut
            Deq = 0.5;                          // résistance supplémentaire 50%
            Dfou0 = 26;                           // PAC électrique 3,4%/°C pour PABS eq(converionnage % / °C )
                                                  // Fonctionnement par cycle ou continu
            if (_Data.Statut_Fonct_Part == E_Valeur_Declaree_Defaut.Valeur_Par_Defaut) {
                // A default status ignores the declared mode and always assumes start/stop
                // cycling.
                Fonctionnement_Compresseur = E_Fonctionnement_Compresseur.Fonctionnement_cycle_marche_arret_compresseur;
            } else {
                Fonctionnement_Compresseur = _Data.Fonctionnement_Compresseur;
            }
            // Mode de fonctionnement du générateur 
            if (Fonctionnement_Compresseur == E_Fonctionnement_Compresseur.Fonctionnement_mode_continu_compresseur) {
                // Justification de LRcontmin, CCP_LRcontmin
                if (_Data.Statut_Fonctionnement_Continu == E_Valeur_Certifie_Justifiee_Defaut.Valeur_Par_Defaut) {
                    LRcontmin = 0.4;
                    CCP_LRcontmin = 1.0;
                    // [A.4.1.5.2] Justification de LRcontmin,  
                } else if (_Data.Statut_Fonctionnement_Continu == E_Valeur_Certifie_Justifiee_Defaut.Valeur_Justifiee) {
                    // Justified values are penalised against certified ones: the threshold is
                    // raised by 0.05 and its factor cut by 10%. For example, 0.30 and 0.95 become
                    // 0.35 and 0.855.
                    LRcontmin = _Data.LRcontmin + 0.05;
                    CCP_LRcontmin = _Data.CCP_LRcontmin * (1 - 0.1);
                } else if (_Data.Statut_Fonctionnement_Continu == E_Valeur_Certifie_Justifiee_Defaut.Valeur_Certifiee) {
                    LRcontmin = _Data.LRcontmin;
                    CCP_LRcontmin = _Data.CCP_LRcontmin;
                } else {
                    // Any status outside the three enum values throws here, before the tables are
                    // built.
                    throw new Exception("La valeur prise par Statut_Fonctionnement_Continu est inconnue. Choisir entre 0, 1 ou 2");
                }
            } else {
                // In cycling mode the continuous threshold is 1, so calcul_PAC treats any load
                // below full load as start/stop.
                LRcontmin = 1.0;
                CCP_LRcontmin = 1.0;
            }
            //===========================================
            // [A.4.1.5.3] Calcul de Taux
            //===========================================
            if (_Data.Statut_Taux == E_Valeur_Certifie_Justifiee_Defaut.Valeur_Par_Defaut) {
                // Taux is the auxiliary share of the pivot absorbed power. A justified value is
                // raised by 10%, so 0.03 becomes 0.033.
                Taux = 0.02;
            } else if (_Data.Statut_Taux == E_Valeur_Certifie_Justifiee_Defaut.Valeur_Justifiee) {
                Taux = _Data.Taux * (1 + 0.1);
            } else if (_Data.Statut_Taux == E_Valeur_Certifie_Justifiee_Defaut.Valeur_Certifiee) {
                Taux = _Data.Taux;
            } else {
                throw new Exception("La valeur prise par Statut_Taux est inconnue. Choisir entre 0, 1 ou 2");
            }
            // [A.4.1.5.4] Allocation des tableaux au calcul
            //===================================================
            ValPabs = new double[3, 4];
            ValECS = new double[3, 4];
            ValCOR = new double[3, 4];
            // The input tables are indexed [outlet, source]. They are transposed here to [source
            // row, outlet column]: rows are 16/19/22 °C and columns are 35/45/55/65 °C. The _Data
            // tables must therefore be at least 4 by 3.
            for (int z = 0; z < 3; z++) {
                for (int z1 = 0; z1 < 4; z1++) {
                    ValECS[z, z1] = _Data.ValECS[z1, z];
                    // Absorbed power is entered in kW and held in W from here on, so Pmax and
                    // m_Paux are in W too.
                    ValPabs[z, z1] = _Data.ValPabs[z1, z] * 1000;              // passage en Watt
                    ValCOR[z, z1] = _Data.ValCOR[z1, z];
                }
            }
            //===================================================
            // Variables fixes
            Cnnav_cop_55_45 = 0.8;       // Coefficient de pénalisation en écart de température de l'eau glacée aval 45 --> 55 °C
            Cnnav_cop_65_45 = 0.6;       // Coefficient de pénalisation en écart de température de l'eau glacée aval 45 --> 65 °C
            Cnnav_cop_35_45 = 1.2;       // Coefficient de pénalisation en écart de température de l'eau glacée aval 45 --> 35 °C
            Cnnam_cop_16_19 = 0.9;       // Coefficient de pénalisation en écart de température de l'eau glacée amont 19 --> 16 °C
            Cnnam_cop_22_19 = 1.1;       // Coefficient de pénalisation en écart de température de l'eau glacée amont 19 --> 22 °C
            Cnnav_Pabs_55_45 = 0.9;       // Coefficient de pénalisation en écart de température de l'eau glacée aval 45 --> 55 °C sur última serie de température
            Cnnav_Pabs_65_45 = 0.8;       // Coefficient de pénalisation en écart de température de l'eau glacée aval 45 --> 65 °C sur última serie de température
            Cnnav_Pabs_35_45 = 1.1;       // Coefficient de pénalisation en écart de température de l'eau glacée aval 45 --> 35 °C sur última serie de température                                                                       
            Cnnam_Pabs_16_19 = 0.95;       // Coefficient de pénalisation en écart de température de l'eau glacée amont 19 --> 16 °C sur última serie de température
            Cnnam_Pabs_22_19 = 1.05;       // Coefficient de pénalisation en écart de température de l'eau glacée amont 19 --> 22 °C sur última serie de température

            Val_T_amont_16 = 16;
            Val_T_amont_19 = 19;
            Val_T_amont_22 = 22;
            Val_T_aval_35 = 35;
            Val_T_aval_45 = 45;
            Val_T_aval_55 = 55;
            Val_T_aval_65 = 65;

            //==============================================================================
            // [A.4.1.5.4] Calcul des tableaux
            // Version 8.5
            // On est certifié Non MUR/MOB
            // Si on a la certif, la valeur est prise en compte
            if (_Data.Statut_donnees == E_Existe_Valeur_Certifiee.Val_Perf_Certifiee_ou_Mesuree) {
                for (int z = 1; z < 4; z++) {
                    for (int z1 = 1; z1 < 5; z1++) {
                        // Correction code 1 keeps the certified COP and code 2 lowers it by 10%.
                        // Any other code leaves the cell as read. Absorbed power is never
                        // corrected here.
                        if (ValCOR[z - 1, z1 - 1] == 1) {
                            ValECS[z - 1, z1 - 1] = ValECS[z - 1, z1 - 1];
                        } else if (ValCOR[z - 1, z1 - 1] == 2) {
                            ValECS[z - 1, z1 - 1] = 0.90 * ValECS[z - 1, z1 - 1];
                        }
                    }
                }
            }
            // On est pas certifié MUR/MOB, si on possede 0 on recalcule la valeur
            if (_Data.Statut_donnees == E_Existe_Valeur_Certifiee.Aucune_Val_Per_Certifiee_ou_Mesuree) {
                // Without certified data, every cell is cleared and only the pivot cell [1,1] (19
                // °C source, 45 °C outlet) is set. The zero cells are filled just below.
                for (int z = 1; z < 4; z++) {
                    for (int z1 = 1; z1 < 5; z1++) {
                        ValECS[z - 1, z1 - 1] = 0;
                        ValPabs[z - 1, z1 - 1] = 0;
                    }
                }
                if (_Data.Statut_val_pivot == E_Valeur_Declaree_Defaut.Valeur_Declaree) {
                    // The declared pivot COP is cut by 20% and capped at 3.7, so 4.0 gives 3.2 and
                    // 5.0 gives 3.7. The default gives 2.96.
                    double Valeur_cop = Math.Min(0.8 * _Data.ValECS_pivot, 3.7);
                    ValECS[1, 1] = Valeur_cop;
                } else if (_Data.Statut_val_pivot == E_Valeur_Declaree_Defaut.Valeur_Par_Defaut) {
                    double Valeur_cop = 3.7 * 0.8;
                    ValECS[1, 1] = Valeur_cop;
                }
                ValPabs[1, 1] = _Data.ValPabs_pivot * 1000;
            }

            // On calcul dans tous les cas les cas où les valeurs sont nulles
            if (ValECS[1, 0] == 0) {
                ValECS[1, 0] = ValECS[1, 1] * Cnnav_cop_35_45;
            }
            if (ValECS[1, 2] == 0) {
                ValECS[1, 2] = ValECS[1, 1] * Cnnav_cop_55_45;
            }
            if (ValECS[1, 3] == 0) {
                ValECS[1, 3] = ValECS[1, 1] * Cnnav_cop_65_45;
            }
            if (ValPabs[1, 0] == 0) {
                ValPabs[1, 0] = ValPabs[1, 1] * Cnnav_Pabs_35_45;
            }
            if (ValPabs[1, 2] == 0) {
                ValPabs[1, 2] = ValPabs[1, 1] * Cnnav_Pabs_55_45;
            }
            if (ValPabs[1, 3] == 0) {
                ValPabs[1, 3] = ValPabs[1, 1] * Cnnav_Pabs_65_45;
            }

            // Dans tous les cas on recalcule les cases 0 et 2 
            for (int z = 1; z < 5; z++) {
                // The 16 °C and 22 °C rows are always rebuilt from the 19 °C row, so any values
                // read for them are replaced. This must follow the gap filling above, or those
                // rows would copy zeros.
                ValECS[0, z - 1] = ValECS[1, z - 1] * Cnnam_cop_16_19;
                ValECS[2, z - 1] = ValECS[1, z - 1] * Cnnam_cop_22_19;
                ValPabs[0, z - 1] = ValPabs[1, z - 1] * Cnnam_Pabs_16_19;
                ValPabs[2, z - 1] = ValPabs[1, z - 1] * Cnnam_Pabs_22_19;
            }
            //---------------------------------------------------------      
            // [A.4.1.5.3] Calcul de Pmax
            Pmax = ValPabs[1, 1] * ValECS[1, 1];       // en Watts
                                                       //---------------------------------------------------------      
                                                       // [A.4.1.5.4] Calcul de m_Paux
                                                       // Calcul uniquement sur le périmètre de la RT, pas par journée
            m_Paux = Taux * ValPabs[1, 1];            // en Watts
        }        //  endinitialise

        // A.4.1.5.5
        public double Run_Ecs(double aQreq, double aTheta_aval, double aRat_puiDispo) {
            calcul_prechauffage(aQreq, aTheta_aval);
            // Demand is split per unit by Rdim and every result below is scaled back by Rdim, so
            // Rdim must be non-zero. Initialise must have run first so the tables are filled.
            double lQreq = aQreq / _Data.Rdim;        // Le label relais doit être fournit à 100 % pour être rentable
            calcul_PAC(lQreq, aTheta_aval);           // Calcul de la PAC simplifié

            // Le label relais doit être fournit à 100 % pour être rentable
            if (_Data.Lim_Theta == E_Lim_T.Pas_de_limite) {
                m_Pfou_LR = m_Pfou_LR;
                aQrest = lQreq - m_Pfou_LR;
                Phi_Rejet = Math.Min(0.0, (m_Pabs_LR - m_Pfou_LR)) * _Data.Rdim;
            } else {
                // With the "or" limit, the pump stops when either the source is below its minimum
                // or the outlet is above its maximum. With the "and" limit, both must hold. When
                // stopped, the whole demand is reported as unmet.
                if ((_Data.Lim_Theta == E_Lim_T.Limite_sur_Tmax_ou_Tmin && (T_amont < _Data.Theta_min_am || T_aval > _Data.Theta_max_av))
                    || (_Data.Lim_Theta == E_Lim_T.Limite_sur_Tmax_et_Tmin && T_amont < _Data.Theta_min_am && T_aval > _Data.Theta_max_av)) {
                    m_Pfou_LR = 0.0;
                    aQrest = lQreq;
                    Phi_Rejet = 0.0;
                } else {
                    m_Pfou_LR = m_Pfou_LR;
                    aQrest = lQreq - m_Pfou_LR;
                    Phi_Rejet = Math.Min(0.0, (m_Pabs_LR - m_Pfou_LR)) * _Data.Rdim;
                }
            }
            // m_COP_LR is 1 when there is no demand, so this branch only catches a zero COP from
            // the part-load calculation.
            if (m_COP_LR == 0) {
                Q_cons = 0;
                Q_Cef_Ecs[E_Id_En_Gen.Electricite] = 0;
            } else {
                // Q_cons and the electricity consumption carry the same value: delivered energy
                // divided by the part-load COP.
                Q_cons = m_Pfou_LR / m_COP_LR * _Data.Rdim;
                Q_Cef_Ecs[E_Id_En_Gen.Electricite] = m_Pfou_LR * _Data.Rdim / m_COP_LR;
            }
            Q_fou = m_Pfou_LR * _Data.Rdim;
            Qrest = (aQrest) * _Data.Rdim;

            return m_Pfou_LR * _Data.Rdim;
        }        //  end function Run_Ecs

        private void calcul_prechauffage(double aQreq, double aTheta_aval) {
        }
        //
        // Calcul_PAC;
        private void calcul_PAC(double lQreq, double aTheta_aval) {
            // A zero demand skips the whole calculation, and the else branch sets the outputs to
            // zero.
            if (lQreq != 0) {           // l'ECS est nécessaire
                T_amont = Theta_amont;
                T_aval = aTheta_aval;

                // Each temperature is placed between two table points. Outside the table range,
                // one bound is the temperature itself and both indices point at the edge cell, so
                // the edge value is used without extrapolation. Indices are 1-based and shifted by
                // one when reading the tables.
                if (T_amont < Val_T_amont_16) {
                    i_T_am_1 = 1;
                    i_T_am_2 = 1;
                    T_am_1 = T_amont;
                    T_am_2 = Val_T_amont_16;

                } else if (T_amont <= Val_T_amont_19) {
                    i_T_am_1 = 1;
                    i_T_am_2 = 2;
                    T_am_1 = Val_T_amont_16;
                    T_am_2 = Val_T_amont_19;

                } else if (T_amont <= Val_T_amont_22) {
                    i_T_am_1 = 2;
                    i_T_am_2 = 3;
                    T_am_1 = Val_T_amont_19;
                    T_am_2 = Val_T_amont_22;
                } else if (T_amont > Val_T_amont_22) {
                    i_T_am_1 = 3;
                    i_T_am_2 = 3;
                    T_am_1 = Val_T_amont_22;
                    T_am_2 = T_amont;
                }

                if (T_aval < Val_T_aval_35) {
                    i_T_av_1 = 1;
                    i_T_av_2 = 1;
                    T_av_1 = T_aval;
                    T_av_2 = Val_T_aval_35;
                } else if (T_aval <= Val_T_aval_45) {
                    i_T_av_1 = 1;
                    i_T_av_2 = 2;
                    T_av_1 = Val_T_aval_35;
                    T_av_2 = Val_T_aval_45;
                } else if (T_aval <= Val_T_aval_55) {
                    i_T_av_1 = 2;
                    i_T_av_2 = 3;
                    T_av_1 = Val_T_aval_45;
                    T_av_2 = Val_T_aval_55;
                } else if (T_aval <= Val_T_aval_65) {
                    i_T_av_1 = 3;
                    i_T_av_2 = 4;
                    T_av_1 = Val_T_aval_55;
                    T_av_2 = Val_T_aval_65;
                } else if (T_aval > Val_T_aval_65) {
                    i_T_av_1 = 4;
                    i_T_av_2 = 4;
                    T_av_1 = Val_T_aval_65;
                    T_av_2 = T_aval;
                }


                // Interpolation weights lie in [0,1]. A 17.5 °C source gives (17.5-16)/3 = 0.5 and
                // a 50 °C outlet gives (50-45)/10 = 0.5, so the four surrounding cells are
                // averaged equally.
                C_Tam = (T_amont - T_am_1) / (T_am_2 - T_am_1);
                C_Tav = (T_aval - T_av_1) / (T_av_2 - T_av_1);

                COP_pc = (1 - C_Tam) * (1 - C_Tav) * ValECS[i_T_am_1 - 1, i_T_av_1 - 1] + C_Tam * (1 - C_Tav) * ValECS[i_T_am_2 - 1, i_T_av_1 - 1] + C_Tav * (1 - C_Tam) * ValECS[i_T_am_1 - 1, i_T_av_2 - 1] + C_Tam * C_Tav * ValECS[i_T_am_2 - 1, i_T_av_2 - 1];
                Pabs_pc = (1 - C_Tam) * (1 - C_Tav) * ValPabs[i_T_am_1 - 1, i_T_av_1 - 1] + C_Tam * (1 - C_Tav) * ValPabs[i_T_am_2 - 1, i_T_av_1 - 1] + C_Tav * (1 - C_Tam) * ValPabs[i_T_am_1 - 1, i_T_av_2 - 1] + C_Tam * C_Tav * ValPabs[i_T_am_2 - 1, i_T_av_2 - 1];
                P_fou_pc_brut = Pabs_pc * COP_pc;        // Calcul de la puissance fournie en pleine charge, à l'eau+Pabs du condenseur

                // Découpage de l'année en semaines de 7 jours, rangées par mois (jour de début, jour de fin)
                int[,][] semaines = new int[12, 5][];
                // Twelve months of 4 or 5 seven-day weeks make 52 weeks, covering days 1 to 364.
                int[] nb_semaines_par_mois = { 4, 4, 5, 4, 5, 4, 4, 5, 4, 4, 5, 4 };
                int jour_debut = 1;
                for (int m = 0; m < 12; m++) {
                    for (int s = 0; s < nb_semaines_par_mois[m]; s++) {
                        semaines[m, s] = new int[] { jour_debut, jour_debut + 6 };
                        jour_debut += 7;
                    }
                }

                // Recherche du mois et de la semaine du jour courant
                int i_mois = 0;
                int i_semaine = 0;
                for (int m = 0; m < 12; m++) {
                    for (int s = 0; s < 5; s++) {
                        if (semaines[m, s] != null && jour_annee.Valeur >= semaines[m, s][0] && jour_annee.Valeur <= semaines[m, s][1]) {
                            i_mois = m + 1;
                            i_semaine = s + 1;
                        }
                    }
                }

                // Puissance fournie en pleine charge, limitée par la puissance maximale de la source amont
                if (Source_Amont.Data is T5_BELDAVIO_PACF7_Source_Amont_Data && ((T5_BELDAVIO_PACF7_Source_Amont_Data)Source_Amont.Data).ballon_ECS_EG.f_cor_sem[2, i_mois, i_semaine].Equals(0d)
                    || Source_Amont.Data is T5_SELRAREL_ERS_Data && ((T5_SELRAREL_ERS_Data)Source_Amont.Data).ecs.f_cor_sem[2, i_mois, i_semaine].Equals(0d)) {
                    P_fou_pc = Pabs_pc * COP_pc;
                } else {
                    P_fou_pc = Math.Min(Pabs_pc * COP_pc, Source_Amont.Calcul_Puissance_Fournie_Maximale(1, 3, RT_Types_Fonctionnements_Generateur.Chauffage) / _Data.Rdim);
                }
                m_Pcomp_pc = Pabs_pc;
                // Delivered power never exceeds the per-unit demand or the capped full-load power.
                m_Pfou_LR = Math.Min(lQreq, P_fou_pc);

                if (P_fou_pc_brut == 0) {             // pour éviter la division par 0
                    m_LR = 0;
                } else {
                    // The load ratio is taken against the uncapped full-load power, so a source
                    // cap alone keeps it below 1.
                    m_LR = m_Pfou_LR / P_fou_pc_brut;   // Calcul du taux de charge
                }

                // ============================================
                // GESTION MODE EN CONTINU OU PAR CYCLES DE MARCHE ARRET.
                // ============================================
                double rapport_LR = m_LR / LRcontmin;                   // Taux de charge rapporté au seuil de fonctionnement continu
                double COP_pc_brut = P_fou_pc_brut / m_Pcomp_pc;        // COP en pleine charge sans auxiliaires
                // This factor scales the full-load COP at the continuous threshold. It depends on
                // m_Paux, so Initialise must set Taux and the pivot power first.
                double W_Wnet_LRcont = LRcontmin * m_Pcomp_pc * CCP_LRcontmin / (LRcontmin * Pabs_pc - CCP_LRcontmin * m_Paux);      // Facteur de correction par charge partielle à LRcont

                if (m_LR >= LRcontmin) {
                    // Fonctionnement continu
                    if (LRcontmin < 1) {
                        // Between LRcontmin and full load, the COP factor moves linearly from
                        // W_Wnet_LRcont to 1. With LRcontmin 0.4 and a load of 0.7, it is halfway
                        // between the two.
                        m_COP_LR_net = COP_pc_brut * (1 + (W_Wnet_LRcont - 1) * ((1 - m_LR) / (1 - LRcontmin)));
                    } else {
                        // With LRcontmin at 1, this branch is only reached at full load or above,
                        // where the factor is applied directly.
                        m_COP_LR_net = COP_pc_brut * W_Wnet_LRcont;
                    }
                    m_Pcomp_LR = m_Pfou_LR / m_COP_LR_net;
                    m_Pcompma = 0;
                } else {
                    // Fonctionnement par cycles marche/arrêt
                    if (COP_pc_brut == 0) {
                        m_Pcomp_LRcontmin = 0;
                    } else {
                        m_Pcomp_LRcontmin = P_fou_pc_brut * LRcontmin / (COP_pc_brut * W_Wnet_LRcont);
                    }
                    // Below the threshold, compressor power scales linearly with load: this
                    // expression equals m_Pcomp_LRcontmin × m_LR / LRcontmin.
                    m_Pcomp_LR = m_Pcomp_LRcontmin * (1 - (LRcontmin - m_LR) / LRcontmin);
                    // The start/stop penalty is zero at no load and at the threshold, and largest
                    // halfway. At a ratio of 0.5 it is 0.5 × 0.5 × 0.5 / 26 ≈ 0.0048 of the
                    // threshold power.
                    m_Pcompma = m_Pcomp_LRcontmin * Deq * rapport_LR * (1 - rapport_LR) / Dfou0;
                }
                // Auxiliary power is added at any load, so the net COP below includes it.
                m_Pabs_LR = m_Pcomp_LR + m_Paux + m_Pcompma;                                            // Puissance électrique absorbée 
                m_COP_LR = m_Pabs_LR == 0 ? 0 : m_Pfou_LR / (m_Pabs_LR);

                C_pompe = _Data.Ppompe;

                Taux_Charge = (P_fou_pc != 0) ? (m_LR) : 0.0;    // Taux de charge

                // The condenser outlet temperature is reported as 55 °C whatever outlet
                // temperature is requested.
                T_s_cond = 55;
            } else {                                     // l'ECS n'est  pas nécessaire
                T_depart = 0;
                T_amont = 0;
                T_aval = 0;
                C_Tam = 0;
                C_Tav = 0;
                // COP is set to 1 rather than 0, so Run_Ecs skips its zero-COP branch. Clearing
                // C_pompe makes Waux_Pro zero while m_LR keeps its previous value.
                m_COP_LR = 1;
                m_Pfou_LR = 0;
                P_fou_pc = 0;
                C_pompe = 0;
                Taux_Charge = 0;
            }
        }        // End Function Calcul_PAC

        public void Init_OnNewHour(object sender, EventArgs e) { }

        public void Termine(object sender, EventArgs e) {
        }
        #endregion
        #region A.4.1.6 fonctions Core
        #endregion
    }
}
