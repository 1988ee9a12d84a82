using System;
using System.Linq;
using System.Collections.Generic;
using RE2020.Services.PreProcessing;

namespace RE2020.Core
{
    /// <summary>
    /// Cooling heat pump. Each hour, Run_Fr meets part of the request passively, using a ratio
    /// taken from _tableauRatiosEcsFroid for the model and water regime. The rest goes to the
    /// active compression machine held in m_Generateur_Thermo_Froid.
    /// </summary>
    internal class T5_pelviLin_Moteur : Moteur_Object_Base, IMoteur_Generateur_Extension, IMoteur_Generateur, IMoteur_Extension, IMoteur_Generateur_Thermodynamique, IMoteur_Service_Refroidissement
    {
        #region Variables membres
        /// <summary>
        /// Moteur de calcul de base du générateur thermodynamique à compression électrique.
        /// </summary>
        Engine.COMETH_Generateur_Thermodynamique_Elec_Refroidissement m_Generateur_Thermo_Froid;
        /// <summary>
        /// Données du moteur de générateurs thermodynamiques R5.
        /// </summary>
        COMETH_Data_Generateur_Thermodynamique_Elec_Refroidissement aData_gen_elec_fr;
        /// <summary>
        /// Données de sortie du générateur
        /// </summary>
        COMETH_Data_Sortie_Generateur aData_Sortie_Generateur;

        /// <summary>
        /// Température de refroidissement du réseau en amont
        /// </summary>
        double m_Theta_r_amont;
        /// <summary>
        /// Température de distribution en amont
        /// </summary>
        double m_Theta_d_amont;
        /// <summary>
        /// Débit volumique de fluide en amont
        /// </summary>
        double m_qv_amont;
        /// <summary>
        /// Température de distribution en aval
        /// </summary>
        double m_Theta_d_aval_pc;
        /// <summary>
        /// Température de refoidissement en aval
        /// </summary>
        double m_Theta_r_aval;
        /// <summary>
        /// Débit volumique de fluide en aval
        /// </summary>
        double m_qv_aval;
        /// <summary>
        /// Puissance totale de froid produite
        /// </summary>
        private double m_P_froid_tot;
        /// <summary>
        /// Service qui gère les données de pre-traitement et de tracé communes entre les générateurs thermodynamiques
        /// </summary>
        Prepro_Generateur_Service generateur_Service;
        /// <summary>
        /// Température de consigne d'insufflation pour le calcul et la création des matrices pour le froid
        /// </summary>
        const double m_Theta_vc_ref_fr = 26;
        /// <summary>
        /// Facteur rho / 3600
        /// </summary>
        const double m_RhoSur3600 = 0.27944444444444444;

        #endregion

        public int Id_Parent_Production_Stockage { get; set; }

        /// <summary>
        /// tableau pour les valeurs des taux pour l'ECS en froid passif (prise en compte des modèles spécifiques pelvilin de 1 à 16)
        /// </summary>
        double[,] _tableauRatiosEcsFroid = new double[,] { //tableau (16;7) de ratios pour le contrôle ECS en froid
            { 0.662135922, 0.698630137, 0.70519263, 0.710310966, 0.717948718, 0.731117825, 0.76 },
            { 0.650176678, 0.68847352, 0.696048632, 0.703264095, 0.708695652, 0.725003419, 0.755102041 },
            { 0.662162162, 0.7001321, 0.706718346, 0.712484237, 0.718865598, 0.734030197, 0.761758691 },
            { 0.649051491, 0.688995215, 0.696261682, 0.702857143, 0.709497207, 0.725448878, 0.756731662 },
            { 0.65599051, 0.698014629, 0.704081633, 0.712151394, 0.717898833, 0.733944954, 0.765273312 },
            { 0.662475822, 0.699914749, 0.705587999, 0.711491443, 0.718152866, 0.732129421, 0.75862069 },
            { 0.653778559, 0.692426584, 0.699924414, 0.705317578, 0.711913357, 0.727396329, 0.756869773 },
            { 0.659879336, 0.698075647, 0.704280156, 0.709759189, 0.716676999, 0.731465266, 0.760411311 },
            { 0.647418478, 0.687274909, 0.694607268, 0.701261468, 0.707795849, 0.723370429, 0.755813953 },
            { 0.650149254, 0.693319306, 0.699742931, 0.707476167, 0.714005877, 0.729879741, 0.761538462 },
            { 0.655155155, 0.696782724, 0.702329594, 0.709595959, 0.716810522, 0.732454443, 0.763345801 },
            { 0.649191787, 0.689256835, 0.696992481, 0.704002938, 0.710025153, 0.726069246, 0.758928571 },
            { 0.663918335, 0.701208981, 0.707489879, 0.713673806, 0.719755469, 0.734731085, 0.763966854 },
            { 0.674105561, 0.708813454, 0.714024947, 0.720107079, 0.725079919, 0.738748628, 0.767397062 },
            { 0.666560611, 0.703527436, 0.709165527, 0.716154873, 0.722294654, 0.736401674, 0.765036781 },
            { 0.658301722, 0.696525097, 0.703246917, 0.709081959, 0.716070142, 0.730943739, 0.761211887 } };

		private double m_Ce = 4190;

        /// <summary>
        /// Constructeur
        /// </summary>
        public T5_pelviLin_Moteur()
        {
            Q_Cef_Fr = new RT_Consommations_Energies();
            parameters = new List<double>();
        }

        /// <summary>
        /// Destructeur
        /// </summary>
        ~T5_pelviLin_Moteur()
        {
            Q_Cef_Fr = null;
        }
        /// <summary>
        /// Données du moteur.
        /// </summary>
        T5_pelviLin_Data pData { get { return Data as T5_pelviLin_Data; } }
        /// <summary>
        /// Besoin annuel de Raffraichissement
        /// </summary>
        public double Phi_Vc_Gen { get { return Phi_vc; } }
        /// <summary>
        /// Energie fournie par le générateur
        /// </summary>
        public double Q_fou { get; set; }
        /// <summary>
        /// Production électrique hors auxilaire par tranche horaire
        /// </summary>
        public double ProdElecFr { get; set; }
        /// <summary>
        /// Efficacité électrique effective de la machine (performance * 1/(1 + DeltaT/Rdim))
        /// </summary>
        public double Eta_eff { get; set; }
        /// <summary>
        /// Autorisation d'utilisation de ce générateur pour le refroidissement
        /// </summary>
        public int[] O_Autorisation_Gen_Fr { get; set; }
        /// <summary>
        /// Efficacité de la machine sur la tranche horaire appelante
        /// </summary>
        public double[] O_Eer_Fr { get; set; }
        /// <summary>
        /// Données du générateur
        /// </summary>
        public NORBEMEX_Data_Generateur Data { get; set; }
        /// <summary>
        /// Température Exterieure (pour pac Air/Eau)
        /// </summary>
        public double Theta_amb { get; set; }
        /// <summary>
        /// Source amont
        /// </summary>
        public IMoteur_Source_Amont Source_Amont { get; set; }
        /// <summary>
        /// Température de l'eau en amont
        /// </summary>
        public double Theta_amont { get; set; }
        /// <summary>
        /// Energie soutirée du réseau en amont
        /// </summary>
        public double Waux_Am { get; set; }
        /// <summary>
        /// Indice des énergies utilisée par le système
        /// </summary>
        public E_Id_En_Gen Id_En_Gen { get { return E_Id_En_Gen.Electricite; } }
        /// <summary>
        /// Ensemble de valeurs retournées 
        /// </summary>
        public List<double> parameters { get; set; }
        /// <summary>
        /// Puissance de rejet
        /// </summary>
        public double Phi_Rejet { get; set; }
        /// <summary>
        /// Régime de la PAC Pelvilin
        /// </summary>
        public E_Valeur_Regime_Eau_Glacee_Pelvilin Regime_Eau_Glacee { get { return pData.Regime_Eau_Glacee;}}
        /// <summary>
        /// Fluide amont du générateur
        /// </summary>
        public RT_Id_Fl_Amont sourceAmont { get => pData.Id_Fl_Amont; }

        #region Accesseurs supplementaires
        /// <summary>
        /// Gets the Qrest(WhEf).
        /// Calcul direct si fonctionnement continu, après calcul par moteur de calcul en mode cascade.
        /// </summary>

        public double Qrest { get; private set; }
        /// <summary>
        /// Gets the Waux_Pro (kWh). Energie des auxiliaires du générateurmultiple thermodynamique
        /// </summary>
        public double Waux_Pro { get; private set; }

        /// <summary>
        /// Gets the Pmax (W). puissance electrique maximale
        /// </summary>
        public double Pmax { get; private set; }
        /// <summary>
        /// Gets the Q_cons (kWh ep).
        /// </summary>
        public double Q_cons { get; set; }
        /// <summary>
        /// Taux de charge(-) : Rapport entre la demande et la puissance maximale
        /// </summary>
        /// <value>The in taux charge.</value>
        public double Taux_Charge { get; private set; }

        /// <summary>
        /// En attente
        /// </summary>
        public double Phi_vc { get => 0; set { } }

        /// <summary>
        /// Electricité réseau consommée par le générateur
        /// </summary>
        public double Qprelec { get => 0; set { } }

        /// <summary>
        /// Energie consommée par le générateur.
        /// </summary>
        public RT_Consommations_Energies Q_Cef_Fr { get; private set; }
        /// <summary>
        /// Puissance nominale du générateur 
        /// </summary>
        public double Pn_Gen_Fr { get; private set; }
        /// <summary>
        /// index de refroidissement 
        /// </summary>
        public int Id_Refroidi { get; set; }
        #endregion
        /// <summary>
        /// Functionnement (C pour Chauffage et E pour ECS et F pour froid)
        /// </summary>
        public RT_Types_Fonctionnements_Generateur Id_Fou_Gen { get { return RT_Types_Fonctionnements_Generateur.Refroidissement; } }

        /// <summary>
        /// Initialise this System Heating.
        /// </summary>
        public void Initialise()
        {
            // Data must be a T5_pelviLin_Data before this is called, otherwise pData is null and
            // this line throws. Source_Amont should also be set first, because it is handed to the
            // inner engine below.
            m_Id = this.pData.Index;
            m_Name = pData.Name;
            aData_Sortie_Generateur = new COMETH_Data_Sortie_Generateur();
            aData_gen_elec_fr = new COMETH_Data_Generateur_Thermodynamique_Elec_Refroidissement();
            // This must exist before Copy_Generateur_Thermodynamique_Algo_RT runs, because that
            // method reads its default and correction values.
            generateur_Service = new Prepro_Generateur_Service();

            // Copy_Generateur_Thermodynamique_Algo_RT overwrites this value. With default inputs
            // it forces on/off cycling; otherwise it copies the declared mode again.
            aData_gen_elec_fr.Fonctionnement_Compresseur = pData.Fonctionnement_Compresseur;
            aData_gen_elec_fr.Name = pData.Name;
            aData_gen_elec_fr.Val_Temp_Amont = new double[] { 5, 15, 25, 35, 45 };
            aData_gen_elec_fr.Val_Temp_Aval = new double[] { 4, 9.5, 15, 20.5, m_Theta_vc_ref_fr };

            // Test_Param_Point_de_charge runs inside this call, so invalid partial-load inputs
            // throw before any matrix is built.
            Copy_Generateur_Thermodynamique_Algo_RT(pData, aData_gen_elec_fr);

            //pour l'initialisation des matrices COP Max
            double COP_util_max = 2.5;
            double[] Val_Temp_Amont = null;
            double[] Val_Temp_Aval = null;
            double[,] Matrice_Performances = null;
            double[,] Matrice_Puissance_Absorbee_Pleine_Charge = null;

            aData_gen_elec_fr.Id_Fou_Gen = RT_Types_Fonctionnements_Generateur.Refroidissement;

            aData_gen_elec_fr.Id_Fl_Aval = E_Id_Fluide.Eau;
            aData_gen_elec_fr.Theta_Max_Am = pData.Theta_Max_Am;
            aData_gen_elec_fr.Theta_Min_Av = pData.Theta_Min_Av;

            // The two reference temperatures are cast to int before they select the reference rows
            // and columns. All four matrices come back through the ref parameters and replace the
            // nulls above.
            Create_Matrices_Pac_air_exterieur_eau_Fr(pData.Name, (int)pData.Statut_Donnee, (int)pData.Statut_Val_Pivot, pData.Val_Pabs, pData.Val_Cop, COP_util_max, pData.Pabs,
                 pData.Performance, pData.COR, ref Val_Temp_Amont, ref Val_Temp_Aval, ref Matrice_Performances, ref Matrice_Puissance_Absorbee_Pleine_Charge,
                 (int)pData.Theta_Aval_Air_Eau_Fr, (int)pData.Theta_Amont_Air_Eau_Fr);

            // These replace the temperature arrays assigned a few lines up, so the grid returned
            // by the matrix builder is the one the engine uses.
            aData_gen_elec_fr.Val_Temp_Amont = (double[])Val_Temp_Amont.Clone();
            aData_gen_elec_fr.Val_Temp_Aval = (double[])Val_Temp_Aval.Clone();
            aData_gen_elec_fr.Matrice_Performances = (double[,])Matrice_Performances.Clone();
            aData_gen_elec_fr.Matrice_Puissance_Absorbee_Pleine_Charge = (double[,])Matrice_Puissance_Absorbee_Pleine_Charge.Clone();
            aData_gen_elec_fr.Nb_Temp_Amont = aData_gen_elec_fr.Val_Temp_Amont.Length;
            aData_gen_elec_fr.Nb_Temp_Aval = aData_gen_elec_fr.Val_Temp_Aval.Length;

            // Cell [1,3] is the pivot point: downstream 9.5 and upstream 35. It is read after the
            // ×1000 scaling. Example: a pivot of 3 gives Pabs_Nom = 3000 and, with a pivot COP of
            // 2.5, Pn_Gen = 7500. If Statut_Donnee is neither 1 nor 2, every cell stays 0 and both
            // values are 0.
            aData_gen_elec_fr.Pabs_Nom = aData_gen_elec_fr.Matrice_Puissance_Absorbee_Pleine_Charge[1, 3];
            aData_gen_elec_fr.Pn_Gen = aData_gen_elec_fr.Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] * aData_gen_elec_fr.Matrice_Performances[1, 3];

            // assignation Dfou0 connue ici
            // si emetteur*= plancher/plafond chauffant..... alors Dfou0=32
            // si systemes a air alors Dfou0=2
            // si emetteur*= radiateur/plafond chauffant..... alors Dfou0=19 
            // si emetteur*= VCV/plafond chauffant..... alors Dfou0=6 
            if (pData.Typo_Emetteur == E_Emetteur.Plancher_et_plafond_chauffant_ou_rafraichissant_integres_au_bati_inertie_forte)
            {
                // This block runs whatever Id_FouGen_Mod is. When the emitter type matches, it
                // replaces the Dfou0 that the copy step set. Any other emitter type keeps the
                // earlier value.
                aData_gen_elec_fr.Dfou0 = 32;
            }
            else if (pData.Typo_Emetteur == E_Emetteur.Radiateurs_et_plafonds_chauffants_ou_rafraichissant_d_inertie_moyenne)
            {
                aData_gen_elec_fr.Dfou0 = 19;
            }
            else if (pData.Typo_Emetteur == E_Emetteur.VCV_plafonds_chauffants_ou_rafraichissant_d_inertie_faible)
            {
                aData_gen_elec_fr.Dfou0 = 6;
            }
            else if (pData.Typo_Emetteur == E_Emetteur.systemes_a_air)
            {
                aData_gen_elec_fr.Dfou0 = 2;
            }

            aData_gen_elec_fr.Id_Source_Amont = pData.Id_Source_Amont;

            m_Generateur_Thermo_Froid = new Engine.COMETH_Generateur_Thermodynamique_Elec_Refroidissement(aData_gen_elec_fr,aData_Sortie_Generateur, (int)pData.generationParentData.Pos_Gen, (int)pData.generationParentData.Idraccord_Gnr);
            // Run_Fr assigns this again on every call, so a source changed after Initialise is
            // still used.
            m_Generateur_Thermo_Froid.Source_Amont = Source_Amont;
            m_Generateur_Thermo_Froid.Id_En_Gen = Id_En_Gen;
            m_Generateur_Thermo_Froid.Data = pData;

            m_Generateur_Thermo_Froid.m_Val_Theta_Amont = aData_gen_elec_fr.Val_Temp_Amont;
            m_Theta_r_amont = 10;
            m_Theta_r_aval = 20;
            // Math.Max keeps this at 0 when the return temperature is not above the distribution
            // temperature. Example: qv 1, return 20, distribution 7 gives 1 × 0.27944 × 4190 × 13
            // ≈ 15221.
            Pn_Gen_Fr = Math.Max(0, m_qv_aval * m_RhoSur3600 * m_Ce * (m_Theta_r_aval - m_Theta_d_aval_pc));
        }
        /// <summary>
        /// Copie les données du générateur thermodynamique RT dans la structure du générateur thermodynamique de calcul
        /// </summary>
        private void Copy_Generateur_Thermodynamique_Algo_RT(T5_pelviLin_Data aRT_Generateur_Thermodynamique, COMETH_Data_Generateur_Thermodynamique_Elec_Refroidissement aData_Generateur_Thermodynamique)
        {
            // Copies the declared inputs into the engine data and resolves each value from its
            // status: default, justified or certified. It throws on an unknown status or on an
            // inconsistent combination.
            aData_Generateur_Thermodynamique.Index = aRT_Generateur_Thermodynamique.Index;
            aData_Generateur_Thermodynamique.Id_type = aRT_Generateur_Thermodynamique.m_Cat_Gen;
            aData_Generateur_Thermodynamique.Id_En_Gen = E_Id_En_Gen.Electricite;

            aData_Generateur_Thermodynamique.Id_Fl_Amont = aRT_Generateur_Thermodynamique.Id_Fl_Amont;

            aData_Generateur_Thermodynamique.Id_Source_Amont = aRT_Generateur_Thermodynamique.Id_Source_Amont;
                        
            aData_Generateur_Thermodynamique.Deq = generateur_Service.m_Deq_Conventionnel;

            aData_Generateur_Thermodynamique.Idpriorite_Fr = aRT_Generateur_Thermodynamique.Idpriorite_Fr;

            //Vérification des données du point de charge minimum du générateur thermodynamique.
            Test_Param_Point_de_charge(aRT_Generateur_Thermodynamique);

            // LRcontmin and CCP_LRcontmin are set here only for declared data with a continuously
            // modulating compressor. In every other case this method leaves them as they are.
            if (aRT_Generateur_Thermodynamique.Valeur_Declaree_Defaut == RT_Valeur_Declaree_Defaut.Valeur_Declaree
                && aRT_Generateur_Thermodynamique.Fonctionnement_Compresseur == E_Fonctionnement_Compresseur.Fonctionnement_mode_continu_compresseur)
            {
                if (aRT_Generateur_Thermodynamique.Statut_Fonctionnement_Continu == E_Valeur_Certifie_Justifiee_Defaut.Valeur_Par_Defaut)
                {
                    aData_Generateur_Thermodynamique.LRcontmin = generateur_Service.m_LRContMin_Elec_Default;

                    if (aData_Generateur_Thermodynamique.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Refroidissement)
                    {
                        aData_Generateur_Thermodynamique.CCP_LRcontmin = generateur_Service.m_CCP_LRContMin_Elec_Default_fr;
                    }
                    else
                    {
                        aData_Generateur_Thermodynamique.CCP_LRcontmin = generateur_Service.m_CCP_LRContMin_Elec_Default;
                    }
                }
                else if (aRT_Generateur_Thermodynamique.Statut_Fonctionnement_Continu == E_Valeur_Certifie_Justifiee_Defaut.Valeur_Justifiee)
                {
                    // Justified values are penalised. LRcontmin is shifted by an additive
                    // correction, and CCP_LRcontmin is scaled by a multiplicative correction.
                    aData_Generateur_Thermodynamique.LRcontmin = aRT_Generateur_Thermodynamique.LRcontmin + generateur_Service.m_LRContMin_Correction;
                    aData_Generateur_Thermodynamique.CCP_LRcontmin = aRT_Generateur_Thermodynamique.CCP_LRcontmin * generateur_Service.m_CcpLRContMin_Correction;
                }
                else if (aRT_Generateur_Thermodynamique.Statut_Fonctionnement_Continu == E_Valeur_Certifie_Justifiee_Defaut.Valeur_Certifiee)
                {
                    aData_Generateur_Thermodynamique.LRcontmin = aRT_Generateur_Thermodynamique.LRcontmin;
                    aData_Generateur_Thermodynamique.CCP_LRcontmin = aRT_Generateur_Thermodynamique.CCP_LRcontmin;
                }
                else
                {
                    throw new InputDataException("La valeur prise par Statut_Fonctionnement_Continu est inconnue. Choisir entre 0, 1 ou 2", aRT_Generateur_Thermodynamique, "Statut_Fonctionnement_Continu");
                }
            }


            //Taux de consommation en mode passif du générateur thermodynamique
            if (aRT_Generateur_Thermodynamique.Statut_Taux == E_Valeur_Certifie_Justifiee_Defaut.Valeur_Par_Defaut)
            {
                //Avec pression froid
                if (aRT_Generateur_Thermodynamique.Id_FouGen_Mod == E_Id_FouGen_Mode7.Refroidissement)
                {
                    // With default status, Taux is filled in only in refrigeration mode. Any other
                    // mode leaves Taux untouched.
                    aData_Generateur_Thermodynamique.Taux = generateur_Service.m_Taux_Fr_Default;
                }
            }
            else if (aRT_Generateur_Thermodynamique.Statut_Taux == E_Valeur_Certifie_Justifiee_Defaut.Valeur_Justifiee)
            {
                aData_Generateur_Thermodynamique.Taux = aRT_Generateur_Thermodynamique.Taux * generateur_Service.m_Taux_Correction;
            }
            else if (aRT_Generateur_Thermodynamique.Statut_Taux == E_Valeur_Certifie_Justifiee_Defaut.Valeur_Certifiee)
            {
                aData_Generateur_Thermodynamique.Taux = aRT_Generateur_Thermodynamique.Taux;
            }
            else
            {
                throw new InputDataException("La valeur prise par Statut_Taux est inconnue. Choisir entre 0, 1 ou 2", aRT_Generateur_Thermodynamique, "Statut_Taux");
            }

            // This check runs after Taux is resolved, so it sees the corrected value and not the
            // raw input.
            if (aRT_Generateur_Thermodynamique.Valeur_Declaree_Defaut == RT_Valeur_Declaree_Defaut.Valeur_Declaree)
            {
                //Test de vérification sur les données pour le générateur thermodynamique 
                if ((aData_Generateur_Thermodynamique.LRcontmin * 0.3) - (aData_Generateur_Thermodynamique.CCP_LRcontmin * aData_Generateur_Thermodynamique.Taux) < 0)
                {
                    // The rule is LRcontmin × 0.3 ≥ CCP_LRcontmin × Taux. Example: LRcontmin 0.4
                    // and CCP_LRcontmin 0.5 pass with Taux 0.2 (0.12 ≥ 0.10) and throw with Taux
                    // 0.3 (0.12 < 0.15).
                    throw new InputDataException("Les données caractérisant la charge partielle du générateur thermodynamique sont en dehors des limites tolérées. Assurez vous de la cohérence des paramètres LRcontmin, CCP_LRcontmin, Pabs et Taux. Voir paragraphe 10.21.3.6.1.1 de la méthode Th-BCE.", aRT_Generateur_Thermodynamique, "LRcontmin, CCP_LRcontmin, Pabs, Taux");
                }
            }
            else if (aRT_Generateur_Thermodynamique.Valeur_Declaree_Defaut == RT_Valeur_Declaree_Defaut.Valeur_Par_Defaut
                     && aData_Generateur_Thermodynamique.Taux > 0.1)
            {
                //Test sur le paramètre taux pour une saisie par défaut que la machine est électrique
                throw new InputDataException("Générateur thermodynamique à compression électrique : la part de puissance des auxiliaires dans la puissance totale, Taux, ne peut pas excéder 0,1. Contrôler votre saisie.", aRT_Generateur_Thermodynamique, "Taux");
            }

            // Default inputs always force on/off compressor cycling, whatever mode was declared.
            if (aRT_Generateur_Thermodynamique.Valeur_Declaree_Defaut == RT_Valeur_Declaree_Defaut.Valeur_Par_Defaut)
            {
                //Cas d'une saisie par défaut : fonctionnement du compresseur en cycle marche/arrêt
                aData_Generateur_Thermodynamique.Fonctionnement_Compresseur = E_Fonctionnement_Compresseur.Fonctionnement_cycle_marche_arret_compresseur;
            }
            else
            {
                //Cas d'une saisie déclarée : fonctionnement du compresseur déclaré
                aData_Generateur_Thermodynamique.Fonctionnement_Compresseur = aRT_Generateur_Thermodynamique.Fonctionnement_Compresseur;
            }

            //Ecart de température de dimensionnement 
            aData_Generateur_Thermodynamique.Type_Lim_T = (E_Type_Lim_T)aRT_Generateur_Thermodynamique.Lim_Theta;

            //Facteur de dimensionnement
            aData_Generateur_Thermodynamique.Rdim = aRT_Generateur_Thermodynamique.Rdim;

            //Cas ou le système fonctionne pour la demande chauffage ou refroidissement
            if (aRT_Generateur_Thermodynamique.Id_FouGen_Mod == E_Id_FouGen_Mode7.Chauffage ||
                aRT_Generateur_Thermodynamique.Id_FouGen_Mod == E_Id_FouGen_Mode7.Refroidissement)
            {
                //S'il s'agit d'un plancher et plafond chauffant
                if (aRT_Generateur_Thermodynamique.Typo_Emetteur == E_Emetteur.Plancher_et_plafond_chauffant_ou_rafraichissant_integres_au_bati_inertie_forte)
                {
                    aData_Generateur_Thermodynamique.Dfou0 = 32;
                }
                else if (aRT_Generateur_Thermodynamique.Typo_Emetteur == E_Emetteur.Radiateurs_et_plafonds_chauffants_ou_rafraichissant_d_inertie_moyenne)
                {
                    aData_Generateur_Thermodynamique.Dfou0 = 19;
                }
                else if (aRT_Generateur_Thermodynamique.Typo_Emetteur == E_Emetteur.VCV_plafonds_chauffants_ou_rafraichissant_d_inertie_faible)
                {
                    aData_Generateur_Thermodynamique.Dfou0 = 6;
                }
                else if (aRT_Generateur_Thermodynamique.Typo_Emetteur == E_Emetteur.systemes_a_air)
                {
                    aData_Generateur_Thermodynamique.Dfou0 = 2;
                }
            }
            //Cas ou le système fonctionne en ECS 
            else if (aRT_Generateur_Thermodynamique.Id_FouGen_Mod == E_Id_FouGen_Mode7.ECS)
            {
                // In ECS mode Dfou0 is set to the cooling supply set point constant of 26.
                aData_Generateur_Thermodynamique.Dfou0 = m_Theta_vc_ref_fr;
            }
        }

        /// <summary>
        /// Vérification des données d'entrée des générateurs thermodynamiques. 
        /// </summary>
        /// <param name="aRt_Data_Generateur"></param>
        private void Test_Param_Point_de_charge(IData_Generateur_Thermodynamique aRt_Data_Generateur)
        {
            // The check applies only to declared data with a continuous compressor and a
            // non-default status. Both values must be strictly positive, and one exception reports
            // both. Any other data type passes without a check.
            bool Test = true;

            T5_pelviLin_Data aData_Gen_Thermodynamique = aRt_Data_Generateur as T5_pelviLin_Data;

            if (aData_Gen_Thermodynamique != null)
            {
                //Cas ou la saisie est déclarée 
                if (aData_Gen_Thermodynamique.Valeur_Declaree_Defaut == RT_Valeur_Declaree_Defaut.Valeur_Declaree
                    && aData_Gen_Thermodynamique.Fonctionnement_Compresseur == E_Fonctionnement_Compresseur.Fonctionnement_mode_continu_compresseur
                    && aData_Gen_Thermodynamique.Statut_Fonctionnement_Continu != E_Valeur_Certifie_Justifiee_Defaut.Valeur_Par_Defaut)
                {
                    if (aData_Gen_Thermodynamique.LRcontmin <= 0)
                    {
                        Test = false;
                    }

                    if (aData_Gen_Thermodynamique.CCP_LRcontmin <= 0)
                    {              
                            Test = false;
                    }
                }

                //Affichage des messages d'erreurs si condition non respectée.
                if (Test == false)
                {
                    throw new InputDataException("Les paramètres LRcontmin et CCP_LRcontmin caractérisent la limite basse de la plage de fonctionnement à charge modulable du compresseur/brûleur du générateur thermodynamique. Ils doivent être strictement positifs", aData_Gen_Thermodynamique, "LRcontmin, CCP_LRcontmin");
                }
            }

        }
        
        /// <summary>
        /// Création des matrices par défauts selon la méthode de pré-traitement
        /// </summary>
        /// <param name="Statut_Donnee">Statut des données</param>
        /// <param name="Statut_Val_Pivot">Statuts des valeurs Pivot</param>
        /// <param name="Val_Pabs">Puissance absorbée à pleine charge pour la température de référence ( pour une saisie par défaut) (W)</param>
        /// <param name="Val_Cop">Coefficient de performance pour la température de référence (pour une saisi par défaut) (-)</param>
        /// <param name="COP_util_max">COP maximal utilisable</param>
        /// <param name="Pabs">Matrice des performances des  pour les 5 températures ambiantes en entrée d'évaporateur et les 5 températures en sorties de condenseur (W)</param>
        /// <param name="Performance">Matrices de performances calculées en fonction de leurs positions ( en colonne pour chaque température d'entrée d'évaporateur) COP (-) </param>
        /// <param name="COR">Matrice COR est 1 ou 2 : -Cellule de la matrice = 1 : Donnée certifié : NF EN14825
		///																		   Cellule de la matrice = 2 : Donnée non certifiée  NF EN14825, on application un facteur 0,9 sur la performances</param>
        /// <param name="Val_Temp_Amont">Données matrices pré-traitées</param>
        /// <param name="Val_Temp_Aval">Données matrices pré-traitées</param>
        /// <param name="Matrice_Performances">Données matrices pré-traitées</param>
        /// <param name="Matrice_Puissance_Absorbee_Pleine_Charge">Données matrices pré-traitées</param>
        /// <param name="Theta_Aval_Air_Eau_Fr">Température de référence de l'eau en aval en froid</param>
        /// <param name="Theta_Amont_Air_Eau_Fr">Température de référence en amont en froid</param>
        public void Create_Matrices_Pac_air_exterieur_eau_Fr(string Name, int Statut_Donnee, int Statut_Val_Pivot, double Val_Pabs, double Val_Cop, double COP_util_max, double[,] Pabs, double[,] Performance, double[,] COR,
                                                                    ref double[] Val_Temp_Amont, ref double[] Val_Temp_Aval, ref double[,] Matrice_Performances, ref double[,] Matrice_Puissance_Absorbee_Pleine_Charge, int Theta_Aval_Air_Eau_Fr, int Theta_Amont_Air_Eau_Fr)
        {
            //Les ratios pour le COP
            double Cop_limit_util = 2.5;
            // COP ratios are applied to column 3 of each row, and to the pivot for column 3
            // itself. Example with a pivot of 2.5: [0,3] = 2.25, [2,3] ≈ 2.69, [3,3] ≈ 2.88, [4,3]
            // ≈ 3.06.
            double Coef_12_7 = 1.15;
            double Coef_12 = 1.075;
            double Coef_14_35 = 1.225;
            double Coef_10 = 0.9;
            double Coef_18 = 1.2;
            double Coef_21 = 1.4;
            double Coef_23 = 1.6;
            double Coef_5 = 0.8;

            //Les ratios pour la Pabs
            double Coef_Abs_45_0 = 1.1;
            // Absorbed power ratios work the same way as the COP ratios, with their own
            // coefficients.
            double Coef_Abs_35_5 = 1.2;
            double Coef_Abs_45_5 = 1.3;
            double Coef_Abs_35_0 = 0.9;
            double Coef_Abs_12_7 = 1.11;
            double Coef_Abs_12 = 1.055;
            double Coef_Abs_14_35 = 1.165;
            double Coef_Abs_10 = 0.945;

            // Both grids have five points, so every matrix is 5 × 5. Row index follows
            // Val_Temp_Aval and column index follows Val_Temp_Amont.
            Val_Temp_Amont = new double[] { 5, 15, 25, 35, 45 }; //Tableau des températures en entrée de la machine à froid.
            Val_Temp_Aval = new double[] { 4, 9.5, 15, 20.5, m_Theta_vc_ref_fr}; //Tableau des températures en sortie de la machine à froid.

            
            int NbourgAmont = Val_Temp_Amont.Length; //Nombre de température en entrée de la machine
            int Nbourg_Aval = Val_Temp_Aval.Length; //Nombre de température en sortie de la machine
            int Nbevap = NbourgAmont; //Nombre de colonnes des matrices
            int Nbcond = Nbourg_Aval; //Nombre de lignes des matrices

            // lignes = évaporateur
            // colonnes = condenseur
            Matrice_Performances = new double[Nbourg_Aval, NbourgAmont];
            // These are new arrays, so the caller's Pabs, Performance and COR are never changed by
            // the 0.9 factor or the ×1000 scaling.
            Matrice_Puissance_Absorbee_Pleine_Charge = new double[Nbourg_Aval, NbourgAmont];

            //Si matrice fourni par utilisateur
            if (Statut_Donnee == 1)
            {
                // Vérifier les dimensions des matrices pour cette machines
                if (Performance.GetLength(0) != Nbourg_Aval)
                {
                    // The shapes are checked before any cell is read, so a wrongly sized user
                    // matrix gets this message rather than an index exception at the pivot read.
                    throw new InputDataException("La matrice des performances doit avoir " + Nbourg_Aval.ToString() + " lignes pour cette machine. Cf. Méthode Section 10.21");
                }
                if (Performance.GetLength(1) != NbourgAmont)
                {
                    throw new InputDataException("La matrice des performances doit avoir " + NbourgAmont.ToString() + " colonnes pour cette machine. Cf. Méthode Section 10.21 : Performance");
                }
                if (Pabs.GetLength(0) != Nbourg_Aval)
                {
                    throw new InputDataException("La matrice des puissances absorbées doit avoir " + Nbourg_Aval.ToString() + " lignes pour cette machine. Cf. Méthode Section 10.21 : Pabs");
                }
                if (Pabs.GetLength(1) != NbourgAmont)
                {
                    throw new InputDataException("La matrice des puissances absorbées performances doit avoir " + NbourgAmont.ToString() + " colonnes pour cette machine. Cf. Méthode Section 10.21 : Pabs");
                }
                if (COR.GetLength(0) != Nbourg_Aval)
                {
                    throw new InputDataException("La matrice des indiateurs de certification doit avoir " + Nbourg_Aval.ToString() + " lignes pour cette machine. Cf. Méthode Section 10.21 : COR");
                }
                if (COR.GetLength(1) != NbourgAmont)
                {
                    throw new InputDataException("La matrice des indiateurs de certification doit avoir " + NbourgAmont.ToString() + " colonnes pour cette machine. Cf. Méthode Section 10.21 : COR");
                }
            }

            // Si matrice fournie par l'utilisateur
            if (Statut_Donnee == 1)
            {
                //Eviter une division par zéro.
                if (Pabs[1, 3] == 0)
                {
                    throw new InputDataException("La valeur 'pivot' de la matrice  des performances est nulle");
                }
                if (Performance[1, 3] == 0)
                {
                    throw new InputDataException("La valeur 'pivot' de la matrice  des performances est nulle");
                }

                double[] aTemps_Aval = Outils_Prepro_Generateur.InstancePartagee.extractTemps_Aval_Air_Eau_Fr(Theta_Aval_Air_Eau_Fr);
                double[] aTemps_Amont = Outils_Prepro_Generateur.InstancePartagee.extractTemps_Amont_Air_Eau_Fr(Theta_Amont_Air_Eau_Fr);

                //Si des valeurs de la matrice Performance en dehors de celles nécessaires ne sont pas nulles alors erreur
                if (!Outils_Prepro_Generateur.InstancePartagee.checkValeursDefauts(Performance, Val_Temp_Aval, Val_Temp_Amont, aTemps_Aval, aTemps_Amont))
                {
                    throw new InputDataException("Certaines valeurs de la matrice Performance en dehors de celles nécessaires ne sont pas nulles");
                }

                //Si des valeurs de la matrice Pabs en dehors de celles nécessaires ne sont pas nulles alors erreur
                if (!Outils_Prepro_Generateur.InstancePartagee.checkValeursDefauts(Pabs, Val_Temp_Aval, Val_Temp_Amont, aTemps_Aval, aTemps_Amont))
                {
                    throw new InputDataException("Certaines valeurs de la matrice Pabs en dehors de celles nécessaires ne sont pas nulles");
                }

                //Si des valeurs de la matrice COR en dehors de celles nécessaires ne sont pas nulles alors erreur
                if (!Outils_Prepro_Generateur.InstancePartagee.checkValeursDefauts(COR, Val_Temp_Aval, Val_Temp_Amont, aTemps_Aval, aTemps_Amont))
                {
                    throw new InputDataException("Certaines valeurs de la matrice COR en dehors de celles nécessaires ne sont pas nulles");
                }


                // User values are copied in full. Cells left at 0 are filled later from the
                // ratios.
                for (int i = 0; i < Matrice_Puissance_Absorbee_Pleine_Charge.GetLength(0); i++)
                {
                    for (int j = 0; j < Matrice_Puissance_Absorbee_Pleine_Charge.GetLength(1); j++)
                    {
                        Matrice_Puissance_Absorbee_Pleine_Charge[i, j] = Pabs[i, j];
                    }
                }

                for (int i = 0; i < Matrice_Performances.GetLength(0); i++)
                {
                    for (int j = 0; j < Matrice_Performances.GetLength(1); j++)
                    {
                        Matrice_Performances[i, j] = Performance[i, j];
                    }
                }


                for (int i = 0; i < COR.GetLength(0); i++)
                {
                    for (int j = 0; j < COR.GetLength(1); j++)
                    {
                        // The 0.9 factor is applied before the defaults are filled. If the pivot
                        // or a column-3 cell is marked 2, the cells derived from it inherit the
                        // reduction.
                        if (COR[i, j] == 2)
                        {
                            Matrice_Performances[i, j] = Matrice_Performances[i, j] * 0.9;
                        }
                        //Erreur de saisie
                        else if (COR[i, j] != 1 && Matrice_Performances[i, j] != 0)
                        {
                            // A COR value other than 1 or 2 is rejected only where the performance
                            // cell is non-zero. Unused cells can hold anything.
                            throw new InputDataException("Les valeur de cette matrices sont à choisir parmi 1 et 2 : COR");
                        }
                    }
                }

            }
            // Par défaut sur la valeur pivot
            else if (Statut_Donnee == 2)
            {
                if (Val_Pabs != 0)
                {
                    // In this mode only the pivot cells are set. Everything else is derived from
                    // them by the ratios below.
                    Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] = Val_Pabs;
                }
                else
                {
                    throw new InputDataException("La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle");
                }

                //Si Etat de la machine donnée certifié
                if (Statut_Val_Pivot == 1)
                {
                    if (Val_Cop == 0)
                    {
                        throw new InputDataException("La valeur 'pivot' de la matrice  des performances est nulle");
                    }
                    // Certified pivot COP = min(0.8 × Val_Cop, 2.5). Example: Val_Cop 4 gives 2.5,
                    // and Val_Cop 2.5 gives 2.0.
                    Matrice_Performances[1, 3] = Math.Min(0.8 * Val_Cop, Cop_limit_util);
                }
                //Si Etat de la machine donnée non certifié
                else
                {
                    // A non-certified pivot is always 0.8 × 2.5 = 2.0, whatever Val_Cop holds.
                    Matrice_Performances[1, 3] = 0.8 * Cop_limit_util;
                }
            }

            // Calculs des ratios pour le COP
            if (Matrice_Performances[0, 3] == 0)
            {
                // A value of exactly 0 means "not given" here. A cell the user declares as 0 is
                // therefore overwritten by the ratio.
                Matrice_Performances[0, 3] = Matrice_Performances[1, 3] * Coef_10;
            }
            if (Matrice_Performances[2, 3] == 0)
            {
                Matrice_Performances[2, 3] = Matrice_Performances[1, 3] * Coef_12;
            }
            if (Matrice_Performances[3, 3] == 0)
            {
                Matrice_Performances[3, 3] = Matrice_Performances[1, 3] * Coef_12_7;
            }
            if (Matrice_Performances[4, 3] == 0)
            {
                Matrice_Performances[4, 3] = Matrice_Performances[1, 3] * Coef_14_35;
            }
            // Column 3 of every row must already be filled before this loop, because each other
            // column is derived from it. Example for row 1 with 2.5: [1,1] = 3.5, [1,2] = 3.0,
            // [1,4] = 2.0, [1,0] = 4.0.
            for (int j = 0; j < Nbourg_Aval; j++)
            {
                if (Matrice_Performances[j, 1] == 0)
                {
                    Matrice_Performances[j, 1] = Matrice_Performances[j, 3] * Coef_21;
                }
                if (Matrice_Performances[j, 2] == 0)
                {
                    Matrice_Performances[j, 2] = Matrice_Performances[j, 3] * Coef_18;
                }
                if (Matrice_Performances[j, 4] == 0)
                {
                    Matrice_Performances[j, 4] = Matrice_Performances[j, 3] * Coef_5;
                }
                if (Matrice_Performances[j, 0] == 0)
                {
                    Matrice_Performances[j, 0] = Matrice_Performances[j, 3] * Coef_23;
                }
            }

            // Calculs des ratios pour le Pabs
            if (Matrice_Puissance_Absorbee_Pleine_Charge[0, 3] == 0)
            {
                // This follows the same pattern as the COP fill. Example with a pivot of 3: [0,3]
                // = 2.835, [2,3] = 3.165, [3,3] = 3.33, [4,3] = 3.495.
                Matrice_Puissance_Absorbee_Pleine_Charge[0, 3] = Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] * Coef_Abs_10;
            }
            if (Matrice_Puissance_Absorbee_Pleine_Charge[2, 3] == 0)
            {
                Matrice_Puissance_Absorbee_Pleine_Charge[2, 3] = Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] * Coef_Abs_12;
            }
            if (Matrice_Puissance_Absorbee_Pleine_Charge[3, 3] == 0)
            {
                Matrice_Puissance_Absorbee_Pleine_Charge[3, 3] = Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] * Coef_Abs_12_7;
            }
            if (Matrice_Puissance_Absorbee_Pleine_Charge[4, 3] == 0)
            {
                Matrice_Puissance_Absorbee_Pleine_Charge[4, 3] = Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] * Coef_Abs_14_35;
            }
            // Example for row 1 with a pivot of 3: [1,1] = 3.6, [1,2] = 3.3, [1,4] = 2.7, [1,0] =
            // 3.9.
            for (int j = 0; j < Nbourg_Aval; j++)
            {
                if (Matrice_Puissance_Absorbee_Pleine_Charge[j, 1] == 0)
                {
                    Matrice_Puissance_Absorbee_Pleine_Charge[j, 1] = Matrice_Puissance_Absorbee_Pleine_Charge[j, 3] * Coef_Abs_35_5;
                }
                if (Matrice_Puissance_Absorbee_Pleine_Charge[j, 2] == 0)
                {
                    Matrice_Puissance_Absorbee_Pleine_Charge[j, 2] = Matrice_Puissance_Absorbee_Pleine_Charge[j, 3] * Coef_Abs_45_0;
                }
                if (Matrice_Puissance_Absorbee_Pleine_Charge[j, 4] == 0)
                {
                    Matrice_Puissance_Absorbee_Pleine_Charge[j, 4] = Matrice_Puissance_Absorbee_Pleine_Charge[j, 3] * Coef_Abs_35_0;
                }
                if (Matrice_Puissance_Absorbee_Pleine_Charge[j, 0] == 0)
                {
                    Matrice_Puissance_Absorbee_Pleine_Charge[j, 0] = Matrice_Puissance_Absorbee_Pleine_Charge[j, 3] * Coef_Abs_45_5;
                }
            }
            //Conversion en Watt 
            for (int j = 0; j < Nbourg_Aval; j++)
            {
                // Every cell is scaled once, including values the user supplied. Because the
                // ratios are linear, scaling after the fill gives the same cells as scaling before
                // it.
                for (int i = 0; i < Nbevap; i++)
                {
                    Matrice_Puissance_Absorbee_Pleine_Charge[j, i] *= 1000; // conversion en watt
                }
            }
        }
        /// <summary>
        /// termine le traitement
        /// </summary>
        public void Termine(object sender, EventArgs e)
        {

        }
        /// <summary>
        /// initialise current time step
        /// </summary>
        public void Init_OnNewHour(object sender, EventArgs e)
        {
            // Results are reset every hour so that nothing from the previous hour remains if
            // Run_Fr is not called. Pn_Gen_Fr stays 0 until the next Run_Fr.
            Q_fou = 0;
            Qrest = 0;
            Waux_Pro = 0;
            Eta_eff = 0;
            Taux_Charge = 0;
            Waux_Am = 0;
            Phi_Rejet = 0;

            Pmax = 0;
            Phi_vc = 0;
            Qprelec = 0;
            Pn_Gen_Fr = 0;

            // parameters is emptied here. The caller must add parameters[0] after this reset and
            // before Run_Fr, otherwise Run_Fr throws.
            parameters.Clear();
            Q_Cef_Fr.Clear();
        }

        /// <summary>
        /// Splits aQreq between a passive share and the active machine, then copies the machine's
        /// hourly outputs into this object. Returns the energy delivered, capped at aQreq.
        /// </summary>
        public double Run_Fr(double aQreq, double aTheta_aval, double aRat_puiDispo)
        {
            m_Generateur_Thermo_Froid.Source_Amont = Source_Amont;
            // The upstream temperature is refreshed before the machine runs, so the run uses the
            // current hour's source state.
            m_Generateur_Thermo_Froid.Source_Amont.Run_Temp_Amont();
            m_Generateur_Thermo_Froid.Theta_amont = Theta_amont;
            Pmax = Math.Max(0, m_qv_aval * m_RhoSur3600 * m_Ce * (m_Theta_r_aval - m_Theta_d_aval_pc));
            Id_Refroidi = 1; // refroidi en passif donc occupation de toutes les pièces refroidies en actif

            double Q_froid_Passif, Q_froid_Actif;
            double prebit = parameters[0];

            // Modele must lie in 1..16 and Regime_Eau_Glacee in 1..7, because both are shifted to
            // zero-based indices. Any other value throws. Example: prebit 10000 and a ratio of 0.7
            // give a passive capacity of 7000. A request of 12000 then gives 7000 passive and 5000
            // active.
            Q_froid_Passif = Math.Min(aQreq, prebit * _tableauRatiosEcsFroid[(int)pData.Modele - 1, (int)pData.Regime_Eau_Glacee - 1]);
            Q_froid_Actif = aQreq - Q_froid_Passif;
            if (Q_froid_Actif > 0)
            {
                m_Generateur_Thermo_Froid.Run_Fr(Q_froid_Actif, aTheta_aval, aRat_puiDispo);
            }
            else
            {
                // When the passive share covers the whole request, the machine receives no active
                // request.
                m_Generateur_Thermo_Froid.Run_Fr(Q_froid_Actif, aTheta_aval, aRat_puiDispo);
            }
            // Only the electricity entry is copied from the machine. Other energy entries stay as
            // cleared at the start of the hour.
            Q_Cef_Fr[Id_En_Gen] = m_Generateur_Thermo_Froid.Q_Cef_Fr[Id_En_Gen];
            aData_Sortie_Generateur = m_Generateur_Thermo_Froid.m_Data_Sortie_Generateur;
            O_Autorisation_Gen_Fr = aData_Sortie_Generateur.O_Autorisation_Gen_Fr;
            O_Eer_Fr = aData_Sortie_Generateur.O_Eer_Fr;
            Phi_Rejet = m_Generateur_Thermo_Froid.Phi_Rejet;
            Pmax = m_Generateur_Thermo_Froid.Pmax;

            Waux_Am = m_Generateur_Thermo_Froid.Waux_Am;

            Waux_Pro = m_Generateur_Thermo_Froid.Waux_Pro;
            Taux_Charge = m_Generateur_Thermo_Froid.Taux_Charge;

            Phi_vc = m_Generateur_Thermo_Froid.Phi_vc;
            Qprelec = m_Generateur_Thermo_Froid.Qprelec;
            Eta_eff = m_Generateur_Thermo_Froid.m_Eta_eff;
            Pn_Gen_Fr = m_Generateur_Thermo_Froid.Pn_Gen_Fr;
            ProdElecFr = m_Generateur_Thermo_Froid.ProdElecFr;
            Q_cons = m_Generateur_Thermo_Froid.Q_cons;
            // Q_fou = min(aQreq, Pfou_pc × Rdim), so Qrest is never negative. Example: Pfou_pc
            // 4000 and Rdim 1.2 give 4800. A request of 6000 then leaves Qrest = 1200.
            Q_fou = Math.Min(aQreq, m_Generateur_Thermo_Froid.Pfou_pc * pData.Rdim);
            Qrest = aQreq - Q_fou;
            return Q_fou;
        }

    }
}
