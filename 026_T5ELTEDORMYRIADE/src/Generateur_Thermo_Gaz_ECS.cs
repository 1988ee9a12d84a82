/*
 * Models a gas-fired thermodynamic generator that supplies domestic hot water, either alone or
 * alongside heating. Initialise must run first: it turns the input data into temperature grids,
 * full-load matrices and part-load parameters, then picks the part-load routine from the data's
 * Id_Fou_Gen. Each Run_Ecs call clears the consumption record and resets the step values. It then
 * either stops the unit (no demand or temperatures out of range) or runs Calcul_Differencie. That
 * method interpolates full-load performance and gas input on the upstream/downstream grids, then
 * applies the selected part-load model. Calcul_Final_Donnees_Sortie finally scales the results by
 * Data.Rdim into the public outputs.
 */
using System;
using System.Linq;

using RT2012.Extensions;

namespace T5_ELTEDOR_MYRIADE
{
    /// <summary>
    /// Relies on the base class for the interpolation grids, shared power fields and the full-load
    /// performance step, and supplies the part-load and output steps itself.
    /// </summary>
    class Generateur_Thermo_Gaz_ECS : Generateur_Thermo_Gaz_MonoPoste, RT2012.Extensions.IMoteur_Service_ECS
    {
        #region constants
        // Chaleur massique de l'air humide 1006j/k.kg-1
        private const double Cpa = 1006.0;
        // Deq: conventionnellement 2.9
        private const double Deq_conventionnel = 2.9;
        // Dfou0: conventionnellement 26 kj/KWh
        private const double Dfou0_conventionnel = 26;
        // Taux d'extraction ???
        internal static readonly double Taux_ChEcs_Default = 0.02;
        // Taux de correction ???
        internal static readonly double Taux_Correction = 1.1;
        // LRcontmin = val par défaut
        private const double LRContMin_Gaz_Default = 0.65;
        // CCP_LRcontmin = val par défaut
        private const double CCP_LRContMin_Gaz_Default = 0.75;
        // LRcontmin = val par correction
        private const double LRContMin_Correction = 0.10;
        // CCP_LRcontmin = val par correction
        private const double CcpLRContMin_Correction = 0.90;
        /// <summary>
        /// Extrait GUE_util_max_air_eau du fichier dégradation charge partielle pour la résolution thermodynamique PAC
        /// </summary>
        private const double GUE_util_max_air_eau_Ecs = 2.7;
        /// <summary>
        /// Extrait GUE_util_max_air_extrait_eau du fichier dégradation charge partielle pour la résolution thermodynamique PAC
        /// </summary>
        private const double GUE_util_max_air_extrait_eau_Ecs  = 3.2;
        /// <summary>
        /// Extrait GUE_util_max_air_ambiant_eau du fichier dégradation charge partielle pour la résolution thermodynamique PAC
        /// </summary>
        private const double GUE_util_max_air_ambiant_eau_Ecs = 3.1;
        /// <summary>
        /// Extrait GUE_util_max_eau_de_nappe_eau du fichier dégradation charge partielle pour la résolution thermodynamique PAC
        /// </summary>
        private const double GUE_util_max_eau_de_nappe_eau_Ecs= 3.7;
        /// <summary>
        /// Extrait GUE_util_max_eau_glycolee_eau du fichier dégradation charge partielle pour la résolution thermodynamique PAC
        /// </summary>
        private const double GUE_util_max_eau_glycolee_eau_Ecs = 2.8;
        #endregion //constants

        #region fields
        /// <summary>
        /// Gas power needed at the minimum continuous load ratio, from which the below-threshold
        /// gas power is scaled down.
        /// </summary>
        protected double m_Pgaz_LRcontmin;
        /// <summary>
        /// Load ratio divided by LRcontmin, so it equals 1 exactly at the continuous-operation
        /// threshold.
        /// </summary>
        protected double m_LR_rel;
        /// <summary>
        /// Part-load correction factor at the current load ratio: it equals CCP_LRcontmin at
        /// LRcontmin and 1 at full load.
        /// </summary>
        protected double m_CCP_LRcontmin_net;
        protected double m_GUE_LR_net;
        /// <summary>
        /// Full-load efficiency net of auxiliaries: delivered power over gas power with the
        /// auxiliary share removed.
        /// </summary>
        protected double m_GUE_pc_net;
        private delegate void D_Calcul_Performance_Charge_Partielle(double aRat_puiDispo);
        /// <summary>
        /// Chosen once in Initialise; Calcul_Differencie calls it, so calling Run_Ecs with demand
        /// before Initialise finds it unset.
        /// </summary>
        private D_Calcul_Performance_Charge_Partielle Calcul_Performance_Charge_Partielle;
        /// <summary>
        /// Auxiliary power at nominal gas input, set in Convert_Donnees_Generateur and weighted by
        /// the load ratio in Finalisation_Calcul_Performances_Charge_Partielle.
        /// </summary>
        private double m_Paux_Ecs;
        #endregion //fields

        #region constructor/destructor
        public Generateur_Thermo_Gaz_ECS()
        {
            // Created here because Run_Ecs clears it and writes into it on every call.
            Q_Cef_Ecs = new RT_Consommations_Energies();
        }

        ~Generateur_Thermo_Gaz_ECS()
        {
            Q_Cef_Ecs = null;
        }
        #endregion //constructor/destructor

        #region properties
        /// <summary>
        /// Fonctionnement_Bruleur
        /// </summary>
        private E_Fonctionnement_Bruleur Fonctionnement_Bruleur { get; set; }
        /// <summary>
        /// Echangeur_Eau_Ch_Fumee
        /// </summary>
        private E_Presence_Echangeur Echangeur_Eau_Ch_Fumee { get; set; }
        /// <summary>
        /// type_cycle
        /// </summary>
        private E_Fonctionnement_Bruleur Type_cycle { get; set; }
        /// <summary>
        /// Rdt_comb
        /// </summary>
        private double Rdt_comb { get; set; }
        /// <summary>
        /// Pertes_40deg
        /// </summary>
        private double Pertes_40deg { get; set; }
        /// <summary>
        /// Paux0
        /// </summary>
        private double Paux0 { get; set; }
        /// <summary>
        /// LRcontmin
        /// </summary>
        private double LRcontmin { get; set; }
        /// <summary>
        /// CCP_LRcontmin
        /// </summary>
        private double CCP_LRcontmin { get; set; }
        /// <summary>
        /// Deq
        /// </summary>
        private double Deq { get; set; }
        /// <summary>
        /// Dfou0
        /// </summary>
        private double Dfou0 { get; set; }
        /// <summary>
        /// Auxiliary power used both while running and, when IdEcs_Seul is 1, while stopped; the
        /// setter overrides the value computed from Taux.
        /// </summary>
        public double Paux_Ecs
        {
            get
            {
                return m_Paux_Ecs;
            }
            set
            {
                m_Paux_Ecs = value;
            }
        }
        #endregion //properties

        #region methods
        /// <summary>
        /// Reads everything through pData, the data object cast with as, so Data must hold the ECS
        /// appliance data type or each access throws a NullReferenceException.
        /// </summary>
        private void Convert_Donnees_Generateur()
        {
            // Identifiant du générateur
            m_Id = pData.Index;
            // Le nom du générateur
            m_Name = pData.Name;

            // Déperdutions par conventionnelt
            Deq = Deq_conventionnel;
            // Dfou0 = 26kj/KWh
            Dfou0 = Dfou0_conventionnel;

            #region sorties inputs_data
            // Statut_Bruleur_Ch
            // Si Valeur_Par_Defaut alors Fonctionnement_Bruleur = Fonctionnement_cycles_marche_arret_bruleur
            if (pData.Statut_Bruleur_Ch == E_Valeur_Declaree_Defaut.Valeur_Par_Defaut)
            {
                // A default burner status is treated as on/off cycling, which leads to the
                // continuous-mode parameter block below.
                Fonctionnement_Bruleur = E_Fonctionnement_Bruleur.Fonctionnement_cycles_marche_arret_bruleur;
            }
            else
            {
                Fonctionnement_Bruleur = pData.Fonctionnement_Bruleur_Ch;
            }

            // Statut_Echangeur
            // Si Valeur_Par_Defaut alors Echangeur_Eau_Ch_Fumee = Sans_Echangeur
            if (pData.Statut_Echangeur == E_Valeur_Declaree_Defaut.Valeur_Par_Defaut)
            {
                Echangeur_Eau_Ch_Fumee = E_Presence_Echangeur.Sans_Echangeur;
            }
            else
            {
                Echangeur_Eau_Ch_Fumee = pData.Echangeur_Eau_Ch_Fumee;
            }
            #endregion //sorties inputs_data

            #region sorties calculs_bbio_ecs
            // These three limits drive the stop test in Run_Ecs.
            Theta_Max_Av = pData.Theta_Max_Av_Ecs;
            Theta_Min_Am = pData.Theta_Min_Am_Ecs;
            Lim_Theta = pData.Lim_Theta_Ecs;
            // instance Outils_Prepro_Generateur
            if (pData.Sys_Thermo == E_Systeme_Thermodynamique_Double_Service.Pac_eau_glycolee_eau)
            {
                // Fills the temperature grids and the performance, gas-input and auxiliary
                // matrices through the ref arguments; later interpolation reads all three
                // grids/matrices.
                RT2012.Extensions.Outils_Prepro_Generateur.InstancePartagee.Create_Matrices_Gahp_eau_glycolee_eau_haute_temperature_Ecs(
                                            pData.Name,
                                            (int)pData.Statut_Donnee_Ecs,
                                            (int)pData.Statut_Val_Pivot_Ecs,
                                            pData.Val_Pabs_Ecs,
                                            pData.Val_GUE_Ecs,
                                            GUE_util_max_eau_glycolee_eau_Ecs,
                                            (int)pData.Statut_Paux_Pivot_Ecs,
                                            pData.Val_Paux_pc_Ecs,
                                            pData.Pconsgaz_Ecs,
                                            pData.Performance_Ecs,
                                            pData.ValPaux_Ecs,
                                            pData.COR_Ecs,
                                            ref m_Val_Theta_Amont,
                                            ref m_Val_Theta_Aval,
                                            ref m_Matrice_Performances,
                                            ref m_Matrice_Pconsommation_gaz_Pleine_Charge,
                                            ref m_Matrice_Auxiliaires,
                                            (int)pData.Theta_Aval_Eau_Glycolee_Eau_Ecs,
                                            (int)pData.Theta_Amont_Eau_Glycolee_Eau_Ecs);

                // Nominal gas input and nominal output are both taken from the same grid cell, so
                // Pn_Gen_Ecs is gas input times the performance ratio stored there.
                Pconsogaz_Nom = m_Matrice_Pconsommation_gaz_Pleine_Charge[4, 0];
                Pn_Gen_Ecs = m_Matrice_Pconsommation_gaz_Pleine_Charge[4, 0] * m_Matrice_Performances[4, 0];
            }
            else if (pData.Sys_Thermo == E_Systeme_Thermodynamique_Double_Service.Pac_eau_de_nappe_eau)
            {
                // Same matrix construction for the groundwater-to-water variant, using its own GUE
                // ceiling and temperature arguments.
                RT2012.Extensions.Outils_Prepro_Generateur.InstancePartagee.Create_Matrices_Gahp_eau_eau_Ecs(
                                                pData.Name,
                                                (int)pData.Statut_Donnee_Ecs,
                                                (int)pData.Statut_Val_Pivot_Ecs,
                                                pData.Val_Pabs_Ecs,
                                                pData.Val_GUE_Ecs,
                                                GUE_util_max_eau_de_nappe_eau_Ecs,
                                                (int)pData.Statut_Paux_Pivot_Ecs,
                                                pData.Val_Paux_pc_Ecs,
                                                pData.Pconsgaz_Ecs,
                                                pData.Performance_Ecs,
                                                pData.ValPaux_Ecs,
                                                pData.COR_Ecs,
                                                ref m_Val_Theta_Amont,
                                                ref m_Val_Theta_Aval,
                                                ref m_Matrice_Performances,
                                                ref m_Matrice_Pconsommation_gaz_Pleine_Charge,
                                                ref m_Matrice_Auxiliaires,
                                                (int)pData.Theta_Aval_Eau_Eau_Ecs,
                                                (int)pData.Theta_Amont_Eau_Eau_Ecs);

                // Here the nominal point is cell [2,1] rather than [4,0].
                Pconsogaz_Nom = m_Matrice_Pconsommation_gaz_Pleine_Charge[2, 1];
                Pn_Gen_Ecs = m_Matrice_Pconsommation_gaz_Pleine_Charge[2, 1] * m_Matrice_Performances[2, 1];
            }
            // The grid sizes bound the bracketing loops in Calcul_Theta_Amont and
            // Calcul_Theta_Aval.
            m_Nb_Theta_Amont = m_Val_Theta_Amont.Length;
            m_Nb_Theta_Aval = m_Val_Theta_Aval.Length;

            // Starting value only; each Run_Ecs replaces Pmax with the current full-load output.
            Pmax = Pn_Gen_Ecs;

            // For example, with Taux 0.02 and Pconsogaz_Nom 50 this gives 1.
            m_Paux_Ecs = Taux * Pconsogaz_Nom;

            // Only this burner mode fills Rdt_comb and Pertes_40deg; in the other mode Deq keeps
            // the conventional value set above.
            if (Fonctionnement_Bruleur == E_Fonctionnement_Bruleur.Fonctionnement_mode_continu_bruleur_ou_cycles_marche_arret)
            {
                if (pData.Statut_Autres_Donnees_Ch == E_Valeur_Certifie_Justifiee_Defaut.Valeur_Par_Defaut)
                {
                    // Default data: fixed threshold 0.65 with correction 0.75, and Paux0 is
                    // recomputed below from the nominal power.
                    LRcontmin = LRContMin_Gaz_Default;
                    CCP_LRcontmin = CCP_LRContMin_Gaz_Default;
                    Paux0 = pData.Paux0;
                    Deq = Deq_conventionnel; // Aucun calcul n'est réalisé ????
                    Pertes_40deg = pData.Pertes_40deg;
                    if (Echangeur_Eau_Ch_Fumee == E_Presence_Echangeur.Sans_Echangeur)
                    {
                        Rdt_comb = 0.8;
                    }
                    else
                    {
                        Rdt_comb = 0.9200000000000002;
                    }

                    // Linear between 30 at 20 and 600 at 400, clamped outside; for example
                    // Pn_Gen_Ecs 210 gives 30 + 190 × 570 / 380 = 315.
                    if (Pn_Gen_Ecs <= 20)
                    {
                        Paux0 = 30;
                    }
                    else if (Pn_Gen_Ecs < 400)
                    {
                        Paux0 = 30 + (Pn_Gen_Ecs - 20) * (600 - 30) / (400 - 20);
                    }
                    else
                    {
                        Paux0 = 600;
                    }
                }
                else if (pData.Statut_Autres_Donnees_Ch == E_Valeur_Certifie_Justifiee_Defaut.Valeur_Justifiee)
                {
                    // Justified data is penalised: the threshold rises by 0.10, the correction
                    // factor is scaled by 0.90, and Paux0 and losses are scaled by 1.1. For
                    // example, 0.30 and 0.80 become 0.40 and 0.72.
                    LRcontmin = pData.LRcontmin_Ch + LRContMin_Correction;
                    CCP_LRcontmin = pData.CCP_LRcontmin_Ch * CcpLRContMin_Correction;
                    Paux0 = Taux_Correction * pData.Paux0;
                    Deq = GUE_util_max_air_ambiant_eau_Ecs;
                    Pertes_40deg = Taux_Correction * pData.Pertes_40deg;
                    if (Echangeur_Eau_Ch_Fumee == E_Presence_Echangeur.Sans_Echangeur)
                    {
                        // The combustion efficiency is reduced by 0.90 without a flue-gas
                        // exchanger and by 0.95 with one.
                        Rdt_comb = CcpLRContMin_Correction * (pData.Rdt_Comp);
                    }
                    else
                    {
                        Rdt_comb =  0.95 * (pData.Rdt_Comp);
                    }
                }
                else if (pData.Statut_Autres_Donnees_Ch == E_Valeur_Certifie_Justifiee_Defaut.Valeur_Certifiee)
                {
                    // Certified data is used as declared, with the conventional Deq.
                    LRcontmin = pData.LRcontmin_Ch;
                    CCP_LRcontmin = pData.CCP_LRcontmin_Ch;
                    Paux0 = pData.Paux0;
                    Deq = Deq_conventionnel;
                    Pertes_40deg = pData.Pertes_40deg;
                    Rdt_comb = pData.Rdt_Comp;
                }
                else
                {
                    // Any status other than default, justified or certified stops the conversion,
                    // so Initialise fails.
                    throw new Exception("La valeur prise par Statut_Fonctionnement_Continu est inconnue. Choisir entre 0, 1 ou 2");
                }
            }
            else // Cycle instantanné (pas de cycle)
            {
                // With a threshold of 1, any load below full load takes the below-threshold branch
                // of the ECS-only model. The correction term there is 0, so CCP_LRcontmin_net is
                // 1.
                LRcontmin = 1.0;
                CCP_LRcontmin = 1.0;
            }
            #endregion //sorties calculs_bbio_ecs
        }


        /// <summary>
        /// Must run before the first Run_Ecs. It tests the data object's Id_Fou_Gen, not this
        /// class's Id_Fou_Gen property, which is fixed to ECS.
        /// </summary>
        public void Initialise()
        {
            Convert_Donnees_Generateur();

            if (Data.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.ECS)
            {
                Calcul_Performance_Charge_Partielle = Calcul_Performance_Charge_Partielle_ECS_Seule;
            }
            else if (Data.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Chauffage_et_ECS)
            {
                Calcul_Performance_Charge_Partielle = Calcul_Performance_Charge_Partielle_Double_Service;
            }
            else
            {
                // Any other operating type, such as heating only, is rejected.
                throw new NotSupportedException("Titre V Appoint thermodynamique: cette valeur du paramètre Id_Fou_Gen est invalide.");
            }
        }

        /// <summary>
        /// Calcul différencié
        /// </summary>
        /// <param name="aQreq"> Puissance calorifique théorique totale</param>
        /// <param name="aTheta_aval"> température aval</param>
        /// <param name="aRat_puiDispo"> ???</param>
        protected override void Calcul_Differencie(double aQreq, double aTheta_aval, double aRat_puiDispo)
        {
            // Order matters: the full-load step sets the grid indices and weights that the
            // gas-input interpolation reuses. Full-load output needs both results, and the
            // part-load step needs the full-load output.
            Calcul_Performance_Pleine_Charge(aTheta_aval);
            Calcul_Puissance_Absorbee_Pleine_Charge();
            Calcul_Puissance_Fournie_Pleine_Charge();
            Calcul_Performance_Charge_Partielle(aRat_puiDispo);
        }

        /// <summary>
        /// Calcul_Puissance_Absorbee_Pleine_Charge
        /// </summary>
        private void Calcul_Puissance_Absorbee_Pleine_Charge()
        {
            //  Performances datasheet not available !!! Using "temperature based performances model" to calculated this data.
            double CTheta_Av_1 = 1.0 - m_CTheta_Av;
            // Bilinear interpolation of full-load gas input with 1-based grid indices, hence the
            // -1. With CTheta_Av 0.25 and CTheta_Am 0.5 the four corner weights are 0.375, 0.375,
            // 0.125 and 0.125. Outside the grid both indices coincide, so the edge value is used.
            double CTheta_Am_1 = 1.0 - m_CTheta_Am;
            m_Pconsogaz_pc = CTheta_Av_1 * CTheta_Am_1 * Matrice_Puissance_Absorbee_Pleine_Charge[m_I_Theta_Av_1 - 1, m_I_Theta_Am_1 - 1] +
                CTheta_Av_1 * m_CTheta_Am * Matrice_Puissance_Absorbee_Pleine_Charge[m_I_Theta_Av_1 - 1, m_I_Theta_Am_2 - 1] +
                m_CTheta_Av * CTheta_Am_1 * Matrice_Puissance_Absorbee_Pleine_Charge[m_I_Theta_Av_2 - 1, m_I_Theta_Am_1 - 1] +
                m_CTheta_Av * m_CTheta_Am * Matrice_Puissance_Absorbee_Pleine_Charge[m_I_Theta_Av_2 - 1, m_I_Theta_Am_2 - 1];
        }

        /// <summary>
        /// Init_Calcul_Performance_Charge_Non_Nulle_Partielle
        /// </summary>
        /// <param name="aRat_puiDispo"> ???</param>
        private void Init_Calcul_Performance_Charge_Non_Nulle_Partielle(double aRat_puiDispo)
        {
            // m_Paux still holds the value left by the previous Finalisation call, because
            // Init_Variables does not reset it; it is 0 before the first computed step.
            m_Pcomp_pc = m_Pconsogaz_pc - m_Paux * aRat_puiDispo;
            // Demand is capped at full-load output, so m_LR stays between 0 and 1. For example,
            // Qreqact 6 with m_Pfou_pc 10 gives 0.6, and Qreqact 12 gives 1.
            m_Pfou_LR = Math.Min(Qreqact, m_Pfou_pc);
            m_LR = m_Pfou_LR / m_Pfou_pc;
        }

        /// <summary>
        /// Calcul_Performance_Charge_Partielle_ECS_Seule
        /// </summary>
        /// <param name="aRat_puiDispo"> ???</param>
        private void Calcul_Performance_Charge_Partielle_ECS_Seule(double aRat_puiDispo)
        {
            Init_Calcul_Performance_Charge_Non_Nulle_Partielle(aRat_puiDispo);

            // Above the threshold the efficiency is corrected linearly between CCP_LRcontmin and
            // 1. With LRcontmin 0.65, CCP_LRcontmin 0.75 and LR 0.8, the factor is 1 − 0.25 × 0.2
            // / 0.35 ≈ 0.857. At LRcontmin 1 the guard avoids dividing by zero.
            m_LR_rel = m_LR / LRcontmin;
            m_GUE_pc_net = m_Pfou_pc / m_Pcomp_pc;
            double Pert_LRcontmin_net = LRcontmin < 1.0 ? m_GUE_pc_net * (CCP_LRcontmin - 1.0) / (1.0 - LRcontmin) : 0.0;
            m_CCP_LRcontmin_net = 1.0 + Pert_LRcontmin_net / m_GUE_pc_net * (1.0 - m_LR);

            // At or above the threshold the unit runs continuously: gas follows the degraded
            // efficiency and no cycling loss is added.
            if (m_LR >= LRcontmin)
            {
                if (LRcontmin < 1)
                {
                    m_GUE_LR_net = m_GUE_pc_net * m_CCP_LRcontmin_net;
                }
                else // LRcontmin == 1
                {
                    m_GUE_LR_net = m_GUE_pc_net;
                }

                m_Pgaz_LR = m_Pfou_LR / m_GUE_LR_net;
                m_Pgazma = 0;
            }
            else // LRcontmin > m_LR
            {
                // Below the threshold the unit cycles. Gas is scaled down from the threshold
                // point, and m_Pgazma adds a Deq term peaking at LR_rel 0.5 (factor 0.25) plus a
                // standby term that grows as LR_rel falls. The Rdt_comb guard drops that term when
                // it was never set.
                m_Pgaz_LRcontmin = m_Pfou_pc * LRcontmin / (m_GUE_pc_net * m_CCP_LRcontmin_net);
                m_Pgaz_LR = m_Pgaz_LRcontmin * m_LR_rel;
                m_Pgazma = m_Pgaz_LRcontmin * Deq * m_LR_rel * (1.0 - m_LR_rel) / Dfou0 + (Rdt_comb > 0.0 ? Pertes_40deg / Rdt_comb : 0.0) * (1.0 - m_LR_rel);
            }

            m_Pconsogaz_LR = m_Pgaz_LR + m_Paux * aRat_puiDispo + m_Pgazma;
            
            Finalisation_Calcul_Performances_Charge_Partielle();
        }

        /// <summary>
        /// Calcul_Performance_Charge_Partielle_Double_Service
        /// </summary>
        /// <param name="aRat_puiDispo"> ???</param>
        private void Calcul_Performance_Charge_Partielle_Double_Service(double aRat_puiDispo)
        {
            Init_Calcul_Performance_Charge_Non_Nulle_Partielle(aRat_puiDispo);
            // Double service: gas input is proportional to load with no part-load degradation and
            // no cycling loss.
            m_Pgaz_LR = m_LR * m_Pcomp_pc;
            m_Pgazma = 0;
            Finalisation_Calcul_Performances_Charge_Partielle();
        }

        /// <summary>
        /// Finalisation_Calcul_Performances_Charge_Partielle
        /// </summary>
        private void Finalisation_Calcul_Performances_Charge_Partielle()
        {
            // Equal to Paux_Ecs × (LR + IdEcs_Seul × (1 − LR)). With Paux_Ecs 2 and LR 0.4 it is
            // 0.8 when IdEcs_Seul is 0 and 2 when it is 1.
            m_Paux = m_LR * m_Paux_Ecs + IdEcs_Seul * (1.0 - m_LR) * m_Paux_Ecs;
            m_Pconsogaz_LR = m_Pgaz_LR + m_Paux + m_Pgazma;
            // Overall efficiency including auxiliaries and cycling losses; it assumes nonzero
            // consumption, which a positive load gives.
            m_GUE_LR = m_Pfou_LR / m_Pconsogaz_LR;
        }

        /// <summary>
        /// Calcul_Final_Donnees_Sortie
        /// </summary>
        /// <param name="aQreq"> Puissance calorifique théorique totale</param>
        protected override void Calcul_Final_Donnees_Sortie(double aQreq)
        {
            // Per-unit values are multiplied by Data.Rdim, the factor Run_Ecs divided the demand
            // by.
            Taux_Charge = m_LR;                                             // Rat_c
            Q_cons = Data.Rdim * m_Pconsogaz_LR;                            // Pconso
            Q_fou = Data.Rdim * m_Pfou_LR;                                  // Qfou pour les calculs du BBio Ecs
            Eta_eff = m_GUE_LR;                                             // Rdt

            // Never negative, since m_Pfou_LR is capped at Qreqact. When the unit is stopped by a
            // temperature limit, the whole demand becomes Qrest.
            Qrest = Data.Rdim * (Qreqact - m_Pfou_LR);           // Qreststor pour les calculs du BBio Ecs
            // Math.Min keeps this at zero or below: any gas power above delivered power yields 0.
            Phi_Rejet = Math.Min(0, (m_Pgaz_LR - m_Pfou_LR) * Data.Rdim);   // ChalSorDiss est utilisé pour le calcul du BBio Ecs
            // After a stopped step this is 0, because Init_Variables cleared m_Pfou_pc.
            Pmax = m_Pfou_pc;
            R_fonctecs = m_LR;
        }
        #endregion //methods

        #region RT2012
        /// <summary>
        /// Identifiant Ecs seul
        /// </summary>
        public int IdEcs_Seul { get; set; }
        /// <summary>
        /// Id_Fou_Gen
        /// </summary>
        public override RT_Types_Fonctionnements_Generateur Id_Fou_Gen
        {
            get
            {
                return RT_Types_Fonctionnements_Generateur.ECS;
            }
        }

        #endregion //RT2012

        #region OUTPUT_IMoteur_Service_ECS
        /// <summary>
        /// Pn_Gen_Ecs
        /// </summary>
        public double Pn_Gen_Ecs { get; private set; }
        /// <summary>
        /// Q_Cef_Ecs
        /// </summary>
        public RT_Consommations_Energies Q_Cef_Ecs { get; private set; }
        /// <summary>
        /// R_fonctecs
        /// </summary>
        public double R_fonctecs { get; private set; }

        /// <summary>
        /// Run_Ecs
        /// </summary>
        /// <param name="aQreq"></param>
        /// <param name="aTheta_aval"></param>
        /// <param name="aRat_puiDispo"></param>
        /// <returns></returns>
        public double Run_Ecs(double aQreq, double aTheta_aval, double aRat_puiDispo)
        {
            // Both resets are needed because the zero-demand path skips most of the calculation
            // and would otherwise report the previous step.
            Q_Cef_Ecs.Clear();
            Init_Variables();

            // Demand is handled per unit and rescaled by Rdim on output.
            Qreqact = aQreq / pData.Rdim;

            // The unit stops on zero demand or on temperature limits. With the AND rule both
            // limits must be exceeded; with the OR rule either one is enough. Any other Lim_Theta
            // value applies no limit. Theta_amont must be set by the caller beforehand.
            if (aQreq == 0.0 || 
                (Lim_Theta == E_Lim_T.Limite_sur_Tmax_et_Tmin &&  Theta_amont < Theta_Min_Am && aTheta_aval > Theta_Max_Av) ||
                (Lim_Theta == E_Lim_T.Limite_sur_Tmax_ou_Tmin && (Theta_amont < Theta_Min_Am || aTheta_aval > Theta_Max_Av)))
            {
                m_LR = 0.0;
                m_GUE_LR = 0.0;
                m_Pfou_LR = 0.0;
                // A stopped ECS-only unit still consumes its auxiliary power; in other cases
                // consumption is zero.
                if (IdEcs_Seul == 1)
                {
                    m_Pconsogaz_LR = m_Paux_Ecs;
                }
                else
                {
                    m_Pconsogaz_LR = 0.0;
                }
            }
            else
            {
                // Le calcul principal
                Calcul_Differencie(aQreq, aTheta_aval, aRat_puiDispo);
            }

            // Les informations en sortie
            Calcul_Final_Donnees_Sortie(aQreq);
            // Gas use is recorded under the generator's energy type, which is always gas, scaled
            // by Rdim.
            Q_Cef_Ecs[Id_En_Gen] = m_Pconsogaz_LR * Data.Rdim;
            // Returns the delivered heat already scaled by Rdim.
            return Q_fou;
        }
        #endregion //OUTPUT_IMoteur_Service_ECS
    }
}
