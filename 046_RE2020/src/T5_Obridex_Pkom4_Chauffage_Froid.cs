/*
 * Computes one time step of heat pump operation shared by heating and cooling. The method checks
 * whether the pump is both called and within its temperature limits, interpolates full-load COP
 * and absorbed power at the actual temperatures, and caps delivery by demand and available power.
 * It then prices part load either along the continuous-modulation curve or with a cycling penalty.
 * Results are written to the base-class outputs, and the sign of the rejected heat depends on
 * whether the instance also implements the cooling interface. The minimum continuous load and its
 * coefficient are derived lazily from their statuses.
 */
using System;
using System.Collections.Generic;

namespace RE2020
{
    /// <summary>
    /// Greffon client PAC air extérieur, ventilation évaporateur compresseur inverter ou on-off
    /// 
    /// </summary>
    internal abstract class T5_Obridex_Pkom4_Chauffage_Froid : T5_Obridex_Pkom4_Base
    {

        /// <summary>
        /// Part-load COP and auxiliary power of the last step. Both are reset to 0 at the start of
        /// every call.
        /// </summary>
        protected double dCOP_LR, dPauxChFr;

        public T5_Obridex_Pkom4_Chauffage_Froid() 
        {}

        protected double RunPacChFr(double ipQreq, double ipTheta_aval, double ipRat_puiDispo)
        {
            double dTaux_Charge;
 
            dCOP_LR = dPauxChFr = 0;

            double dTemp11, dTemp12, dTemp13;




            double dQreq_act =  ipQreq / this.Donnees.Rdim;
            double dQf_FR;
            double dQf_FR_PLR;
            
            // When the pump is not called or is out of its limits, only auxiliaries are counted.
            if (this.DeterminerPacEstSolliciteeEtFonctionnelle(ipRat_puiDispo, dQreq_act, ipTheta_aval, this.Theta_amont))
            {
                double dCOP_util = this.interpolerDepuisMatriceAvalAmont(this._TableauGenereMatricePerformances, this.Theta_amont, ipTheta_aval);

                double dPabs_util = this.interpolerDepuisMatriceAvalAmont(this._TableauGenereMatricePuissanceAbsorbeePleineCharge, this.Theta_amont, ipTheta_aval);

                // Full-load capacity. For example, a COP of 3 and an absorbed power of 2 give 6.
                dQf_FR = dCOP_util * dPabs_util ;

                // Delivered heat is the demand capped by capacity times the available-power ratio.
                // With a demand of 3 and a ratio of 1, it is 3.
                dQf_FR_PLR = Math.Min(dQreq_act, (dQf_FR * ipRat_puiDispo));

                // The remaining demand is what the pump could not cover, and it becomes Qrest.
                dQreq_act = dQreq_act - dQf_FR_PLR;
                double dQ_LRContTemp = dQf_FR * this.LRContminAjuste;

                // The load ratio, 3 / 6 = 0.5 in the example.
                dTaux_Charge =  dQf_FR_PLR / dQf_FR;
                // Load relative to the minimum continuous load. With the default LRContmin of 1
                // this is 3 / 6 = 0.5.
                double dQf_LR = dQf_FR_PLR / dQ_LRContTemp;

                dPauxChFr = ipRat_puiDispo * this.Paux_Commune;

                double dPabs_LR = dPabs_util - dPauxChFr;
                // dTemp4 is the full-load ratio of capacity to compressor-only power. dTemp5 is
                // that ratio corrected by dTemp3 and applies at the minimum continuous load. With
                // Paux_Commune = 0 and both adjusted values at 1, dTemp3 = 1 and dTemp5 = dTemp4 =
                // 3.
                double dTemp1 = this.LRContminAjuste * dPabs_LR * this.CcpLRContminAjuste;
                double dTemp2 = (this.LRContminAjuste * dPabs_util - this.CcpLRContminAjuste * dPauxChFr);
                double dTemp3 = dTemp1/ dTemp2;
                double dTemp4 = dQf_FR / dPabs_LR;
                double dTemp5 = dTemp4 * dTemp3;

                if (this.Statut_Fonct_Part == E_Valeur_Declaree_Defaut.Valeur_Declaree
                    && this.Fonctionnement_Compresseur == E_Fonctionnement_Compresseur.Fonctionnement_mode_continu_compresseur
                    && dQf_FR_PLR >= dQ_LRContTemp) //equation 18 et 19
                {
                    // The efficiency moves linearly from dTemp4 at full load to dTemp5 at the
                    // minimum continuous load. Compressor power is then the delivered heat divided
                    // by that efficiency.
                    double dTemp6 = dTemp4 * (1.0 + (dTemp3 - 1.0) * ((1.0 - dTaux_Charge) / (1.0 - this.LRContminAjuste)));
                    
                    dTemp12 = dQf_FR_PLR / dTemp6;

                    dTemp13 = 0;
                }
                else
                {
                    // Compressor power at the minimum continuous load, which is 6 / 3 = 2 in the
                    // example.
                    double dTemppc = dQ_LRContTemp / dTemp5;
                    
                    // This equals dTemppc × load ratio / LRContmin, which is 2 × 0.5 / 1 = 1 in
                    // the example.
                    dTemp12 = dTemppc * (1.0 - (this.LRContminAjuste - dTaux_Charge) / this.LRContminAjuste);

                    double dTypeEmetteur = this._listeCorrespondanceTypoEmetteurDfou0[this.Typo_Emetteur];

                    // The cycling penalty Deq × x(1−x) / Dfou0 is zero at x = 0 or x = 1 and
                    // largest at x = 0.5. In the example it is 2 × 0.5 × 0.5 × 0.5 / 2 = 0.125.
                    dTemp13 = dTemppc * (Deq * dQf_LR * (1 - dQf_LR) / dTypeEmetteur);
                }

                // Total consumption is compressor power plus auxiliaries plus the penalty, 1.125
                // in the example, which gives a part-load COP of 3 / 1.125 ≈ 2.67.
                dTemp11 = dTemp12 + dPauxChFr + dTemp13; 

                dCOP_LR = dQf_FR_PLR / dTemp11;
            }
            else
            {

                dCOP_LR = 0;
                dTaux_Charge = 0;

                dPauxChFr = ipRat_puiDispo * this.Paux_Commune;

                // Auxiliaries still consume in proportion to the available-power ratio even when
                // no heat is delivered.
                dTemp11 = dPauxChFr; //PauxChFr

                dQf_FR_PLR = 0;
                dTemp12 = 0;
                dTemp13 = 0;

            }

            this.Phi_vc = 0;
            this.Q_cons = dTemp11 * this.Donnees.Rdim;
            double dQ_fou = dQf_FR_PLR * this.Donnees.Rdim;
            this.Q_fou = dQ_fou;
            this.Taux_Charge = dTaux_Charge;

            // In the branch where the pump is not called or is out of its limits, this is the full
            // demand.
            this.Qrest = dQreq_act * this.Donnees.Rdim;

            // In cooling the delivered flow is added and only zero or positive results are kept;
            // in heating it is subtracted and only zero or negative results are kept.
            if (this is IMoteur_Service_Refroidissement)
            {
                this.Phi_Rejet = this.Donnees.Rdim * Math.Max(0, dTemp12 + dTemp13 + dQf_FR_PLR);//(IMoteur_Service_Refroidissement)
            }
            else
            {
                // For the heating example this gives min(0, 1 + 0.125 − 3) = −1.875.
                this.Phi_Rejet = this.Donnees.Rdim * Math.Min(0, dTemp12 + dTemp13 - dQf_FR_PLR);//(IMoteur_Service_Chauffage)
            }

            // The maximum power is set to the heat delivered in this step.
            this.Pmax = this.Q_fou;
            this.Qprelec = 0;
            this.Waux_Pro = 0;

            return dQ_fou;
        }

        public E_Valeur_Declaree_Defaut Statut_Fonct_Part { get; set; }
        public E_Valeur_Certifie_Justifiee_Defaut Statut_Fonctionnement_Continu { get; set; }

        public EnumLimTheta LimTheta { get; set; }
        public double Theta_Max_Av { get; set; }
        public double Theta_Min_Am { get; set; }
        public double Theta_Min_Av { get; set; }
        public double Theta_Max_Am { get; set; }
        public double LRContminInitial { get; set; }

        private double? _LRContminAjuste = null;
        /// <summary>
        /// Both adjusted values are computed together on the first read of either one, then cached.
        /// Later status changes are ignored.
        /// </summary>
        public double LRContminAjuste
        {
            get
            {
                if (!this._LRContminAjuste.HasValue)
                {
                    this.InitialiserValeurAjustee(out this._LRContminAjuste, out this._CcpLRcontminAjuste);
                }
                return this._LRContminAjuste.Value;
            }
        }
        public double CcpLRContminInitial { get; set; }
        private double? _CcpLRcontminAjuste = null;
        public double CcpLRContminAjuste
        {
            get
            {
                if (!this._CcpLRcontminAjuste.HasValue)
                {
                    this.InitialiserValeurAjustee(out this._LRContminAjuste, out this._CcpLRcontminAjuste);
                }
                return this._CcpLRcontminAjuste.Value;
            }
        }


        /// <summary>
        /// Defaults, or cycling operation, give 1 and 1. For a declared continuous compressor the
        /// values come from its own status.
        /// </summary>
        private void InitialiserValeurAjustee(out double? opLRContminAjuste, out double? opCcpLRContminAjuste)
        {
	        switch (this.Statut_Fonct_Part)
            {
                case E_Valeur_Declaree_Defaut.Valeur_Par_Defaut:
                    opLRContminAjuste = 1;
                    opCcpLRContminAjuste = 1;
                    return ;

                case E_Valeur_Declaree_Defaut.Valeur_Declaree:
                    switch (this.Fonctionnement_Compresseur)
                    {
                        case E_Fonctionnement_Compresseur.Fonctionnement_mode_continu_compresseur:
                            switch (this.Statut_Fonctionnement_Continu)
                            {
                                case E_Valeur_Certifie_Justifiee_Defaut.Valeur_Certifiee:
                                    opLRContminAjuste = this.LRContminInitial;
                                    opCcpLRContminAjuste = this.CcpLRContminInitial;
                                    return;

                                case E_Valeur_Certifie_Justifiee_Defaut.Valeur_Justifiee:
                                    // A justified value is penalised. For example, 0.3 and 1.0
                                    // become 0.35 and 0.9.
                                    opLRContminAjuste = this.LRContminInitial + 0.05;
                                    opCcpLRContminAjuste = this.CcpLRContminInitial * 0.9;
                                    return;

                                case E_Valeur_Certifie_Justifiee_Defaut.Valeur_Par_Defaut:
                                    opLRContminAjuste = 0.4;
                                    opCcpLRContminAjuste = 1;
                                    return ;

                                default:
                                    throw new Exception("Valeur de Statut_Fonctionnement_Continu non prise en charge");
                            }

                        case E_Fonctionnement_Compresseur.Fonctionnement_cycle_marche_arret_compresseur:
                            opLRContminAjuste = 1;
                            opCcpLRContminAjuste = 1; return;

                        default:
                            throw new Exception("Valeur de Fonctionnement_Compresseur non prise en charge");
                    }


                default:
                    throw new Exception("Valeur de Statut_Fonct_Part non prise en charge");
            }
        }

        /// <summary>
        /// The emitter type is always the air-system type and its setter discards the value, so
        /// Dfou0 is always 2 here.
        /// </summary>
        public E_Emetteur Typo_Emetteur { get { return E_Emetteur.systemes_a_air; } set { } }

        public E_Fonctionnement_Compresseur Fonctionnement_Compresseur { get; set; }


        /// <summary>
        /// A zero demand or a zero available-power ratio always gives false. Otherwise the limits
        /// on upstream and downstream temperature apply, with opposite directions for cooling and
        /// heating.
        /// </summary>
        private bool DeterminerPacEstSolliciteeEtFonctionnelle(double ipRat_puiDispo, double ipQreq_act, double ipTheta_aval, double ipThetaAmont)
        {
            if (ipQreq_act == 0 || ipRat_puiDispo == 0)
            {
                return false;
            }

            if (this is IMoteur_Service_Refroidissement)
            {
                switch (this.LimTheta)
                {
                    // The pump stops if either temperature is out of range.
                    case EnumLimTheta.LimiteUneOuAutreTemperatureSource:
                        return !(ipThetaAmont > this.Theta_Max_Am || ipTheta_aval < this.Theta_Min_Av);

                    // The pump stops only if both temperatures are out of range at once.
                    case EnumLimTheta.LimiteUneEtAutreTemperatureSource:
                        return !(ipThetaAmont > this.Theta_Max_Am && ipTheta_aval < this.Theta_Min_Av);

                    default:
                        return true;
                }
            }

            switch (this.LimTheta)
            {
                case EnumLimTheta.LimiteUneOuAutreTemperatureSource:
                    return !(ipThetaAmont < this.Theta_Min_Am || ipTheta_aval > this.Theta_Max_Av);

                case EnumLimTheta.LimiteUneEtAutreTemperatureSource:
                    return !(ipThetaAmont < this.Theta_Min_Am && ipTheta_aval > this.Theta_Max_Av);

                default:
                    return true;
            }
        }

        internal enum EnumLimTheta
        {
            PasDeLimite = 0,
            LimiteUneOuAutreTemperatureSource = 1,
            LimiteUneEtAutreTemperatureSource = 2,
        }

        /// <summary>
        /// Maps each emitter type to the Dfou0 divisor of the cycling penalty. A higher value gives
        /// a smaller penalty.
        /// </summary>
        private Dictionary<E_Emetteur, double> _listeCorrespondanceTypoEmetteurDfou0 = new Dictionary<E_Emetteur, double>()
        { {E_Emetteur.Plancher_et_plafond_chauffant_ou_rafraichissant_integres_au_bati_inertie_forte, 32}
        , {E_Emetteur.Radiateurs_et_plafonds_chauffants_ou_rafraichissant_d_inertie_moyenne         , 19}
        , {E_Emetteur.VCV_plafonds_chauffants_ou_rafraichissant_d_inertie_faible                    , 6 }
        , {E_Emetteur.systemes_a_air                                                                , 2 }
        };


        /// <summary>
        /// The weight of the cycling penalty term.
        /// </summary>
        private const double Deq = 0.5;
    }
}
