using System;
using System.Collections.Generic;
using System.Linq;
using RE2020.Extensions;
using static CSTB.Maths.Maths;
using COMETH.Moteur;

namespace RE2020.Entree.Gen.Obridex_Pkom4.ElementsBase
{
    /// <summary>
    /// Elements base de pkom3 Chauffage et Froid definit une partie commune aux moteurs de pac de chauffage et de froid.
    /// Comprends:
    /// (1)Variables
    /// (2)Matrices pivot
    /// (3)Interface IMoteur_Generateur_Thermo
    /// (4)Methode RunPacChFr commune aux services de chauffage et de froid +Methode d'interpollation utilisée par RunPacChFr
    /// </summary>
    abstract class T5_Obridex_Pkom4_Chauffage_Froid : T5_Obridex_Pkom4_Base
    {
        #region Attributs
        protected double dCOP_LR;
        protected double dPauxChFr;
        #endregion

        public T5_Obridex_Pkom4_Chauffage_Froid() : base()
        {
        }


        #region Criteres d'états de l'emetteur
        /// <summary>
        /// Statut de la caracterisation du fonctionnement en charge partielle de l'unité extérieure,
        ///Correspond à la variable Ba de la méthode Ba de RE2012
        /// </summary>
        public E_Valeur_Declaree_Defaut Statut_Fonct_Part { get; set; }
        /// <summary>
        /// correspond à la variable Bb de la méthode Ba de RE2012
        /// </summary>
        public E_Valeur_Certifie_Justifiee_Defaut Statut_Fonctionnement_Continu { get; set; }
        /// <summary>
        /// Emetteur aval fixe pour ce moteur
        /// </summary>
        public RE2020.Extensions.Enums.E_Emetteur Typo_Emetteur { get { return RE2020.Extensions.Enums.E_Emetteur.PlafondRayonnant; } set { } }
        /// <summary>
        /// Défini le type de PAC multi-ou mono split
        /// </summary>
        public E_Fonctionnement_Compresseur Fonctionnement_Compresseur { get; set; }
        /// <summary>
        /// Indique si l'utilisateur a activé les plages de validité des pac de froid ou non
        /// </summary>
        public EnumLimTheta LimTheta { get; set; }
        /// <summary>
        /// Temperature aval maximale pour les PAC de chaud
        /// </summary>
        public double Theta_Max_Av { get; set; }

        /// <summary>
        /// Temperature amont minimale pour les PAC de chaud
        /// </summary>
        public double Theta_Min_Am { get; set; }
        /// <summary>
        /// Temperature aval minimale pour les PAC de froid
        /// </summary>
        public double Theta_Min_Av { get; set; }
        /// <summary>
        /// Temperature amont maximale pour les PAC de froid
        /// </summary>
        public double Theta_Max_Am { get; set; }
        /// <summary>
        /// Enumerateur Keyworld indiquant si la pac fonctionne hors des limites de temperature
        /// </summary>
        internal enum EnumLimTheta
        {
            PasDeLimite = 0,
            LimiteUneOuAutreTemperatureSource = 1,
            LimiteUneEtAutreTemperatureSource = 2
        }

        #region LRContms
        /// <summary>
        /// LRcontmin valeur forfaitaire/ valeur mesurée justifiée ou certifiée et utilisable pour les calculs
        /// </summary>
        public double LRContminInitial { get; set; }
        /// <summary>
        /// Valeur ajustée mais en initialisant aussi une valeur de CcpLRContminAjuste qui pourra etre utilisée
        /// </summary>
        public double LRContminAjuste
        {
            // Reading either adjusted value initialises both. Statut_Fonct_Part,
            // Fonctionnement_Compresseur, Statut_Fonctionnement_Continu and the initial values
            // must be set before that first read.
            get {
                if (!_LRContminAjuste.HasValue) {
                    InitialiserValeurAjustee(out _LRContminAjuste, out _CcpLRcontminAjuste);
                }
                return _LRContminAjuste.Value;
            }
        }
        /// <summary>
        /// CcpLRContmin valeur forfaitaire/ valeur mesurée justifiée ou certifiée et utilisable pour les calcul
        /// </summary>
        public double CcpLRContminInitial { get; set; }
        /// <summary>
        /// Valeur ajustée mais en initialisant aussi une valeur de LRContminAjuste qui pourra etre utilisée
        /// </summary>
        public double CcpLRContminAjuste
        {
            get
            {
                if (!_CcpLRcontminAjuste.HasValue)
                {
                    InitialiserValeurAjustee(out _LRContminAjuste, out _CcpLRcontminAjuste);
                }
                return _CcpLRcontminAjuste.Value;
            }
        }
        /// <summary>
        /// Ne pas changer cette valeur.Attention aux references a d'autre devoir de conception
        /// </summary>
        private const double _Deq = 0.5;
        /// <summary>
        /// Initialise publiquement LRContminAjuste et CcpLRContminAjuste une fois
        /// </summary>
        /// <param name="opLRContminAjuste"></param>
        /// <param name="opCcpLRContminAjuste"></param>
        private void InitialiserValeurAjustee(out double? opLRContminAjuste, out double? opCcpLRContminAjuste)
        {
            // Example for a declared monosplit with initial values 0.3 and 0.95: measured gives
            // 0.35 and 0.855, and certified keeps 0.3 and 0.95. Forfaitaire gives 0.4 and 1, while
            // no declared value or multisplit gives 1 and 1. Unlisted statuses throw on the first
            // read.
            switch (Statut_Fonct_Part) {
                case E_Valeur_Declaree_Defaut.Pas_De_Valeur_Declaree_Defaut:
                    opLRContminAjuste = 1;
                    opCcpLRContminAjuste = 1;
                    break;
                case E_Valeur_Declaree_Defaut.Valeur_Declaree:
                    switch (Fonctionnement_Compresseur) {

                        case E_Fonctionnement_Compresseur.Multisplit:
                            opLRContminAjuste = 1;
                            opCcpLRContminAjuste = 1;
                            break;
                        case E_Fonctionnement_Compresseur.Monosplit:
                            switch (Statut_Fonctionnement_Continu) {
                                case E_Valeur_Certifie_Justifiee_Defaut.Valeur_Certifie_NF_VP:
                                    opLRContminAjuste = LRContminInitial; 
                                    opCcpLRContminAjuste = CcpLRContminInitial;
                                    break;
                                case E_Valeur_Certifie_Justifiee_Defaut.Valeur_Mesuree_Justifiee_Hors_NF_VP:
                                    opLRContminAjuste = LRContminInitial + 0.05;
                                    opCcpLRContminAjuste = CcpLRContminInitial * 0.9;
                                    break;
                                case E_Valeur_Certifie_Justifiee_Defaut.Valeur_Forfaitaire:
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
        private double? _LRContminAjuste;
        private double? _CcpLRcontminAjuste;
        #endregion
        #endregion

        /// <summary>
        /// Shared heating and cooling step. Demand is divided by Rdim and results are multiplied
        /// back; ClasseDonnees always returns 1 for Rdim, so the factor is neutral. Theta_amont
        /// must already be set for the hour.
        /// </summary>
        protected double RunPacChFr(double ipQreq, double ipTheta_aval, double ipRat_puiDispo)
        {
            double lQfou = 0;
            dCOP_LR = 0;
            dPauxChFr = 0;
            double lLoad, lChargeCalc, lEERMaxAmontAval, QRech, MBA, MBR, lMBR, QTFF, lTauxCharge;
            // Modif 23/01/2012 RBANI-8TMCBK : permet que le diviseur par 0 ne soit pas garanti
            double lQchargeCalc = ipQreq / this.Donnees.Rdim;
            bool lService = DeterminerPacEstSolliciteeEtFonctionnelle(ipRat_puiDispo, lQchargeCalc, ipTheta_aval, Theta_amont);
            if (lService)
            {
                double lPerf_avant_perf_max = interpolerDepuisMatriceAvalAmont(_TableauGenereMatricePerformances, Theta_amont, ipTheta_aval);
                double lPabsoluePleinechargeAvantPerfMax = interpolerDepuisMatriceAvalAmont(_TableauGenereMatricePuissanceAbsorbeePleineCharge, Theta_amont, ipTheta_aval);
                // Maximum deliverable power is interpolated performance × full-load absorbed
                // power, e.g. 3 × 2000 W = 6000 W.
                lEERMaxAmontAval = lPerf_avant_perf_max * lPabsoluePleinechargeAvantPerfMax;
                // Load is capped by the available share, e.g. 4000 W demand with ratio 0.5 against
                // 6000 W gives 3000 W, leaving 1000 W unmet.
                lLoad = System.Math.Min(lQchargeCalc, lEERMaxAmontAval * ipRat_puiDispo); 
                lChargeCalc = lQchargeCalc - lLoad;
                // Threshold between continuous and cycling operation, e.g. 0.4 × 6000 = 2400 W.
                QRech = this.LRContminAjuste * lEERMaxAmontAval;
                lTauxCharge = lLoad / lEERMaxAmontAval;
                double lBA = lLoad / QRech;
                dPauxChFr = ipRat_puiDispo * Paux_Commune;
                double lPabs_Auxval = lPabsoluePleinechargeAvantPerfMax - dPauxChFr;
                // With no auxiliary power this reduces to CcpLRContminAjuste.
                double lPairmaxChFr = this.LRContminAjuste * lPabs_Auxval * CcpLRContminAjuste / (LRContminAjuste * lPabsoluePleinechargeAvantPerfMax - CcpLRContminAjuste * dPauxChFr);
                double lEERmaxChFr = lEERMaxAmontAval / lPabs_Auxval;
                double lPabs_cyc = lEERmaxChFr * lPairmaxChFr;
                // Modif 06/02/2012 : Introduction du mode On/Off
                if ((this.Statut_Fonct_Part == E_Valeur_Declaree_Defaut.Valeur_Declaree) && (this.Fonctionnement_Compresseur == E_Fonctionnement_Compresseur.Monosplit) && lLoad >= QRech)
                {
                    // Modif 31/01/2012 BV0TFJ : Statut de fonctionnement continu
                    double lPabs_LR = lEERmaxChFr * (1.0 + (lPairmaxChFr - 1.0) * ((1.0 - lTauxCharge) / (1.0 - this.LRContminAjuste)));
                    MBA = lLoad / lPabs_LR;
                    MBR = 0.0;
                }
                else
                {
                    // Modif 31/01/2012 BV0TFJ : Statut de fonctionnement continu
                    double lQlimTMensuelle = QRech / lPabs_cyc;
                    // Equals lQlimTMensuelle × lTauxCharge / LRContminAjuste.
                    MBR = lQlimTMensuelle * (1.0 - (this.LRContminAjuste - lTauxCharge) / this.LRContminAjuste);
                    // Typo_Emetteur is fixed to PlafondRayonnant, so this reads 2. An emitter
                    // missing from the table would throw KeyNotFoundException.
                    double Rsoutirage = _listeCorrespondanceTypoEmetteurDfou0[Typo_Emetteur];
                    // The term peaks at lBA 0.5: 0.5 × 0.5 × 0.5 / 2 = 0.0625 × lQlimTMensuelle.
                    MBA = lQlimTMensuelle * (_Deq * lBA * (1 - lBA) / Rsoutirage);
                }

                lMBR = MBR + dPauxChFr + MBA; //Modif 06/02/2012 RBANI-8TALFJ : Improve calcul COP avec mode on-off
                dCOP_LR = lLoad / lMBR;
            }
            else
            {
                // Idle hour: nothing is delivered and the whole demand is reported as unmet.
                dCOP_LR = 0;
                lTauxCharge = 0;
                dPauxChFr = ipRat_puiDispo * Paux_Commune;
                lMBR = dPauxChFr;
                lLoad = 0;
                lChargeCalc = lQchargeCalc;
                MBR = 0; MBA = 0; QRech = 0;
            }
            // En mode charge partielle on considere des consommations auxiliaires 
            Phi_vc = 0;
            Q_cons = lMBR * this.Donnees.Rdim;
            QTFF = lLoad * this.Donnees.Rdim;
            Q_fou = QTFF;
            Taux_Charge = lTauxCharge;
            Qrest = lChargeCalc * this.Donnees.Rdim; // Attention on se cale sur les besoins evetuellement triages
            // rejet sur l'amont du generateur
            if (this is IMoteur_Service_Refroidissement)
            {
                Phi_Rejet = this.Donnees.Rdim * Math.Max(0, MBR + MBA + lLoad);
            }
            else
            {
                Phi_Rejet = this.Donnees.Rdim * Math.Min(0, MBR + MBA - lLoad);
            }
            //Modif 25/01/2012 B2C22B : Version 1.0.1.1, variant multizone : Modif de la puissance max
            Pmax = Q_fou;
            Qprelec = 0;
            Waux_Pro = 0;
            lQfou = QTFF;

            return lQfou;
        }
        /// <summary>
        /// Emitter factor used as Rsoutirage in the cycling term.
        /// </summary>
        Dictionary<RE2020.Extensions.Enums.E_Emetteur, double> _listeCorrespondanceTypoEmetteurDfou0 = new Dictionary<RE2020.Extensions.Enums.E_Emetteur, double>()
        {
            { RE2020.Extensions.Enums.E_Emetteur.PlancherChauffant, 32 },
            { RE2020.Extensions.Enums.E_Emetteur.Classique_Radiateur_BasseTemperature, 19 },
            { RE2020.Extensions.Enums.E_Emetteur.Ventilo_Convecteur, 6 },
            { RE2020.Extensions.Enums.E_Emetteur.PlafondRayonnant, 2 }
        };
        #region Methodes privées
        /// <summary>
        /// Detemine si la pac sur un pdt fonctionne en mode nominal ou avec un mode de securité.
        /// Valable aussi bien pour la verision chauffage que refroiddiessment
        /// </summary>
        /// <param name="ipRat_puiDispo"></param>
        /// <param name="ipQreq_act"></param>
        /// <param name="ipTheta_aval"></param>
        /// <param name="ipThetaAmont"></param>
        /// <returns></returns>
        private bool DeterminerPacEstSolliciteeEtFonctionnelle(double ipRat_puiDispo, double ipQreq_act, double ipTheta_aval, double ipThetaAmont)
        {
            bool lResultat;
            // A zero demand or zero available ratio switches the machine off before any
            // temperature check.
            if (ipQreq_act != 0 && ipRat_puiDispo != 0)
            {
                if (this is IMoteur_Service_Refroidissement)
                {
                    // "Une ou autre" stops the machine when either limit is crossed; "une et
                    // autre" only when both are; PasDeLimite never stops it. For cooling the
                    // limits are upstream above Theta_Max_Am and downstream below Theta_Min_Av.
                    switch (LimTheta)
                    {
                        case EnumLimTheta.LimiteUneOuAutreTemperatureSource:
                            if (ipThetaAmont > Theta_Max_Am || ipTheta_aval < Theta_Min_Av)
                            {
                                lResultat = false;
                            }
                            else
                            {
                                lResultat = true;
                            }
                            break;
                        case EnumLimTheta.LimiteUneEtAutreTemperatureSource:
                            if (ipThetaAmont > Theta_Max_Am && ipTheta_aval < Theta_Min_Av)
                            {
                                lResultat = false;
                            }
                            else
                            {
                                lResultat = true;
                            }
                            break;
                        default:
                            lResultat = true;
                            break;
                    }
                }
                else // Cas chauffage classique
                {
                    // For heating the limits are upstream below Theta_Min_Am and downstream above
                    // Theta_Max_Av.
                    switch (LimTheta)
                    {
                        case EnumLimTheta.LimiteUneOuAutreTemperatureSource:
                            if (ipThetaAmont < Theta_Min_Am || ipTheta_aval > Theta_Max_Av)
                            {
                                lResultat = false;
                            }
                            else
                            {
                                lResultat = true;
                            }
                            break;
                        case EnumLimTheta.LimiteUneEtAutreTemperatureSource:
                            if (ipThetaAmont < Theta_Min_Am && ipTheta_aval > Theta_Max_Av)
                            {
                                lResultat = false;
                            }
                            else
                            {
                                lResultat = true;
                            }
                            break;
                        default:
                            lResultat = true;
                            break;
                    }
                }
            }
            else
            {
                lResultat = false;
            }
            return lResultat;
        }
        #endregion
    }
}
