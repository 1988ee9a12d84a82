/*
 * Models a heat pump that heats water from outdoor air, with performance taken from matrices that
 * Initialise builds from the input tables, so Initialise must run before any hourly call. The
 * four-argument Run_Ch splits the heating need between a recovery run (four-pipe only) and an
 * aerothermal run. The capacity share left for heating is computed from load ratios already held
 * in inherited fields. Results go to Q_cons, Q_fou, Q_Cef_Ch and Pn_Gen_Ch.
 */
using System;
using RT2012.Extensions;

namespace T5_OBRIDEX_PKOM4_CLASSIC.interne.elementbase
{
    abstract class GenPac_AirExtEauCh : GenPacBaseChFr, IMoteur_Service_Chauffage
    {
        public GenPac_AirExtEauCh()
            : base()
        {
            Q_Cef_Ch = new RT2012.Extensions.RT_Consommations_Energies();
        }

        #region Variables spécifiques à cette classe
        #region Variables récupérées dans le modèle plc

        ///L9
        protected override double _COP_util_max
        {
            // Upper COP bound handed to the matrix preprocessor in Initialise.
            get { return 3.5; }
        }

        #region type installation
        /// <summary>
        /// Selects the branch in Run_Ch: Quatre_Tubes allows recovery, Deux_Tubes does not.
        /// </summary>
        internal enum E_Type_installation
        {
            Deux_Tubes = 0,
            Quatre_Tubes = 1,
        }
        public E_Type_installation Type_installation
        {
            get;
            set;
        }
        #endregion

        /// <summary>
        /// Identifiant de fonctionnement du générateur
        /// </summary>
        public override RT_Types_Fonctionnements_Generateur Id_Fou_Gen
        {
            get { return RT_Types_Fonctionnements_Generateur.Chauffage; }
        }

        #endregion
        #endregion

        public double Pn_Gen_Ch
        {
            get;
            internal set;
        }

        public double Paux_Commune_Ch
        {
            set;
            get;
        }

        public RT2012.Extensions.RT_Consommations_Energies Q_Cef_Ch
        {
            get;
            internal set;
        }

        /// <summary>
        /// This overload always returns 0. Heating goes through the four-argument overload.
        /// </summary>
        public double Run_Ch(double ipQreq, double ipTheta_aval, double ipRat_puiDispo)
        {
            return 0;
        }

        public double Run_Ch(double ipQreq, double ipTheta_aval, double ipQreq_Fr, double ipTheta_aval_Fr)
        {
            double dQfourc = 0;
            double dQfou = 0;

            // Only four-pipe systems can recover heat. Two-pipe systems share capacity with
            // cooling, so the cooling load share is subtracted instead.
            if (Type_installation == E_Type_installation.Quatre_Tubes)
            {
                //Ligne 78 à 86
                dQfou = RunPac_recuperation(ipQreq_Fr, ipTheta_aval_Fr, ipQreq, ipTheta_aval, R_puis_dispo);
                // The recovery run's leftover need, consumption and load ratio are copied right
                // away, before the aerothermal run can change Q_cons and Taux_Charge.
                double dQrest = Qrest;
                Qcons_Ch_recup = Q_cons;
                Tcharge_ChFr_recup = Taux_Charge;

                //Ligne 92 à 98
                R_puis_dispo = 1 - Tcharge_EcsFr_recup - Tcharge_Ecs_aero_maj - Tcharge_ChFr_recup - Tcharge_Fr_aero_maj;
                // Only the part that recovery left unmet goes to aerothermal heating. For example,
                // with DHW ratios 0.2 and 0 and recovery ratios 0.3 and 0, the ratio left is 1 −
                // 0.2 − 0 − 0.3 − 0 = 0.5.
                dQfourc = RunPacChFr_aerothermie(dQrest, ipTheta_aval, R_puis_dispo);
                Qcons_Ch_aero = Q_cons; //ligne 95
            }
            else
            {
                //Ligne 92 à 98
                R_puis_dispo = 1 - Tcharge_EcsFr_recup - Tcharge_Ecs_aero_maj - Tcharge_Fr_aero;
                // With two pipes the whole heating need goes to the aerothermal run, after the DHW
                // and cooling load shares are removed.
                dQfourc = RunPacChFr_aerothermie(ipQreq, ipTheta_aval, R_puis_dispo);
                Qcons_Ch_aero = Q_cons; //ligne 95
            }
            // In both branches Taux_Charge comes from the aerothermal run here.
            Tcharge_Ch_aero = Taux_Charge; //ligne 96

            //Ligne 101
            Q_cons = Qcons_Ch_aero + Qcons_Ch_recup;

            // In the two-pipe case dQfou stays 0, so only the aerothermal output counts.
            Q_fou = dQfou + dQfourc;

            Q_Cef_Ch[RT_Types_Energies.Electricite] = Q_cons;

            // Absorbed power in kW × COP × 1000 gives watts. For example, 2 × 3 × 1000 = 6000 W.
            Pn_Gen_Ch = _ValPabsAjuste * _ValCopOuEerAjuste * 1000;

            return Q_fou;
        }

        /// <summary>
        /// Nothing is reset at the start of each hour in this class.
        /// </summary>
        public void Init_OnNewHour(object sender, EventArgs e)
        {
        }

        public virtual void Initialise()
        {
            // Inputs are loaded first, so that verifierEntree checks them and the preprocessor
            // reads them.
            InitialiserMatriceDepuisEntree();
            verifierEntree();
            RT2012.Extensions.Outils_Prepro_Generateur OutilPre = new RT2012.Extensions.Outils_Prepro_Generateur();
            //Calcul de la matrice de performance de la PAC
            OutilPre.Create_Matrices_Pac_air_exterieur_eau_Ch(Donnees.Name, (int)StatutDonnee, (int)StatutValPivot, Val_Pabs, Val_EerOuCop, _COP_util_max, _TableauPabs, _TableauPerformance, _TableauCOR, ref _TableauGenereValTempAmont, ref _TableauGenereValTempAval, ref _TableauGenereMatricePerformances, ref _TableauGenereMatricePuissanceAbsorbeePleineCharge, ChoixTempAval, ChoixTempAmont);

            Pn_Gen_Ch = _ValPabsAjuste * 1000 * _ValCopOuEerAjuste;
            // The auxiliary power is a rate times the nominal absorbed power, converted from kW to
            // W.
            Paux_Commune_Ch = TauxAjuste * _ValPabsAjuste * 1000; //1000 du kW en W
        }

        public virtual void Termine(object sender, EventArgs e)
        {
        }
    }
}
