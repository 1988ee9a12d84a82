/*
 * Models a heat pump that serves domestic hot water, with an evaporator fed by a blend of
 * already-extracted air and untreated outside air. Initialise must run first: it loads and checks
 * the inputs, then builds the generated temperature axes and the performance and full-load
 * absorbed-power matrices that RunPac interpolates. Run_Ecs calls RunPac once per step. RunPac
 * divides the request by Donnees.Rdim, works per unit, multiplies the results back, and writes
 * them to base-class outputs and to two static properties. Those statics are shared by every
 * instance, and Run_Fr in the cooling generator reads them to size the part of its demand that the
 * hot-water side covers.
 */
using System;

namespace RE2020
{
    /// <summary>
    /// Classe représentant le générateur Pompe à Chaleur Répondant au cahier des charges 5 communs OBRIDEX_PAC_PRINCIPALE_V4
    /// </summary>
    internal abstract class T5_Obridex_Pkom4_Ecs : T5_Obridex_Pkom4_Base, IMoteur_Extension, IMoteur_Service_ECS
    {
        /// <summary>
        /// Sets how Theta_Min_Am and Theta_Max_Av bound operation in
        /// DeterminerPacEstSolliciteeEtFonctionnelle. PasDeLimite, like any value not listed there,
        /// never blocks the pump.
        /// </summary>
        internal enum EnumLimTheta
        {
            PasDeLimite,
            LimiteUneEtAutreTemperatureSource,
            LimiteUneOuAutreTemperatureSource
        }


        #region "valeurs ajustées"
        /// <summary>
        /// Lazily filled caches. The first read of LRContminAjuste or CcpLRContminAjuste sets both
        /// together, and they are never recomputed. Changing the status properties or the initial
        /// values after that first read has no effect.
        /// </summary>
        private double? _LRContminAjuste;
        private double? _CcpLRcontminAjuste;

        #endregion

        protected override int _indexPivotTav => 4;// 35°C
        protected override int _indexPivotTam => 2; // 27°C


        protected override double _COP_util_max => 2.7;
        protected override int _tailleTableauIndiceTav => 7;
        protected override int _tailleTableauIndiceTam => 5;



        #region "propriétés supplémentaires pour nouveau modele PAC THERMO DYNAMIQUE"


        /// <summary>
        /// RunPac subtracts the flow already delivered by extraction from this total to get the
        /// untreated outside-air share.
        /// </summary>
        public double Qv_Air_evap_tot { get; set; }

        public EnumLimTheta LimTheta { get; set; }
        public double Theta_Max_Av { get; set; }

        public double Theta_Min_Am { get; set; }

        public E_Valeur_Declaree_Defaut Statut_Fonct_Part { get; set; }

        public E_Valeur_Certifie_Justifiee_Defaut Statut_Fonctionnement_Continu { get; set; }

        public E_Fonctionnement_Compresseur Fonctionnement_Compresseur { get; set; }

        public double LRContminInitial { get; set; }

        public double LRContminAjuste
        {
            get
            {
                // Either getter fills both caches. If InitialiserValeurAjustee throws, they stay
                // null and the next read tries again.
                if (_LRContminAjuste == null)
                    (_LRContminAjuste, _CcpLRcontminAjuste) = InitialiserValeurAjustee();
                return _LRContminAjuste.Value;
            }
        }

        public double CcpLRContminInitial { get; set; }

        public double CcpLRContminAjuste
        {
            get
            {
                if (_CcpLRcontminAjuste == null)
                    (_LRContminAjuste, _CcpLRcontminAjuste) = InitialiserValeurAjustee();
                return _CcpLRcontminAjuste.Value;
            }
        }

        public override RT_Types_Fonctionnements_Generateur Id_Fou_Gen => RT_Types_Fonctionnements_Generateur.ECS;
        #endregion

        #region interface IMoteur_Service ECS
        /// <summary>
        /// Static, so one value is shared by all instances. Each RunPac call overwrites it, and
        /// Run_Fr reads whichever value was written last.
        /// </summary>
        public static double Q_fou_Ecs { get; internal set; }
        public static double Q_cons_comp_Ecs { get; internal set; }
        public int IdEcs_Seul { get; set; }
        public double Pn_Gen_Ecs { get; internal set; }
        public RT_Consommations_Energies Q_Cef_Ecs { get; internal set; } = new RT_Consommations_Energies();
        public double R_fonctecs { get; internal set; }
        public int IdGnr_ecs_saisonnier { get; set; }
        /// <summary>
        /// Always reports Annuel; the setter discards any value.
        /// </summary>
        public E_Id_Saisonnier_ECS Id_Saisonnier_ECS { get { return E_Id_Saisonnier_ECS.Annuel; } set { } }

        /// <summary>
        /// Runs the pump, then copies the electricity draw into Q_Cef_Ecs and the load ratio into
        /// R_fonctecs. Pn_Gen_Ecs is recomputed from the adjusted pivot values on every call.
        /// </summary>
        public double Run_Ecs(double ipQreq, double ipTheta_aval, double ipRat_puiDispo)
        {
            double opQecs_gen = RunPac(ipQreq, ipTheta_aval, ipRat_puiDispo);
            Q_Cef_Ecs[E_Id_En_Gen.Electricite] = Q_cons;
            Pn_Gen_Ecs = _ValPabsAjuste * _ValCopOuEerAjuste * 1000.0;
            R_fonctecs = Taux_Charge;
            return opQecs_gen;
        }
        #endregion

        internal double RunPac(double ipQreq, double ipTheta_aval, double ipRat_puiDispo)
        {
            #region "Calculs des grandeurs"
            double opQ_fou_gen; // puissance fournie par le générateur
            double PLR; // charge partielle
            double Puissance_Max = 0.0; // puissance disponible
            double opQ_cons;  // la puissance fournie
            double BesoinSurCapacite, PuissanceProduite; // A CALCULER POUR LE RETOUR FINAL
            double Pabs, PuissanceAbsorbeeTotale;
            double EnergieConsommeeComp, EnergieConsommeeAux;
            #endregion

            #region "logique code PAC du comun "
            double ThetaExtHoraire = Climat.Theta_ext.Valeur;
            double ThetaAmont = Theta_amont;
            double Rho_Air_Ext = Climat.Rho_ext.Valeur;
            // Flows are divided by Donnees.Rdim so the balance is per unit. The untreated share is
            // whatever Qv_Air_evap_tot adds beyond the extracted flow converted with CpEA.
            double DebitAirExtraitDejaTraite = Source_Amont.VMC_DF_SF_Extraction.Qm_Air_Extrait / Donnees.Rdim;
            double CpEA = 350.4 / (273d + ThetaAmont);
            double DebitPuisementHorsVentil = DebitAirExtraitDejaTraite * 3600 / CpEA;
            double DebitAirExt_nonTraite = Qv_Air_evap_tot - DebitPuisementHorsVentil;
            double DebitAirEntrants = DebitAirExt_nonTraite * Rho_Air_Ext / 3600;
            double DebitAirPac_send = DebitAirExtraitDejaTraite + DebitAirEntrants;
            // Flow-weighted mean of the two streams. Example: 1 of extracted air at 20 and 3 of
            // outside air at 0 give (20 + 0) / 4 = 5. The result replaces Theta_amont, so the
            // interpolation below and any later reader of Theta_amont see the mixed temperature.
            double Temperature = (DebitAirExtraitDejaTraite * Theta_amont + DebitAirEntrants * ThetaExtHoraire) / DebitAirPac_send;
            Theta_amont = Temperature;
            // Per-unit request; every output below is multiplied by Donnees.Rdim again.
            double QreqAct = ipQreq / Donnees.Rdim;

            // Interpolation des performances et de la puissance absorbée aux températures de fonctionnement
            double EER_Fonc = interpolerDepuisMatriceAvalAmont(_TableauGenereMatricePerformances, Theta_amont, ipTheta_aval);

            // Available capacity is the interpolated performance times the full-load absorbed
            // power at the same operating point.
            Pabs = interpolerDepuisMatriceAvalAmont(_TableauGenereMatricePuissanceAbsorbeePleineCharge, Theta_amont, ipTheta_aval);

            // puissance disponible
            Puissance_Max = EER_Fonc * Pabs;

            if (DeterminerPacEstSolliciteeEtFonctionnelle(QreqAct, ipTheta_aval, Theta_amont) == true)
            {
                // Example: QreqAct 3 and Puissance_Max 5 give opQ_cons 3, BesoinSurCapacite 0 and
                // PLR 0.6.
                opQ_cons = Math.Min(QreqAct, Puissance_Max); // puissance fournie

                BesoinSurCapacite = QreqAct - opQ_cons;

                // Output at the minimum continuous ratio. With LRContminAjuste 0.4 and
                // Puissance_Max 5 it is 2, so opQ_cons 3 gives PLRCritique 1.5. With
                // LRContminAjuste 1, RQi equals Puissance_Max.
                double RQi = LRContminAjuste * Puissance_Max;

                PLR = opQ_cons / Puissance_Max;  // charge partielle : P utile / P disponible

                double PLRCritique = opQ_cons / RQi;

                // With IdEcs_Seul 1 the auxiliaries draw the full Paux_Commune at any load (0.6P +
                // 0.4P = P). With IdEcs_Seul 0 they scale with PLR.
                double PuissanceAux = PLR * Paux_Commune + IdEcs_Seul * (1d - PLR) * Paux_Commune;

                Double Pabs_Corrige = Pabs - PuissanceAux;

                // When both adjusted values are 1, numerator and denominator are equal, so
                // PerfCorrige is 1 and EER_Test equals EER_Corrige.
                double PerfCorrige = LRContminAjuste * Pabs_Corrige * CcpLRContminAjuste / (LRContminAjuste * Pabs - CcpLRContminAjuste * PuissanceAux);

                double EER_Corrige = Puissance_Max / Pabs_Corrige;

                double EER_Test = EER_Corrige * PerfCorrige;

                // The continuous curve applies only to declared part-load data with a continuous
                // compressor and output at or above RQi. Every other case takes the on/off
                // formula.
                if (this.Statut_Fonct_Part == E_Valeur_Declaree_Defaut.Valeur_Declaree && this.Fonctionnement_Compresseur == E_Fonctionnement_Compresseur.Fonctionnement_mode_continu_compresseur
                     && (opQ_cons >= RQi))
                {
                    // Linear between EER_Corrige at PLR 1 and EER_Corrige * PerfCorrige at PLR =
                    // LRContminAjuste. Example: PLR 0.7 with LRContminAjuste 0.4 weights
                    // (PerfCorrige - 1) by 0.3 / 0.6 = 0.5.
                    PuissanceProduite = EER_Corrige * (1d + (PerfCorrige - 1d) * ((1d - PLR) / (1d - LRContminAjuste)));
                    EnergieConsommeeComp = opQ_cons / PuissanceProduite;
                    EnergieConsommeeAux = 0d;
                }
                else
                {
                    // Pcyc is the draw at RQi. The compressor term scales it by PLR /
                    // LRContminAjuste, so with LRContminAjuste 1 it is Pcyc * PLR.
                    var Pcyc = RQi / EER_Test;

                    EnergieConsommeeComp = Pcyc * (1d - (LRContminAjuste - PLR) / LRContminAjuste);

                    var Fcy = 0.5;
                    var tCyc = 26d;

                    // Uses the fixed constants Fcy and tCyc. The term is zero when PLRCritique is
                    // 0 or 1.
                    EnergieConsommeeAux = Pcyc * (Fcy * PLRCritique * (1d - PLRCritique) / tCyc);
                }

                PuissanceAbsorbeeTotale = EnergieConsommeeComp + PuissanceAux + EnergieConsommeeAux;
            }
            else // etat ecs seuls
            {
                // The pump does not run, so the whole request stays unmet. The auxiliaries still
                // draw Paux_Commune only when IdEcs_Seul is 1.
                if (IdEcs_Seul == 1)
                {
                    PuissanceAbsorbeeTotale = Paux_Commune;
                    opQ_cons = 0;
                    PLR = 0;

                    BesoinSurCapacite = QreqAct;
                }
                else
                {
                    PuissanceAbsorbeeTotale = 0;
                    opQ_cons = 0;
                    PLR = 0;

                    BesoinSurCapacite = QreqAct;
                }
                EnergieConsommeeComp = 0d;
                EnergieConsommeeAux = 0d;
            }


            // retour pour la gestion de la ECS

            opQ_fou_gen = opQ_cons * Donnees.Rdim;

            //retour
            Q_fou_Ecs = opQ_fou_gen;
            Q_cons_comp_Ecs = (EnergieConsommeeComp + EnergieConsommeeAux) * Donnees.Rdim;
            Phi_vc = 0;
            Q_cons = PuissanceAbsorbeeTotale * Donnees.Rdim;
            Q_fou = opQ_fou_gen;
            Taux_Charge = PLR;

            Qrest = BesoinSurCapacite * Donnees.Rdim; // met a jour le besoin non satisfait
            // Taking the minimum with 0 makes Phi_Rejet zero or negative. It is non-zero only when
            // output exceeds the compressor draw plus the cycling term.
            Phi_Rejet = Donnees.Rdim * Math.Min(0, EnergieConsommeeComp + EnergieConsommeeAux - opQ_cons);
            // Pmax reports the delivered output, not Puissance_Max.
            Pmax = Q_fou;
            Qprelec = 0;

            // Scales the untreated outside-air flow by the load ratio with a fixed factor. It is
            // zero whenever the pump is idle, because PLR is then 0.
            var PuissanceEvap = 0.24 * DebitAirExt_nonTraite * Taux_Charge;
            Waux_Pro = PuissanceEvap;
            #endregion
            return opQ_fou_gen;
        }

        /// <summary>
        /// Quelle que soit la valeur saisie pour FONCTIONNEMENT_PARTIES_DECLAREE 
        /// Donné page 184 du RT2024
        /// </summary>
        /// <param name="ipQreq_act">Besoin Q(i) kWh</param>
        /// <param name="ipTheta_aval">Température du fluide en sortie du condenseur (= température de départ utilité °C)</param>
        /// <param name="ipThetaAmont">Température du fluide en entrée de l'évaporateur (= température de reprise utilité °C)</param>
        /// <returns></returns>
        private bool DeterminerPacEstSolliciteeEtFonctionnelle(double ipQreq_act, double ipTheta_aval, double ipThetaAmont)
        {
            // Zero demand means the pump is not solicited, whatever the temperatures. Any non-zero
            // value, negative included, goes on to the range test.
            if (ipQreq_act != 0)
            {
                switch (LimTheta)
                {
                    /* plage de fonctionnement est atteinte lorsque la valeur passe en dessous ou au-dessus des valeurs indiquées
                                             c-à-d que pour être dans la plage :il faut que la température amont soit supérieure ou égale à ThetaMin
                                             et que la temperature de sotie envoyé soit inférieur ou egale à temperatureMax*/
                    // Modif RT2025 pour  definir de facon independante les deux tempaeratures
                    case EnumLimTheta.LimiteUneEtAutreTemperatureSource:
                        // Blocks only when both temperatures are out of range: amont below
                        // Theta_Min_Am and aval above Theta_Max_Av. Values equal to a limit count
                        // as inside.
                        if (ipThetaAmont < Theta_Min_Am && ipTheta_aval > Theta_Max_Av)
                            return false;
                        else
                            return true;

                    case EnumLimTheta.LimiteUneOuAutreTemperatureSource:
                        // Blocks as soon as either temperature is out of range.
                        if (ipThetaAmont < Theta_Min_Am || ipTheta_aval > Theta_Max_Av)
                            return false;
                        else
                            return true;

                    default:
                        return true;
                }
            }
            else // si qreq_act=0 alors la pac n'est pas sollicitée
            {
                return false;
            }
        }

        /// <summary>
        /// Default data or on/off operation give (1, 1). Example: justified values with
        /// LRContminInitial 0.3 and CcpLRContminInitial 1.2 give (0.35, 1.08). Any combination not
        /// listed throws.
        /// </summary>
        private (double? opLRContminAjuste, double? opCcpLRContminAjuste) InitialiserValeurAjustee()
        {

            switch (Statut_Fonct_Part)
            {
                case E_Valeur_Declaree_Defaut.Valeur_Par_Defaut:
                    return (1, 1);
                case E_Valeur_Declaree_Defaut.Valeur_Declaree:
                    switch (Fonctionnement_Compresseur)
                    {
                        case E_Fonctionnement_Compresseur.Fonctionnement_mode_continu_compresseur:
                            switch (Statut_Fonctionnement_Continu)
                            {
                                case E_Valeur_Certifie_Justifiee_Defaut.Valeur_Certifiee:
                                    return (LRContminInitial, CcpLRContminInitial);

                                case E_Valeur_Certifie_Justifiee_Defaut.Valeur_Justifiee:
                                    return (LRContminInitial + 0.05, CcpLRContminInitial * 0.9);

                                case E_Valeur_Certifie_Justifiee_Defaut.Valeur_Par_Defaut:
                                    return (0.4, 1);
                                default:
                                    throw new Exception("Valeur de Statut_Fonctionnement_Continu non prise en charge");
                            }

                        case E_Fonctionnement_Compresseur.Fonctionnement_cycle_marche_arret_compresseur:
                            return (1, 1);
                        default:
                            throw new Exception("Valeur de Fonctionnement_Compresseur non prise en charge");

                    }
                default:
                    throw new Exception("Valeur de Statut_Fonct_Part non prise en charge");
            }
        }

        public void Init_OnNewHour(object sender, EventArgs e)
        {
        }

        /// <summary>
        /// Order matters. The input matrices are loaded and checked before the preprocessing call,
        /// which fills the generated axes and matrices by ref; RunPac interpolates on those arrays.
        /// </summary>
        public virtual void Initialise()
        {
            // Verifications

            InitialiserMatriceDepuisEntree(); // _TableauPabs, _TableauPerformance

            verifierEntree();

            new Outils_Prepro_Generateur().Create_Matrices_Pac_air_exterieur_eau_Ecs(Donnees.Name, (int)StatutDonnee, (int)StatutValPivot, Val_Pabs, Val_EerOuCop, _COP_util_max, _TableauPabs, _TableauPerformance, _TableauCOR, ref _TableauGenereValTempAmont, ref _TableauGenereValTempAval, ref _TableauGenereMatricePerformances, ref _TableauGenereMatricePuissanceAbsorbeePleineCharge, ChoixTempAval, ChoixTempAmont);

            // Calculs grandeurs 
            Pn_Gen_Ecs = _ValPabsAjuste * 1000.0 * _ValCopOuEerAjuste;
        }

        public virtual void Termine(object sender, EventArgs e)
        {

        }

    }
}
