/*
 * Shared calculation core for heat pumps that serve either heating or cooling; which one depends
 * on whether the instance implements IMoteur_Service_Refroidissement. RunPacChFr_aerothermie
 * serves one service at a time. It checks the temperature limits, interpolates COP and full-load
 * absorbed power, then splits consumption into compressor, auxiliary and on/off cycling terms.
 * RunPac_recuperation serves cold and hot demand together in recovery mode, then updates the other
 * service's aerothermal load and consumption. Both read the minimum-load values derived from the
 * status properties and write inherited outputs such as Q_cons, Taux_Charge and Qrest, which
 * callers must read right after each run.
 */
using System;
using System.Collections.Generic;
using RT2012.Extensions;

namespace T5_ALDENEX_PAC_NRP.interne.elementbase
{
    abstract class GenPacBaseChFr : GenPacBase
    {
        public GenPacBaseChFr()
            : base()
        { }

        #region constantes
        /// <summary>
        /// Part-load COP of the last aerothermal run, delivered over consumed; reset to 0 at the
        /// start of each run and left at 0 when the pump is stopped.
        /// </summary>
        protected double dCOP_LR;
        /// <summary>
        /// Auxiliary power of the last aerothermal run: available-power ratio times Paux_Commune,
        /// charged whether or not the pump runs.
        /// </summary>
        protected double dPauxChFr;
        /// <summary>
        /// Fraction of absorbed power subtracted from hot-side capacity to get cold-side capacity
        /// in recovery mode; e.g. Pth 10000 and Pabs 3000 give 10000 − 0.6 × 3000 = 8200 of cold.
        /// </summary>
        protected const double Ret_gnr = 0.6;
        /// <summary>
        /// Cold output produced by recovery when the instance serves heating; reset to 0 at each
        /// recovery run and used there to split consumption between services.
        /// </summary>
        protected double dPfou_Fr;
        #endregion
        #region Variables par saisie

        #region Limitations de fonctionnement en température
        /// <summary>
        /// How the source temperature limits stop the pump: no limit, stop when either temperature
        /// is out of range, or stop only when both are.
        /// </summary>
        internal enum EnumLimTheta
        {
            PasDeLimite = 0,
            LimiteUneOuAutreTemperatureSource = 1,
            LimiteUneEtAutreTemperatureSource = 2,
        }
        public EnumLimTheta LimTheta
        {
            set;
            get;
        }
        /// <summary>
        /// Heating checks Theta_Min_Am and Theta_Max_Av; cooling checks Theta_Max_Am and
        /// Theta_Min_Av; the other pair is ignored.
        /// </summary>
        public double Theta_Max_Av
        {
            set;
            get;
        }
        public double Theta_Min_Am
        {
            set;
            get;
        }
        public double Theta_Min_Av
        {
            set;
            get;
        }
        public double Theta_Max_Am
        {
            set;
            get;
        }

        #endregion

        #region Charge minimale
        /// <summary>
        /// Declared minimum continuous load ratio; it reaches the calculations through
        /// LRContminAjuste, and only when the status is Declare with a continuous compressor that
        /// is certified or justified.
        /// </summary>
        public double LRContminInitial
        { set; get; }
        /// <summary>
        /// Null until the first read of LRContminAjuste or CcpLRContminAjuste; both caches are
        /// filled together on that read and nothing here clears them, so status and initial values
        /// must be set before either is read.
        /// </summary>
        private double? _LRContminAjuste = null;
        public double LRContminAjuste
        {
            get
            {
                if (_LRContminAjuste == null)
                    initialiserValeurAjustee(out _LRContminAjuste, out _CcpLRcontminAjuste); //On recalcul les variables
                return _LRContminAjuste.Value;
            }
        }
        public double CcpLRContminInitial
        { set; get; }
        private double? _CcpLRcontminAjuste = null;
        public double CcpLRContminAjuste
        {
            get
            {
                if (_CcpLRcontminAjuste == null)
                    initialiserValeurAjustee(out _LRContminAjuste, out _CcpLRcontminAjuste); //On recalcul les variables
                return _CcpLRcontminAjuste.Value;
            }
        }

        #region sous-fonction méthode d'ajustement des variables
        /// <summary>
        /// Méthode d'ajustement en fonction du statut et du fonctionnement
        /// </summary>
        /// <param name="opLRContminAjuste"></param>
        /// <param name="opCcpLRContminAjuste"></param>
        private void initialiserValeurAjustee(out double? opLRContminAjuste, out double? opCcpLRContminAjuste)
        {
            // Default partial status or on/off cycling gives 1 and 1; declared continuous gives
            // the initial values if certified, ratio + 0.05 and coefficient × 0.9 if justified
            // (0.30 and 0.95 become 0.35 and 0.855), or 0.4 and 1 by default. Any other enum value
            // throws T5Exception.
            switch (Statut_Fonct_Part)
            {
                case EnumStatutFonctPart.ParDefaut:
                    opLRContminAjuste = 1d;
                    opCcpLRContminAjuste = 1d;
                    break;
                case EnumStatutFonctPart.Declare:
                    switch (Fonctionnement_Compresseur)
                    {
                        case (EnumFoncCompr.Continu):
                            switch (Statut_Fonctionnement_Continu)
                            {
                                case EnumStatutFonctContinu.Certifie:
                                    opLRContminAjuste = LRContminInitial;
                                    opCcpLRContminAjuste = CcpLRContminInitial;
                                    break;
                                case EnumStatutFonctContinu.Justifie:
                                    opLRContminAjuste = LRContminInitial + 0.05d;
                                    opCcpLRContminAjuste = CcpLRContminInitial * 0.9;
                                    break;
                                case EnumStatutFonctContinu.ParDefaut:
                                    opLRContminAjuste = 0.4;
                                    opCcpLRContminAjuste = 1;
                                    break;
                                default:
                                    throw new T5Exception("Valeur de Statut_Fonctionnement_Continu non prise en charge");
                            }
                            break;
                        case EnumFoncCompr.CycleMarcheArret:
                            opLRContminAjuste = 1d;
                            opCcpLRContminAjuste = 1d;
                            break;
                        default:
                            throw new T5Exception("Valeur de Fonctionnement_Compresseur non prise en charge");
                    }
                    break;
                default:
                    throw new T5Exception("Valeur de Statut_Fonct_Part non prise en charge");
            }
        }
        #endregion
        #endregion

        #region Statut
        internal enum EnumStatutFonctPart
        {
            ParDefaut = 0,
            Declare = 1,
        }
        public EnumStatutFonctPart Statut_Fonct_Part
        {
            get;
            set;
        }
        internal enum EnumStatutFonctContinu
        {
            Certifie = 0,
            Justifie = 1,
            ParDefaut = 2,
        }
        public EnumStatutFonctContinu Statut_Fonctionnement_Continu
        {
            set;
            get;
        }
        #endregion

        #region Emetteur
        internal enum EnumFoncCompr
        {
            Continu = 1, //Cette correspondance est juste par chance
            CycleMarcheArret = 2 //Cette correspondance est juste par chance
        }

        /// <summary>
        /// Inertia class of the emitter; each value keys _listeCorrespondanceTypoEmetteurDfou0, so
        /// a value outside the four listed, such as the default 0, makes the part-load lookup
        /// throw.
        /// </summary>
        public enum EnumTypoEmetteur
        {
            TypoInertieForte = 1,
            TypoInertieMoyenne = 2,
            TypoInertieLegere = 3,
            TypoInertieTresLegere = 4
        }


        /// <summary>
        /// Attention, cette propriété correspond à la classe d'inertie ...
        /// </summary>
        public EnumTypoEmetteur Typo_Emetteur
        {
            get;set;
        }

        /// <summary>
        /// En réalité il s'agit d'une variable interne mais pour simplifier les chose on la déclare ici
        /// </summary>
        private Dictionary<EnumTypoEmetteur, double> _listeCorrespondanceTypoEmetteurDfou0 = new Dictionary<EnumTypoEmetteur, double>()
        {
            {EnumTypoEmetteur.TypoInertieForte, 32},
            {EnumTypoEmetteur.TypoInertieMoyenne, 19},
            {EnumTypoEmetteur.TypoInertieLegere, 6},
            {EnumTypoEmetteur.TypoInertieTresLegere, 2},
        };

        public EnumFoncCompr Fonctionnement_Compresseur
        {
            get;
            set;
        }
        /// <summary>
        /// Constant numerator of the cycling-loss term dPac0 × _Deq × q × (1 − q) / Dfou0, where
        /// Dfou0 comes from the emitter table.
        /// </summary>
        private const double _Deq = 0.5;
        #endregion
        #endregion

        #region Fonction de calcul PAC
        /// <summary>
        /// Fixed pivot indices and table sizes handed to the base class for the upstream and
        /// downstream temperature tables.
        /// </summary>
        protected override int _indexPivotTam
        {
            get
            {
                return 1;
            }
        }
        protected override int _indexPivotTav
        {
            get
            {
                return 3;
            }
        }
        protected override int _tailleTableauIndiceTam
        {
            get
            {
                return 5;
            }
        }
        protected override int _tailleTableauIndiceTav
        {
            get
            {
                return 5;
            }
        }

        /// <summary>
        /// Returns false when there is no demand or no free capacity; otherwise LimTheta decides.
        /// Cooling stops when upstream exceeds Theta_Max_Am or downstream is below Theta_Min_Av;
        /// heating when upstream is below Theta_Min_Am or downstream exceeds Theta_Max_Av. With the
        /// "both" rule, heating with upstream −20 under a −15 minimum still runs if downstream is
        /// in range.
        /// </summary>
        private bool determinerPacEstSolliciteeEtFonctionnelleAerothermie(double ipRat_puiDispo, double ipQreq_act, double ipTheta_aval, double ipThetaAmont)
        {
            bool et_Res;

            if (ipQreq_act != 0 && ipRat_puiDispo != 0)
            {
                if (this is IMoteur_Service_Refroidissement)
                {
                    switch (LimTheta)
                    {
                        case EnumLimTheta.LimiteUneOuAutreTemperatureSource:
                            if (ipThetaAmont > Theta_Max_Am || ipTheta_aval < Theta_Min_Av)
                            {
                                return false;
                            }
                            else
                            {
                                return true;
                            }
                        case EnumLimTheta.LimiteUneEtAutreTemperatureSource:
                            if (ipThetaAmont > Theta_Max_Am && ipTheta_aval < Theta_Min_Av)
                            {
                                return false;
                            }
                            else
                            {
                                return true;
                            }
                        default:
                            //Par défaut on retourne true
                            return true;
                    }
                }
                else
                {
                    switch (LimTheta)
                    {
                        case EnumLimTheta.LimiteUneOuAutreTemperatureSource:
                            if (ipThetaAmont < Theta_Min_Am || ipTheta_aval > Theta_Max_Av)
                            {
                                return false;
                            }
                            else
                            {
                                return true;
                            }
                        case EnumLimTheta.LimiteUneEtAutreTemperatureSource:
                            if (ipThetaAmont < Theta_Min_Am && ipTheta_aval > Theta_Max_Av)
                            {
                                return false;
                            }
                            else
                            {
                                return true;
                            }
                        default:
                            //Par défaut on retourne true
                            return true;
                    }

                }
            }
            else
                et_Res = false;
            return et_Res;
        }

        /// <summary>
        /// Runs one hour of single-service operation for demand ipQreq with ipRat_puiDispo of
        /// capacity still free. Inputs are divided by Donnees.Rdim, computed per unit, then
        /// multiplied back by Rdim for the outputs. Throws T5Exception when calendar data is
        /// missing; returns the delivered power, also stored in Q_fou.
        /// </summary>
        protected double RunPacChFr_aerothermie(double ipQreq, double ipTheta_aval, double ipRat_puiDispo)
        {
            double dTaux_Chg = 0;
            dCOP_LR = 0;
            dPauxChFr = 0;
            if (_DonneesCalendrier == null)
            {
                throw new T5Exception("Données calendrier absentes");
            }
            double dQf;
            double dCOP;
            double dQfou;
            double dfou;
            double dPfou = 0;
            double dQcons;
            /* Calcul des puissances*******************************************************************/
            double dQrest;
            double dQreq_act = ipQreq / Donnees.Rdim;
            double dPac;
            if (determinerPacEstSolliciteeEtFonctionnelleAerothermie(ipRat_puiDispo, dQreq_act, ipTheta_aval, Theta_amont))
            {
                //Interpolation
                dCOP = interpolerDepuisMatriceAvalAmont(_TableauGenereMatricePerformances, Theta_amont, ipTheta_aval);
                // Interpolated at Theta_amont and ipTheta_aval in the tables built at
                // initialisation; full-load output is COP × absorbed power, and delivered output
                // is capped both by demand and by full-load output × ipRat_puiDispo.
                double dPabs = interpolerDepuisMatriceAvalAmont(_TableauGenereMatricePuissanceAbsorbeePleineCharge, Theta_amont, ipTheta_aval);
                dPfou = dCOP * dPabs;
                dQfou = Math.Min(dQreq_act, dPfou * ipRat_puiDispo);
                dQrest = dQreq_act - dQfou;
           
                // dC1 is the smallest output the compressor holds continuously. Example: minimum
                // ratio 0.4 and dPfou 10000 give dC1 4000; delivering 3000 gives load ratio 0.3
                // and dQf 0.75.
                double dC1 = LRContminAjuste * dPfou;
                dTaux_Chg = dQfou / dPfou;
                dQf = dQfou / dC1;
                dPauxChFr = ipRat_puiDispo * Paux_Commune;
                double dPfou0 = dPabs - dPauxChFr;
                // dC2 combines both adjusted minimum-load values with the auxiliary share of
                // absorbed power; when dPauxChFr is 0 it reduces to CcpLRContminAjuste. dGfou is
                // the output over absorbed power without auxiliaries.
                double dC2 = LRContminAjuste * dPfou0 * CcpLRContminAjuste / (LRContminAjuste * dPabs - CcpLRContminAjuste * dPauxChFr);
          
                double dGfou = dPfou / dPfou0;
                double dTauxmaxfou = dGfou * dC2;

                //Fonctionnement
                //Du modèle plc GenerateurECS_Froid --> GenerateurPACECS --> GenerateurPAC
                if (Statut_Fonct_Part == EnumStatutFonctPart.Declare && Fonctionnement_Compresseur == EnumFoncCompr.Continu && dQfou >= dC1)
                {
                    // Continuous modulation at or above dC1: the factor moves linearly from dGfou
                    // at full load to dGfou × dC2 at the minimum ratio. Example: dGfou 3, dC2 0.9,
                    // minimum 0.4, load 0.7 give 3 × (1 − 0.1 × 0.5) = 2.85, so dPac = dQfou /
                    // 2.85.
                    double dGfou1 = dGfou * (1.0 + (dC2 - 1.0) * ((1 - dTaux_Chg) / (1.0 - LRContminAjuste)));
                    dPac = dQfou / dGfou1;
                    dfou = 0;
                }
                else
                {
                    //Charge partielle
                    double dPac0 = dC1 / dTauxmaxfou;
                    // Below dC1 or in on/off mode, compressor power is dPac0 × load / minimum
                    // ratio, and cycling losses peak at dQf 0.5 and vanish at 0 or 1, divided by
                    // the emitter value (32 for strong inertia down to 2 for very light).
                    dPac = dPac0 * (1.0 - (LRContminAjuste - dTaux_Chg) / LRContminAjuste);
                    double dDeq = _listeCorrespondanceTypoEmetteurDfou0[Typo_Emetteur];
                    dfou = dPac0 * (_Deq * dQf * (1 - dQf) / dDeq);
                }
                // Total consumption adds auxiliaries to compressor and cycling terms; the
                // part-load COP is delivered output over this total.
                dQcons = dPac + dPauxChFr + dfou;

                //Calcul de COPLR
                dCOP_LR = dQfou / dQcons;
            }
            else
            {
                //PAC arrêtée
                dCOP_LR = 0;
                // Stopped pump: nothing delivered and the whole demand stays as remainder, but
                // auxiliaries are still consumed, so Q_cons is nonzero unless ipRat_puiDispo is 0.
                dTaux_Chg = 0; //Pour L119
                dPauxChFr = ipRat_puiDispo * Paux_Commune; //Pour L95
                dQcons = dPauxChFr; //Pour L134
                dQfou = 0; //Pour L134 et L164
                dQrest = dQreq_act;//Pour L134 et L167
                dPac = 0;
                dfou = 0; //Pour L134 et L168
            }

            //Calage des variables de sortie :
            Phi_vc = 0; //ligne 90
            Q_cons = dQcons * Donnees.Rdim; //ligne 94
            double dQf_PAC = dQfou * Donnees.Rdim;
            Q_fou = dQf_PAC;
            Taux_Charge = dTaux_Chg;//Variable demandée pour la ligne 119
            Qrest = dQrest * Donnees.Rdim; //ligne 167

            //Différenciation des variables de sortie suivants qu'on est en froid ou échange
            if (this is IMoteur_Service_Refroidissement)
            {
                // Math.Max with 0 keeps only positive values, so Phi_Rejet is never negative.
                Phi_Rejet = Donnees.Rdim * Math.Max(0, dPac + dfou + dQfou);
                // Pfou_pc_Fr is reached through the type name, so it is static and shared by all
                // instances; RunPac_recuperation divides the remaining cold demand by it.
                GenPacBase.Pfou_pc_Fr = dPfou;
            }
            else
            {
                // In heating the flux is capped at 0 from above, so Phi_Rejet is zero or negative;
                // e.g. dPac 1000, dfou 0 and dQfou 3000 give Rdim × −2000.
                Phi_Rejet = Donnees.Rdim * Math.Min(0, dPac + dfou - dQfou); //ligne 169 et 7
            }
            //Assignation des variables partagées par tous les données
            Pmax = dPfou; //Pour ligne 96
            Qprelec = 0; //ligne 174 - 0 par défaut
            Waux_Pro = 0; //ligne 177 - 0 par défaut

            return dQf_PAC;
        }
        /// <summary>
        /// Recovery mode: one compressor serves cold demand ipQreq_fr and hot demand ipQreq_chaud
        /// together. Hot capacity and absorbed power come from the recovery tables indexed by both
        /// downstream temperatures, and the service this instance implements decides which side is
        /// the main output. Afterwards it recomputes the other service's aerothermal load and
        /// consumption, so it depends on that service's aerothermal figures and on the shared
        /// GenPacBase values set earlier.
        /// </summary>
        protected double RunPac_recuperation(double ipQreq_fr, double ipTheta_aval_froid, double ipQreq_chaud, double ipTheta_aval_chaud, double ipRat_puiDispo)
        {
            /*--------------------------------Lignes L232 à L248 du modèle plc-------------------------------------------------*/
            double dQfou_Ecs_recup = 0;
            double dPth = 0;
            double dPabs = 0;
            dPfou_Fr = 0;
            if (_DonneesCalendrier == null)
            {
                throw new T5Exception("Données calendrier absentes");
            }
            /*---------------------------------Lignes L250 à L278 du modèle plc-------------------------------------------------*/
            double dred;
            double dQrest;
            double dGfouc;
            double dC1;
            double dPacc;
            double dC2;
            double dGfour;
            double dTauxmaxfour;
            double dOfourc;
            double dQfourc;
            double dQfou;
            double dTaux_Chg;
            double dPfour;
            double dfour;
            double dPaux;
            /*---------------------------------Lignes L279 à L296 du modèle plc-------------------------------------------------*/
            double dQreq_act_fr = ipQreq_fr / Donnees.Rdim;
            double dQreq_act_ch = ipQreq_chaud / Donnees.Rdim;
            // Works only when both demands are nonzero and the temperatures are within the fixed
            // recovery limits.
            if (determinerPacEstSolliciteeEtFonctionnelleRecuperation(dQreq_act_fr, ipTheta_aval_froid, dQreq_act_ch, ipTheta_aval_chaud)) //PAC Fonctionnelle
            {
                //------------------------Lignes L283 à L294 du modèle plc---------------------------------------------------
                dPth = interpolerDepuisMatriceAvalAmont_Recup(TableauPth_Recup, ipTheta_aval_froid, ipTheta_aval_chaud) * 1000;
                dPabs = interpolerDepuisMatriceAvalAmont_Recup(TableauPabs_Recup, ipTheta_aval_froid, ipTheta_aval_chaud) * 1000;
                double dQpth = Math.Min(dQreq_act_ch, dPth * ipRat_puiDispo);
                // dred is the fraction of hot capacity used; cold is limited to dQpth minus the
                // Ret_gnr share of absorbed power at that fraction. Example: dPth 10000, dPabs
                // 3000, hot demand 8000, ratio 1 give dred 0.8 and a cold cap of 8000 − 1440 =
                // 6560.
                dred = dQpth / dPth;
                if (this is IMoteur_Service_Refroidissement)
                {
                    // Cooling instance: cold capacity is dPth less Ret_gnr × dPabs, and recovered
                    // hot output is dPth × dGfouc, published in the static Qfou_ECS_recup.
                    // Continuing the example with cold demand 5000: dPfour 8200, dGfouc about
                    // 0.61, recovered hot about 6100.
                    dPfour = dPth - Ret_gnr * dPabs;
                    dQfourc = Math.Min(dQreq_act_fr, dQpth - Ret_gnr * dPabs * dred);
                    dGfouc = dQfourc / dPfour;
                    dQrest = dQreq_act_fr - dQfourc;

                    dC1 = LRContminAjuste * dPfour;
                    
                    dQfou_Ecs_recup = dPth * dGfouc;
                    GenPacBase.Qfou_ECS_recup = dQfou_Ecs_recup;
                    Qrest_act_ECS = dQreq_act_ch - dQfou_Ecs_recup;
                }
                else
                {
                    // Heating instance: capacity is dPth and the remainder is taken on the hot
                    // demand; the cold produced alongside goes to dPfou_Fr and is removed from the
                    // cold demand in Qrest_act_Fr.
                    dPfour = dPth;
                    dQfourc = Math.Min(Math.Min(dQreq_act_fr, dQpth - Ret_gnr * dPabs * dred), dQpth);
                    dGfouc = dQfourc / dPfour;
                    dQrest = dQreq_act_ch - dQfourc;

                    dC1 = LRContminAjuste * dPfour;
                    
                    dPfou_Fr = (dPth - Ret_gnr * dPabs) * dGfouc;
                    Qrest_act_Fr = dQreq_act_fr - dPfou_Fr;
                }
                // Here the load ratio is measured against dC1 and feeds the cycling-loss term;
                // auxiliaries scale with dGfouc rather than the available-power ratio.
                dTaux_Chg = dQfourc / dC1;

                dPaux = dGfouc * Paux_Commune;
                double dPfour0 = dPabs - dPaux;
                dC2 = LRContminAjuste * dPfour0 * CcpLRContminAjuste / (LRContminAjuste * dPabs - CcpLRContminAjuste * dPaux);
                /*------------------------------Lignes L305 à L324 du modèle plc---------------------------------------------------*/
                dGfour = dPfour / dPfour0;
                dTauxmaxfour = dGfour * dC2;

                // As in the aerothermal method, both Continu and reaching dC1 are required.
                if (Statut_Fonct_Part == EnumStatutFonctPart.Declare && (Fonctionnement_Compresseur == EnumFoncCompr.Continu && dQfourc >= dC1))
                {
                    // Same linear factor law as the aerothermal run, with dGfouc as the load
                    // fraction.
                    double dGfour1 = dGfour * (1.0 + (dC2 - 1.0) * ((1 - dGfouc) / (1.0 - LRContminAjuste)));
                    dPacc = dQfourc / dGfour1;
                    dfour = 0;
                }
                else
                {
                    //Charge partielle
                    double dPac0 = dC1 / dTauxmaxfour;
                    // Partial load: compressor power follows dred, the hot-side fraction, while
                    // cycling losses use dTaux_Chg; dOfourc then sums both without auxiliaries.
                    dPacc = dPac0 * (1.0 - (LRContminAjuste - dred) / LRContminAjuste);
                    double dDeq = _listeCorrespondanceTypoEmetteurDfou0[Typo_Emetteur];
                    dfour = dPac0 * (_Deq * dTaux_Chg * (1 - dTaux_Chg) / dDeq);
                }
                /*----------------------Lignes L329 à L355 du modèle plc---------------------------------------------------*/
                dOfourc = dPacc + dfour;

                dQfou = dQfourc;
            }
            else
            {
                /*----------------------Lignes L329 à L355 du modèle plc---------------------------------------------------*/
                dQfou = 0;
                // Stopped: no output and load fraction 0; each side keeps its whole demand as
                // remainder.
                dGfouc = 0;
                if (this is IMoteur_Service_Refroidissement)
                {
                    dQrest = dQreq_act_fr;
                    Qrest_act_ECS = dQreq_act_ch;
                }
                else
                {
                    dQrest = dQreq_act_ch;
                    Qrest_act_Fr = dQreq_act_fr;
                }
                
                dOfourc = 0;
            }
            /*----------------------Lignes L168 à L248 du modèle plc---------------------------------------------------*/
            Phi_vc = 0; //ligne 90
            double dQf_PAC = dQfou * Donnees.Rdim;
            Q_fou = dQf_PAC;
            Taux_Charge = dGfouc; //ligne 119
            Qrest = dQrest * Donnees.Rdim; //ligne 167 ==> différent de l'autre méthode
            // Recovery rejects no flux; Taux_Charge carries dGfouc, which callers store as the
            // recovery share of capacity.
            Phi_Rejet = 0; //ligne 169
            
            if (this is IMoteur_Service_Refroidissement)
            {
                Qcons_Ecs_recup = 0;
                // Splits dOfourc in proportion dQfou_Ecs_recup over dQfou_Ecs_recup plus Q_fou;
                // nothing is attributed when Q_fou is 0, which also keeps the denominator nonzero.
                if (Q_fou > 0)
                {
                    Qcons_Ecs_recup = (dQfou_Ecs_recup / (dQfou_Ecs_recup + Q_fou)) * dOfourc * Donnees.Rdim;
                }
                // Recomputes the other service's aerothermal load on what recovery left and scales
                // its old consumption by new over old load. Example: old load 0.5, new 0.2, old
                // consumption 1000 give 400 plus the recovered share; Corr_cons_Ecs is the old
                // consumption minus that total.
                if (Tcharge_Ecs_aero > 0)
                {
                    Tcharge_Ecs_aero_maj = Qrest_act_ECS / Pfou_pc_Ecs_aero;
                }
                else
                {
                    Tcharge_Ecs_aero_maj = 0;
                }
                double dQcons_Ecs_maj = 0;
                if (Tcharge_Ecs_aero > 0 && Tcharge_Ecs_aero_maj > 0)
                {
                    dQcons_Ecs_maj = Qcons_Ecs_recup + Qcons_Ecs_aero * (Tcharge_Ecs_aero_maj / Tcharge_Ecs_aero);
                }
                else
                {
                    dQcons_Ecs_maj = Qcons_Ecs_recup;
                }
                Qcons_Ecs_maj = dQcons_Ecs_maj;
                Corr_cons_Ecs = Qcons_Ecs_aero - dQcons_Ecs_maj;

                // This instance keeps only the part of dOfourc not attributed to the other
                // service.
                Q_cons = dOfourc * Donnees.Rdim - Qcons_Ecs_recup;
            }
            else
            {
                Qcons_Fr_recup = 0;
                if (Q_fou > 0)
                {
                    Qcons_Fr_recup = (dPfou_Fr / (dPfou_Fr + Q_fou)) * dOfourc * Donnees.Rdim;
                }
                if (Tcharge_Fr_aero > 0)
                {
                    Tcharge_Fr_aero_maj = Qrest_act_Fr / Pfou_pc_Fr;
                }
                else
                {
                    Tcharge_Fr_aero_maj = 0;
                }
                double dQcons_Fr_maj = 0;
                if (Tcharge_Fr_aero > 0 && Tcharge_Fr_aero_maj > 0)
                {
                    dQcons_Fr_maj = Qcons_Fr_recup + Qcons_Fr_aero * (Tcharge_Fr_aero_maj / Tcharge_Fr_aero);
                }
                else
                {
                    dQcons_Fr_maj = Qcons_Fr_recup;
                }
                Qcons_Fr_maj = dQcons_Fr_maj;
                Corr_cons_Fr = Qcons_Fr_aero - dQcons_Fr_maj;

                Q_cons = dOfourc * Donnees.Rdim - Qcons_Fr_recup;
            }

            //Déclaration des variables communes
            Pmax = dQf_PAC; //Pour ligne 96
            Qprelec = 0; //ligne 174 - 0 par défaut
            Waux_Pro = 0; //ligne 177 - 0 par défaut
            /*---------------------------------------------------------------------------------------------------------*/
            return dQf_PAC;
        }

        /// <summary>
        /// False when either demand is 0, hot downstream exceeds 55 or cold downstream is below 4;
        /// the values 55 and 4 themselves are allowed.
        /// </summary>
        private bool determinerPacEstSolliciteeEtFonctionnelleRecuperation(double ipQreq_act_fr, double ipTheta_aval_froid, double ipQreq_act_chaud, double ipTheta_aval_chaud)
        {
            bool et_Res;

            if (ipQreq_act_fr != 0 && ipQreq_act_chaud != 0)
            {
                if (ipTheta_aval_chaud > 55 || ipTheta_aval_froid < 4)
                {
                    return false; //Retour Conditionnelle
                }
                else
                {
                    return true; //Retour Conditionnelle
                }
            }
            else
                et_Res = false;
            return et_Res; //Retour En Si non
        }
        #endregion
    }
}
