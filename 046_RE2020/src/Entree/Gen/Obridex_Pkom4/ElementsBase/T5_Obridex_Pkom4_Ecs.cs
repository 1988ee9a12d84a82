using System;
using RE2020.Extensions;

namespace RE2020.Entree.Gen.Obridex_Pkom4.ElementsBase
{
    /// <summary>
    /// Domestic hot water heat pump. Each run works on per-unit values (divided by Donnees.Rdim)
    /// and scales them back at the end. It also publishes the static Q_fou_Ecs and Q_cons_comp_Ecs,
    /// which the cooling side reads.
    /// </summary>
    internal abstract class T5_Obridex_Pkom4_Ecs : T5_Obridex_Pkom4_Base, IMoteur_Extension, IMoteur_Service_ECS
    {
        /// <summary>
        /// Null means not yet computed. The first read of either property fills both together. They
        /// are not recomputed if the status inputs change afterwards.
        /// </summary>
        private double? _LRContminAjuste;
        private double? _CcpLRcontminAjuste;

        public T5_Obridex_Pkom4_Ecs()
        {
            Q_Cef_Ecs = new RT_Consommations_Energies();
        }

        protected override int _indexPivotTav => 4;
        protected override int _indexPivotTam => 2;

        /// <summary>
        /// Valeur maximale de C.O.P. ecs qu'autorise la RT 2012.
        /// </summary>
        protected override double _COP_util_max => 2.7d;

        /// <summary>
        /// Table sizes used by the base class: 7 aval rows and 5 amont columns, with the pivot at
        /// [4, 2].
        /// </summary>
        protected override int _tailleTableauIndiceTav => 7;
        protected override int _tailleTableauIndiceTam => 5;



        #region ACVB et entrees

        public double Qv_Air_evap_tot { get; set; }

        internal enum EnumLimTheta
        {
            PasDeLimite,
            LimiteUneEtAutreTemperatureSource,
            LimiteUneOuAutreTemperatureSource
        }

        /// <summary>
        /// Limitation de Theta_air_ext par rapport à Theta_Min_Am et Theta_Max_Av ou existence des 2 inégalités.
        /// </summary>
        public EnumLimTheta LimTheta { get; set; }
        /// <summary>
        /// Température maximale de l’air en sortie du ventilo-convecteur pour laquelle la PAC A/E Ecs peut fonctionner.
        /// </summary>
        public double Theta_Max_Av { get; set; }
        /// <summary>
        /// Température minimale de l’air à l'intérieur du ventilo-convecteur pour laquelle la PAC A/E Ecs peut fonctionner.
        /// </summary>
        public double Theta_Min_Am { get; set; }
        /// <summary>
        /// Statut du fonctionnement partiel
        /// </summary>
        public E_Valeur_Declaree_Defaut Statut_Fonct_Part { get; set; }
        /// <summary>
        /// Statut du fonctionnement continu
        /// </summary>
        public E_Valeur_Certifie_Justifiee_Defaut Statut_Fonctionnement_Continu { get; set; }

        public E_Fonctionnement_Compresseur Fonctionnement_Compresseur { get; set; }

        /// <summary>
        /// Valeur initiale de LR_Contmin
        /// </summary>
        public double LRContminInitial { get; set; }

        /// <summary>
        /// Valeur ajustée de LR_Contmin
        /// </summary>
        public double LRContminAjuste
        {
            get
            {
                if(_LRContminAjuste == null )
                {
                    InitialiserValeurAjustee(out _LRContminAjuste, out _CcpLRcontminAjuste);
                }
                return _LRContminAjuste.Value;
            }

        }
        /// <summary>
        /// Valeur initiale de Ccp_LR_Contmin
        /// </summary>
        public double CcpLRContminInitial { get; set; }
        /// <summary>
        /// Valeur ajustée de Ccp_LR_Contmin
        /// </summary>
        public double CcpLRContminAjuste
        {
            get
            {
                if (_CcpLRcontminAjuste == null)
                {
                    InitialiserValeurAjustee(out _LRContminAjuste, out _CcpLRcontminAjuste);
                }
                return _CcpLRcontminAjuste.Value;
            }
        }

        #endregion
        /// <summary>
        /// Static, so it is shared by every instance and overwritten by each RunPac.
        /// T5_Obridex_Pkom4_Froid.Run_Fr reads the last values written, so the ECS step must run first
        /// to feed the same time step.
        /// </summary>
        public static double Q_fou_Ecs { get; internal set; }
        public static double Q_cons_comp_Ecs { get; internal set; }
        public override RT_Types_Fonctionnements_Generateur Id_Fou_Gen => RT_Types_Fonctionnements_Generateur.Ecs;

        public int IdEcs_Seul { get; set; }
        public double Pn_Gen_Ecs { get; internal set; }
        public RT_Consommations_Energies Q_Cef_Ecs { get; internal set; }

        /// <summary>
        /// idem R_fonctFr
        /// </summary>
        public double R_fonctecs { get; internal set; }

        public double Run_Ecs(double ipQreq, double ipTheta_aval, double ipRat_puiDispo)
        {
            double lRet = RunPac(ipQreq, ipTheta_aval, ipRat_puiDispo);
            Q_Cef_Ecs[E_Id_En_Gen.Electricite] = Q_cons;
            // Nominal output is the adjusted pivot power times the adjusted COP, times 1000. For
            // example, 0.5 × 2.7 × 1000 = 1350.
            Pn_Gen_Ecs = _ValPabsAjuste * _ValCopOuEerAjuste * 1000;
            R_fonctecs = Taux_Charge;
            return lRet;
        }

        /// <summary>
        /// Returns the delivered heat, scaled by Rdim. Side effects: it sets Theta_amont, Q_cons,
        /// Q_fou, Taux_Charge, Qrest, Phi_Rejet, Pmax and Waux_Pro.
        /// </summary>
        internal double RunPac(double ipQreq, double ipTheta_aval, double ipRat_puiDispo)
        {
            double lRet = 0.0;
            double lQ_fou = 0.0;
            double lQr_ACTpr, lQreqpr_act, lQuti, lQutipr;
            double lTaux_charge, lQutisoliPR_act, lQutipr_act_charge, lQutipr_act_neu;
            // Lecture de la température extérieur
            double lTheta_ext_h = Climat.Theta_ext.Valeur;
            // Température de l'air en amont
            double lTheta_int_ventilo = Theta_amont;
            // Densité de l'air dans la zone la plus froide où la PAC est installée (°C)
            double lRho_ext_h = Climat.Rho_ext.Valeur;
            // Calcul du débit d'air extrait par le système VMC en B6 (m3/s)
            double lQv_extract_Vmc = Source_Amont.VMC_DF_SF_Extraction.Qm_Air_Extrait / Donnees.Rdim;
            // Calcul de la densité de l'air extrait par le système VMC (kg/m3)
            double lRho_extract_Vmc = 350.4d / (273d + lTheta_int_ventilo);
            // Calcul du débit d'air extrait par le système VMC en m3/h
            double lQv_extract_Vmc_m3h = lQv_extract_Vmc * 3600 / lRho_extract_Vmc;
            // Calcul du débit d'air neuf de la VMC
            double lQv_air_neuf_Vmc_m3h = Qv_Air_evap_tot - lQv_extract_Vmc_m3h;
            // Convertion en masse volumique en kg/m3
            double lRho_air_neuf_Vmc = lQv_air_neuf_Vmc_m3h * lRho_ext_h / 3600d;
            // Calcul du débit d'air total
            double lQm_air_tot = lQv_extract_Vmc + lRho_air_neuf_Vmc;
            // Calcul de la température de soufflage (sortie de l'évaporateur)
            double lTheta_soufflage = (lQv_extract_Vmc * Theta_amont + lRho_air_neuf_Vmc * lTheta_ext_h) / lQm_air_tot;
            // From here on, Theta_amont holds the mixed supply temperature, not the extract-air
            // value read above. Example: 0.1 kg/s at 20 °C mixed with 0.05 kg/s at 5 °C gives (2 +
            // 0.25) / 0.15 = 15 °C.
            Theta_amont = lTheta_soufflage;
            // Calcul de la masse volumique Rho_int dans l'évaporateur 
            // – formule de Glaser sur [T2006]Tables thermodynamiques de l’air sec en fonction de sa température à pression constante [Annexe : 2]
            double lRho_soufflage = 351.6d / (273d + lTheta_soufflage);
            // Calcul du débit d'air total dans l'évaporateur
            double lQv_int_ventilo_m3h = lQm_air_tot * 3600 / lRho_soufflage;
            // La PAC mode ecs produit Qreq jusqu'à QREQ
            double lQreqpr = ipQreq / Donnees.Rdim;
            // Both tables are interpolated at the same (amont, aval) point. Full-load output is
            // performance times absorbed power, for example 2.5 × 2000 = 5000.
            var EERMatrice = interpolerDepuisMatriceAvalAmont(_TableauGenereMatricePerformances, Theta_amont, ipTheta_aval);
            double Pmaxpr = interpolerDepuisMatriceAvalAmont(_TableauGenereMatricePuissanceAbsorbeePleineCharge, Theta_amont, ipTheta_aval);
            lQ_fou = EERMatrice * Pmaxpr;

            // When this is false, nothing is delivered and the whole demand is carried into Qrest.
            bool lisPACEstSolliciteeEtFonctionnelle = DeterminerPacEstSolliciteeEtFonctionnelle(lQreqpr, ipTheta_aval, Theta_amont);
            if (lisPACEstSolliciteeEtFonctionnelle)
            {
                // Delivery is capped at full-load output. The excess stays in lQreqpr_act.
                lQutipr = Math.Min(lQreqpr, lQ_fou);
                lQreqpr_act = lQreqpr - lQutipr;
                // Output at the minimum continuous load ratio. The load ratio against it equals
                // Taux_charge when LRContminAjuste is 1.
                lQr_ACTpr = LRContminAjuste * lQ_fou;
                double lTaux_charge_prelec = lQutipr / lQr_ACTpr;


                // Stays within [0, 1] because delivery never exceeds lQ_fou. A zero lQ_fou gives
                // 0/0, which is NaN in double arithmetic rather than an exception.
                lTaux_charge = lQutipr / lQ_fou;

                // When IdEcs_Seul is 1, the full Paux_Commune is always charged. When it is 0,
                // only the load share is charged. Example: ratio 0.4 and Paux_Commune 50 give 50
                // or 20.
                lQutisoliPR_act = lTaux_charge * Paux_Commune + IdEcs_Seul * (1 - lTaux_charge) * Paux_Commune;

                double lPmaxpr_act = Pmaxpr - lQutisoliPR_act;

                // Equals 1 when both adjusted values are 1, so reduced and full-regime
                // efficiencies then match.
                double lATT = LRContminAjuste * lPmaxpr_act * CcpLRContminAjuste / (LRContminAjuste * Pmaxpr - CcpLRContminAjuste * lQutisoliPR_act);
                double lQutetheo_plein_regime = lQ_fou / lPmaxpr_act;
                double lQutetheo_reduit = lQutetheo_plein_regime * lATT;

                // On/off compressor at or above the minimum load. The factor moves linearly from
                // lATT at LRContminAjuste to 1 at full load. This needs LRContminAjuste below 1.
                if (Statut_Fonct_Part == E_Valeur_Declaree_Defaut.Oui && Fonctionnement_Compresseur == E_Fonctionnement_Compresseur.Marche_Arret && lQutipr >= lQr_ACTpr)
                {
                    var lQutetheoBornePhiMin = lQutetheo_plein_regime * (1 + (lATT - 1) * ((1 - lTaux_charge) / (1 - LRContminAjuste)));
                    lQutipr_act_charge = lQutipr / lQutetheoBornePhiMin;
                    lQutipr_act_neu = 0;
                }
                else
                {
                    // Consumption scales as max × Taux / LR. For example, LR 0.4 and ratio 0.2
                    // give half of lQutipr_act_max.
                    double lQutipr_act_max = lQr_ACTpr / lQutetheo_reduit;
                    lQutipr_act_charge = lQutipr_act_max * (1 - (LRContminAjuste - lTaux_charge) / LRContminAjuste);
                    // This term is zero at ratios 0 and 1. It peaks at 0.5, at 0.5 × 0.25 / 26 ≈
                    // 0.0048 of the maximum. On this branch the ratio stays within [0, 1].
                    lQutipr_act_neu = lQutipr_act_max * (0.5 * lTaux_charge_prelec * (1 - lTaux_charge_prelec) / 26);
                }
                // Total electricity is compressor plus auxiliaries plus the extra term.
                lQuti = lQutipr_act_charge + lQutisoliPR_act + lQutipr_act_neu;
            }
            else
            {
                // When the pump is idle, common auxiliaries are still charged if IdEcs_Seul is 1.
                if (IdEcs_Seul == 1)
                {
                    lQuti = Paux_Commune;

                    lQutipr = 0;

                    lTaux_charge = 0;

                    lQutipr_act_charge = 0;

                    lQreqpr_act = lQreqpr;
                }
                else
                {
                    lQuti = 0;
                    lQutipr = 0;

                    lTaux_charge = 0;

                    lQutipr_act_charge = 0;

                    lQreqpr_act = lQreqpr;
                }
                lQutisoliPR_act = 0;

                lQutipr_act_charge = 0;

                lQutipr_act_neu = 0;
            }
            double lQ_hp_fou = lQutipr * Donnees.Rdim;
            Q_fou_Ecs = lQ_hp_fou;
            // Compressor electricity only, excluding auxiliaries. Run_Fr subtracts 60 % of it from
            // the recoverable heat.
            Q_cons_comp_Ecs = (lQutipr_act_charge + lQutipr_act_neu) * Donnees.Rdim;
            Phi_vc = 0;
            Q_cons = lQuti * Donnees.Rdim;
            Q_fou = lQ_hp_fou;
            Taux_Charge = lTaux_charge;

            Qrest = lQreqpr_act * Donnees.Rdim;
            Phi_Rejet = Donnees.Rdim * Math.Min(0, lQutipr_act_charge + lQutipr_act_neu - lQutipr);
            Pmax = Q_fou;
            Qprelec = 0;
            // Example: 100 m3/h of fresh air at load ratio 0.5 gives 0.24 × 100 × 0.5 = 12.
            Waux_Pro = 0.24 * lQv_air_neuf_Vmc_m3h * Taux_Charge;
            lRet = lQ_hp_fou;
            return lRet;
        }

        /// <summary>
        /// Détermine si la PAC est sollicitée et fonctionnelle ou bien est arrêt de manière certaine
        /// </summary>
        /// <param name="ipQreq_act">Quantité d'énergie nécessaire sur le pas de temps pour atteindre les consignes</param>
        private bool DeterminerPacEstSolliciteeEtFonctionnelle(double ipQreq_act, double ipTheta_aval,
            double ipThetaAmont)
        {
            // A demand of exactly 0 always stops the pump, whatever the temperatures. Any other
            // value, negative included, goes on to the limit check.
            bool lRet;
            // si la PAC et la source sont en mode fonctionnement ET que la PAC n'est pas sollicité alors la PAC est en arrêt
            if (ipQreq_act != 0)
            {
                // With "Ou", exceeding either limit stops the pump. With "Et", it stops only when
                // both are exceeded. Any other setting has no limit.
                switch (LimTheta)
                {
                    case EnumLimTheta.LimiteUneOuAutreTemperatureSource:
                        if (ipThetaAmont < Theta_Min_Am || ipTheta_aval > Theta_Max_Av) lRet = false;
                        else lRet = true;
                        break;
                    case EnumLimTheta.LimiteUneEtAutreTemperatureSource:
                        if (ipThetaAmont < Theta_Min_Am && ipTheta_aval > Theta_Max_Av) lRet = false;
                        else lRet = true;
                        break;
                    default:
                        lRet = true;
                        break;
                }
            }
            else
            {
                lRet = false;
            }
            return lRet;
        }

        /// <summary>
        /// A value pair of 1/1 means no part-load penalty. Certified continuous operation gives,
        /// for example, 0.3 and 1.1 → 0.35 and 0.99. Unsupported enum values throw on the first
        /// read of either property.
        /// </summary>
        private void InitialiserValeurAjustee(out double? opLRContminAjuste, out double? opCcpLRContminAjuste)
        {
            switch (Statut_Fonct_Part)
            {
                case E_Valeur_Declaree_Defaut.Non:
                    opLRContminAjuste = 1;
                    opCcpLRContminAjuste = 1;
                    break;
                case E_Valeur_Declaree_Defaut.Oui:
                    //PAC mode Instantanée
                    switch (Fonctionnement_Compresseur)
                    {
                        case E_Fonctionnement_Compresseur.Modulation:
                            opLRContminAjuste = 1;
                            opCcpLRContminAjuste = 1;
                            break;
                        case E_Fonctionnement_Compresseur.Marche_Arret:
                            switch (Statut_Fonctionnement_Continu)
                            {
                                case E_Valeur_Certifie_Justifiee_Defaut.Non:
                                    opLRContminAjuste = LRContminInitial;
                                    opCcpLRContminAjuste = CcpLRContminInitial;
                                    break;
                                case E_Valeur_Certifie_Justifiee_Defaut.Oui:
                                    opLRContminAjuste = LRContminInitial + 0.05;
                                    opCcpLRContminAjuste = CcpLRContminInitial * 0.9;
                                    break;
                                case E_Valeur_Certifie_Justifiee_Defaut.Parametre_Par_Defaut:
                                    opLRContminAjuste = 0.4;
                                    opCcpLRContminAjuste = 1;
                                    break;
                                default:
                                    throw new Exception("Valeur de Statut_Fonctionnement_Continu non prise en charge");
                            }
                            break;
                        default:
                            throw new Exception("Valeur de Fonctionnement_Compresseur non prise en charge");
                    }

                    break;
                default:
                    throw new Exception("Valeur de Statut_Fonct_Part non prise en charge");
            }
        }

        public void Init_OnNewHour(object sender, EventArgs e)
        {
        }

        /// <summary>
        /// Input matrices must be loaded and checked before generation. The generated temperature
        /// and performance tables come back by ref, and RunPac interpolates them.
        /// </summary>
        public virtual void Initialise()
        {
            InitialiserMatriceDepuisEntree();
            verifierEntree();
            var outils = new Outils_Prepro_Generateur();
            outils.Create_Matrices_Pac_air_exterieur_eau_Ecs(Donnees.Name, (int)StatutDonnee,
                (int)StatutValPivot, Val_Pabs, Val_EerOuCop, _COP_util_max,
                _TableauPabs, _TableauPerformance, _TableauCOR, ref _TableauGenereValTempAmont, ref _TableauGenereValTempAval,
                ref _TableauGenereMatricePerformances, ref _TableauGenereMatricePuissanceAbsorbeePleineCharge, ChoixTempAval, ChoixTempAmont);
            Pn_Gen_Ecs = _ValPabsAjuste * 1000 * _ValCopOuEerAjuste;
        }
#pragma warning disable
        public virtual void Termine(object sender, EventArgs e)
        {
            
        }
#pragma warning restore
    }
}
