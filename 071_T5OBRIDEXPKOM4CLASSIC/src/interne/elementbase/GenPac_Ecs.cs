using System;
using System.Linq;
using RentaRo;


namespace T5_OBRIDEX_PKOM4_CLASSIC.interne.elementbase
{
    /// <summary>
    /// Classe mère de nature de générateur PAC air extérieur eau
    /// </summary>
    /// <remarks>Cette classe fait office de gabarit de programmation pour les opérations de calcul commune à tous les composants Générateurs chauffage</remarks>
    internal abstract class GenPac_Ecs : GenPacBase, RT2012.Extensions.IMoteur_Extension, RT2012.Extensions.IMoteur_Service_ECS
    {
        /// <summary>
        /// Cache for the adjusted values. Both fields are filled together by
        /// initialiserValeurAjustee, and null means they have not been computed yet.
        /// </summary>
        private double? _LRContminAjuste;
        private double? _CcpLRcontminAjuste;

        #region Constructeurs

        /// <summary>
        /// Constructeur d'initialisation
        /// </summary>
        /// <remarks></remarks>
        public GenPac_Ecs()
        {
            // The consumption container must exist before Run_Ecs writes the electricity entry
            // into it for each hour.
            Q_Cef_Ecs = new RT2012.Extensions.RT_Consommations_Energies();
        }

        #endregion

        #region Proprietes protected

        /// <summary>
        /// index pivot température amont
        /// </summary>
        protected override int _indexPivotTam
        {
            get
            {
                // This is the pivot position on the upstream temperature axis. It must stay below
                // _tailleTableauIndiceTam, so index 4 out of 7 entries.
                return 4;
            }
        }

        /// <summary>
        /// index pivot température aval
        /// </summary>
        protected override int _indexPivotTav
        {
            get
            {
                // This is the pivot position on the downstream temperature axis. It must stay
                // below _tailleTableauIndiceTav, so index 2 out of 5 entries.
                return 2;
            }
        }

        /// <summary>
        /// COP utile maximal
        /// </summary>
        protected override double _COP_util_max
        {
            get
            {
                return 2.7;
            }
        }

        /// <summary>
        /// Taille tableau des indices température amont
        /// </summary>
        protected override int _tailleTableauIndiceTam
        {
            get
            {
                return 7;
            }
        }

        /// <summary>
        /// Taille tableau des indices température aval
        /// </summary>
        protected override int _tailleTableauIndiceTav
        {
            get
            {
                return 5;
            }
        }

        /// <summary>
        /// EnumLimTheta, EnumStatutFonctContinu and EnumFoncCompr share numeric values with
        /// E_Lim_Theta, E_Valeur_Certifie_Justifiee_Defaut and E_Fonctionnement_Compresseur.
        /// Changing a value breaks any conversion by cast between them.
        /// </summary>
        internal enum EnumLimTheta { PasDeLimite = 0, LimiteUneEtAutreTemperatureSource = 1, LimiteUneOuAutreTemperatureSource = 2 }
        internal enum EnumStatutFonctPart { ParDefaut = 0, Declare = 1 }
        internal enum EnumStatutFonctContinu { Certifie = 0, Justifie = 1, ParDefaut = 2 }
        internal enum EnumFoncCompr { Continu = 1, CycleMarcheArret = 2 }

        /// <summary>
        /// Limitation liée à des températures théoriques amont ou aval
        /// </summary>
        public EnumLimTheta LimTheta { get; set; }
        /// <summary>
        /// Température de fonctionnement maximale côté émission
        /// </summary>
        public double Theta_Max_Av { get; set; }
        /// <summary>
        /// Température de fonctionnement minimale côté source froide
        /// </summary>
        public double Theta_Min_Am { get; set; }
        /// <summary>
        /// Statut de fonctionnement à charge partielle
        /// </summary>
        public EnumStatutFonctPart Statut_Fonct_Part { get; set; }
        /// <summary>
        /// Statut de fonctionnement à charge continu
        /// </summary>
        public EnumStatutFonctContinu Statut_Fonctionnement_Continu { get; set; }
        /// <summary>
        /// Performance à charge partielle
        /// </summary>
        public EnumFoncCompr Fonctionnement_Compresseur { get; set; }

        /// <summary>
        /// Raport charge mini initial
        /// </summary>
        /// <remarque> Déclarée ou valeur de perf </remarque>
        public double LRContminInitial { get; set; }
        /// <summary> 
        /// Ratio de charge min ajusté
        /// </summary>
        public double LRContminAjuste
        {
            get
            {
                // The first read of either adjusted property computes both values. Later changes
                // to Statut_Fonct_Part, Fonctionnement_Compresseur or the initial values are not
                // picked up, because the cache is never cleared here.
                if (this._LRContminAjuste == null)
                {
                    initialiserValeurAjustee(out this._LRContminAjuste, out this._CcpLRcontminAjuste);
                }
                return this._LRContminAjuste.Value;
            }
        }

        /// <summary>
        /// CCP initial
        /// </summary>
        /// <remarque>
        /// déclarée ou valeur de perf
        /// </remarque>
        public double CcpLRContminInitial { get; set; }

        /// <summary>
        /// CCP déclaré
        /// </summary>
        public double CcpLRContminAjuste
        {
            get
            {
                if (this._CcpLRcontminAjuste == null)
                {
                    initialiserValeurAjustee(out this._LRContminAjuste, out this._CcpLRcontminAjuste);
                }
                return this._CcpLRcontminAjuste.Value;
            }
        }
        /// <summary>
        /// 03 pour les moteurs de calcul extensions
        /// </summary>
        public override RT2012.Extensions.RT_Types_Fonctionnements_Generateur Id_Fou_Gen
        {
            get { return RT2012.Extensions.RT_Types_Fonctionnements_Generateur.PAC; }
        }

        #endregion

        #region Proprietes internes

        /// <summary>
        /// Indique s'il s'agit d'un génératreur spécifique à l'ECS uniquement
        /// </summary>
        /// <remarks>
        /// 1 = Seul<br/>
        /// 0 = Non seul
        /// </remarks>
        public int IdEcs_Seul { get; set; }

        /// <summary>
        /// Puissance nominale thermodynamique (W)
        /// </summary>
        /// <remarks>
        /// Puissance utilisée dans le cadre du prorata de puissance sur la consommation des auxiliaires
        /// </remarks>
        public double Pn_Gen_Ecs { get; internal set; }

        #region IMoteur_Service_ECS members

        public RT2012.Extensions.RT_Consommations_Energies Q_Cef_Ecs { get; internal set; }



        public double R_fonctecs { get; internal set; }


        #endregion

        #endregion

        #region Methodes

        /// <summary>
        /// Interface pour la simulation des générateur seul assurant uniquement l'ECS
        /// </summary>
        /// <param name="ipQreq">Besoin thermique réseau ECS (quel que soit le mode d'alimentation aval)</param>
        /// <param name="ipTheta_aval"></param>
        /// <param name="ipRat_puiDispo"></param>
        /// <returns></returns>
        public double Run_Ecs(double ipQreq, double ipTheta_aval, double ipRat_puiDispo)
        {
            //Appel des calculs génériques
            double vlEnergieIntegrale = this.RunPac(ipQreq, ipTheta_aval, R_puis_dispo);

            //Transferts
            Tcharge_Ecs_aero = this.Taux_Charge;
            // The corrected and uncorrected ECS load ratios are the same here, because this
            // generator applies no load ratio correction.
            Tcharge_Ecs_aero_maj = this.Taux_Charge;
            Qcons_Ecs_aero = this.Q_cons;

            //Correction des consommations d'ECS
            //Ajustement les consommations d'appoint en tenant compte de la pondération apportée par l'emploi de l'ECS récupérée depuis les systèmes aérauliques
            //eventuellement présents sur le bâtiment évalué.
            this.Q_cons = Qcons_Ecs_aero - Corr_cons_Ecs_h_moins_1;



            //Affectation
            Q_Cef_Ecs[RT2012.Extensions.RT_Types_Energies.Electricite] = this.Q_cons;

            //Calcul de la puissance nominale ECS dans le cadre de la contribution aux besoins
            this.Pn_Gen_Ecs = this._ValPabsAjuste * this._ValCopOuEerAjuste * 1000;

            //Remontée des ratios de fonctionnement sur ECS
            this.R_fonctecs = 0.0;

            return vlEnergieIntegrale;

        }

        /// <summary>
        /// Moteur de calcul générique pour les générateurs PAC air extérieur / eau à charge ajustée par ratio PCI/PCS
        /// </summary>
        /// <param name="ipQreq">Besoin du réseau en entrée de génarateur</param>
        /// <param name="ipTheta_aval">Température aval générateur</param>
        /// <param name="ipRat_puiDispo">Ratio de puissance disponible</param>
        /// <returns></returns>
        internal double RunPac(double ipQreq, double ipTheta_aval, double ipRat_puiDispo)
        {

            double vlQdis;
            double vlTaux_Charge = 0;
            double VlQrest;

            double vlPmax = 0.0;

            double vlPauxPac;
            double vlPauxResteChaudiere;
            double vlPabsCyclage;
            double vlPabsTh;
            double vlQcons;
            double VlQfou;
            double vlRendThermo;

            //Contrôle de la donnee calendrier
            if (_DonneesCalendrier == null)
            {
                throw new T5Exception("Données calendrier absentes");
            }


            // Converts the hourly energy requirement into a mean power over the time step. For
            // example, with Rdim = 1, a need of 3 gives 3.
            double _vl_Pn_ajuste_bis = ipQreq / (Donnees.Rdim);

            double vlPerformanceTheorique = interpolerDepuisMatriceAvalAmont(this._TableauGenereMatricePerformances, this.Theta_amont, ipTheta_aval);

            double vlPAbsTheorique = interpolerDepuisMatriceAvalAmont(this._TableauGenereMatricePuissanceAbsorbeePleineCharge, this.Theta_amont, ipTheta_aval);


            // Full-load capacity is the performance ratio times the absorbed power, both
            // interpolated at the same temperatures. For example, 2.5 × 2 kW = 5 kW.
            vlPmax = vlPerformanceTheorique * vlPAbsTheorique;

            if (determinerPacEstSolliciteeEtFonctionnelle(_vl_Pn_ajuste_bis, ipTheta_aval, this.Theta_amont))
            {

                Pfou_pc_Ecs_aero = vlPmax;

                //Energie fournie par PAC
                //Energie fournie par PAC à PCharge
                vlQdis = Math.Min(_vl_Pn_ajuste_bis, vlPmax);

                VlQrest = _vl_Pn_ajuste_bis - vlQdis;

                // PRS is the lowest power at which the machine can run continuously. For example,
                // 0.4 × 5 kW = 2 kW.
                double vlPRS = this.LRContminAjuste * vlPmax;

                // Because vlQdis ≤ vlPmax, this ratio stays between 0 and 1. This only holds when
                // vlPmax is non-zero.
                vlTaux_Charge = vlQdis / vlPmax;


                // This ratio is at least 1 when the machine runs continuously and below 1 when it
                // cycles. It feeds the cycling loss.
                double vlRatDispo = vlQdis / vlPRS;
                //Puissance Abs comprenant l'appoint résiduel (non-assuré par la PAC)
                vlPauxPac = vlTaux_Charge * Paux_Commune + this.IdEcs_Seul * (1.0 - vlTaux_Charge) * Paux_Commune;

                //Puissance absorbée par le reste de l'appoint
                double _vl_pauxResteChaudiere_Bis = vlPAbsTheorique - vlPauxPac;

                // With the default adjusted values (LR = 1, Ccp = 1), this correction reduces to
                // (P − Paux) / (P − Paux) = 1.
                double vlCch = (this.LRContminAjuste * _vl_pauxResteChaudiere_Bis *
                this.CcpLRContminAjuste) /
                (this.LRContminAjuste * vlPAbsTheorique - this.CcpLRContminAjuste * vlPauxPac);

                double vlCcpLrmaj = vlPmax / _vl_pauxResteChaudiere_Bis;

                //Puissance absorbée (thermo + auxilliaire)
                double vlPabsLrmaj = (vlCcpLrmaj) * vlCch;


                //Integration sur répartition charge partielle et pleine charge
                if (this.Statut_Fonct_Part == EnumStatutFonctPart.Declare && this.Fonctionnement_Compresseur == EnumFoncCompr.Continu && vlQdis >= vlPRS)
                {
                    //Plein charge
                    double vlCcpLR1 = vlCcpLrmaj * (1 + (vlCch - 1) * ((1 - vlTaux_Charge) / (1 - this.LRContminAjuste)));
                    vlPauxResteChaudiere = vlQdis / vlCcpLR1;
                    vlPabsCyclage = 0;
                }
                else
                {
                    //Fonctionnement cyclique
                    double vlCcpLR1 = vlPRS / vlPabsLrmaj;
                    // Algebraically this is vlCcpLR1 × taux / LR. For example, with LR 0.4 and a
                    // ratio of 0.2, it gives half of vlCcpLR1.
                    vlPauxResteChaudiere = vlCcpLR1 * (1 - ((this.LRContminAjuste - vlTaux_Charge) / this.LRContminAjuste));
                    double _vl_eta1 = 0.50;
                    double _vl_Xm1 = 26.0;
                    // The cycling term is zero at a ratio of 0 and at a ratio of 1, and peaks at
                    // 0.5. There it gives vlCcpLR1 × 0.5 × 0.25 / 26 ≈ 0.0048 × vlCcpLR1.
                    vlPabsCyclage = vlCcpLR1 * (_vl_eta1 * vlRatDispo * (1 - vlRatDispo) / _vl_Xm1);
                }

                vlPabsTh = vlPauxResteChaudiere + vlPauxPac + vlPabsCyclage;

                vlRendThermo = vlQdis / vlPabsTh;
            }
            else
            {
                // When the heat pump is off or not requested, the whole requirement is left as
                // remaining demand.
                vlPauxPac = Paux_Commune;

                //Pas de driver à charge partielle
                if (this.IdEcs_Seul == 1)
                {
                    vlPabsTh = vlPauxPac;
                    vlQdis = 0;
                    vlTaux_Charge = 0;
                    vlRendThermo = 0;
                    VlQrest = _vl_Pn_ajuste_bis;
                }
                else
                {
                    vlPabsTh = 0;
                    vlQdis = 0;
                    vlTaux_Charge = 0;
                    vlRendThermo = 0;
                    VlQrest = _vl_Pn_ajuste_bis;

                }

                vlPauxResteChaudiere = 0;
                vlPabsCyclage = 0;

            }



            Phi_vc = 0;



            //Consommation d'auxiliaires
            vlQcons = vlPabsTh * Donnees.Rdim;

            Q_cons = vlQcons;

            VlQfou = vlQdis * Donnees.Rdim;

            //Energie fournie par le générateur
            Q_fou = VlQfou;

            //Taux de charge
            Taux_Charge = vlTaux_Charge;

            //Energie restante à fournir
            Qrest = VlQrest * Donnees.Rdim;

            // Math.Min caps the value at 0, so Phi_Rejet is never positive.
            this.Phi_Rejet = Donnees.Rdim * Math.Min(0, vlPauxResteChaudiere + vlPabsCyclage - vlQdis);


            Pmax = vlPmax;

            //Consommation électrique de pré-conditionnement
            Qprelec = 0;

            Waux_Pro = 0;

            return VlQfou;
        }

        /// <summary>
        /// Détermine s'l faut calculer les performances à partir du générateur PAC
        /// </summary>
        /// <param name="ipQreq_act"></param>
        /// <param name="ipTheta_aval"></param>
        /// <param name="ipThetaAmont"></param>
        /// <returns></returns>
        private bool determinerPacEstSolliciteeEtFonctionnelle(double ipQreq_act, double ipTheta_aval, double ipThetaAmont)
        {
            // Only an exact zero counts as no demand. Any tiny positive requirement goes on to the
            // temperature limit check.
            if (ipQreq_act == 0)
            {
                return false;
            }
            switch (this.LimTheta)
            {
                case EnumLimTheta.LimiteUneEtAutreTemperatureSource:
                    // In this mode the machine stops only when both temperatures are outside their
                    // limits at the same time.
                    if ( ipThetaAmont < this.Theta_Min_Am && ipTheta_aval > this.Theta_Max_Av)
                    {
                        return false;
                    }
                    else
                    {
                        return true;
                    }
                case EnumLimTheta.LimiteUneOuAutreTemperatureSource:
                    // In this mode either temperature outside its limit is enough to stop the
                    // machine.
                    if (ipThetaAmont < this.Theta_Min_Am || ipTheta_aval > this.Theta_Max_Av)
                    {
                        return false;
                    }
                    else
                    {
                        return true;
                    }
                default:
                    return true;
            }
        }

        public double Papp_nom { get; set; }


        /// <summary>
        /// actualise les valeurs ajustées du ratio de charge mini et du CCP mini 
        /// </summary>
        /// <param name="opLRContminAjuste">ratio de charge mini ajusté retourné</param>
        /// <param name="opCcpLRContminAjuste">CCP ajusté retourné</param>
        private void initialiserValeurAjustee(out double? opLRContminAjuste, out double? opCcpLRContminAjuste)
        {
            // Without declared part-load data, or with on/off cycling, LR and Ccp are both 1. A
            // justified value costs +0.05 on LR and ×0.9 on Ccp. A default continuous value is LR
            // 0.4 with Ccp 1. For example, an LR of 0.3 becomes 0.35 and a Ccp of 1.2 becomes
            // 1.08.
            switch (Statut_Fonct_Part)
            {
                case EnumStatutFonctPart.ParDefaut:
                    opLRContminAjuste = 1;
                    opCcpLRContminAjuste = 1;
                    break;
                case EnumStatutFonctPart.Declare:
                    switch (this.Fonctionnement_Compresseur)
                    {
                        case EnumFoncCompr.Continu:
                            switch (this.Statut_Fonctionnement_Continu)
                            {
                                case EnumStatutFonctContinu.Certifie:
                                    opLRContminAjuste = this.LRContminInitial;
                                    opCcpLRContminAjuste = this.CcpLRContminInitial;
                                    break;
                                case EnumStatutFonctContinu.Justifie:
                                    opLRContminAjuste = this.LRContminInitial + 0.05;
                                    opCcpLRContminAjuste = this.CcpLRContminInitial * 0.9;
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
                            opLRContminAjuste = 1;
                            opCcpLRContminAjuste = 1;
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





        #region IMoteur_Extension members


        /// <summary>
        /// This is the start-of-hour reset. Each correction must be copied into its previous-hour
        /// field before it is zeroed, otherwise Run_Ecs would subtract 0.
        /// </summary>
        public void Init_OnNewHour(object sender, EventArgs e)
        {
            #region RAZ (Variables locales communes GenCh_Elec_SortantUniq()+GenCh_Elec_SortantMulti()&GenECS_Elec_SortantUniq()+GenECS_Elec_SortantMulti())
            Pfou_pc_Ecs_aero = 0;
            Pfou_pc_Fr = 0;
            Qfou_ECS_recup = 0;
            Qcons_Ecs_aero = 0;
            Qcons_Ecs_maj = 0;
            Qcons_Ecs_recup = 0;
            Qcons_Fr_aero = 0;
            Qcons_Fr_maj = 0;
            Qcons_Fr_recup = 0;
            Qcons_Ch_aero = 0;
            Qcons_Ch_recup = 0;
            Qrest_act_ECS = 0;
            Qrest_act_Fr = 0;
            // The available power ratio restarts at 1, meaning full availability, every hour.
            R_puis_dispo = 1;
            Tcharge_Ecs_aero = 0;
            Tcharge_Ecs_aero_maj = 0;
            Tcharge_Fr_aero = 0;
            Tcharge_Fr_aero_maj = 0;
            Tcharge_Ch_aero = 0;
            Tcharge_EcsFr_recup = 0;
            Tcharge_ChFr_recup = 0;
            //Correction des consommations transférées en fonction du contexte spécifique à la localisation de la machine
            //Cas typices :
            //  -> complément de climatisation par plancher refroidissant
            //  -> complément d'eau chaude sanitaire (présence de ballon d'ecs à proximité
            //  de la machine, dimensionné pour une ecs à 45°C, mais avec une pac travaillant à 27°C)
            //
            //  -> mettre à jour les consommations transférés (rayonnant/eau chaude sanitaire).
            Corr_cons_Ecs_h_moins_1 = Corr_cons_Ecs;
            Corr_cons_Ecs = 0;
            Corr_cons_Fr_h_moins_1 = Corr_cons_Fr;
            Corr_cons_Fr = 0;
            #endregion
        }

        public virtual void Initialise()
        {
            // The input tables are loaded and checked before the preprocessor reads them.
            this.InitialiserMatriceDepuisEntree();
            this.verifierEntree();

            //Utilisation du module d'extension préprocesseur
            RT2012.Extensions.Outils_Prepro_Generateur preprocess = new RT2012.Extensions.Outils_Prepro_Generateur();
            // The preprocessor fills the generated temperature axes and matrices through ref.
            // RunPac interpolates in these matrices, so Initialise must run before any hourly
            // calculation.
            preprocess.Create_Matrices_Pac_air_exterieur_eau_Ecs(this.Donnees.Name, (int)this.StatutDonnee, (int)this.StatutValPivot, this.Val_Pabs, this.Val_EerOuCop, this._COP_util_max, this._TableauPabs, this._TableauPerformance, this._TableauCOR, ref this._TableauGenereValTempAmont, ref this._TableauGenereValTempAval, ref this._TableauGenereMatricePerformances, ref this._TableauGenereMatricePuissanceAbsorbeePleineCharge, this.ChoixTempAval, this.ChoixTempAmont);

            // Same formula as in Run_Ecs: kW × COP × 1000, giving W.
            Pn_Gen_Ecs = _ValPabsAjuste * 1000d * _ValCopOuEerAjuste;
        }

        public virtual void Termine(object sender, EventArgs e)
        {

        }

        #endregion

    }
}
