using System;
using RT2012.Extensions;

namespace T5_OBRIDEX_PKOM4_CLASSIC.interne.elementbase
{
    abstract class GenPac_AirExtEauFr : GenPacBaseChFr, IMoteur_Extension, IMoteur_Service_Refroidissement
    {
        public GenPac_AirExtEauFr()
            : base()
        {
            Q_Cef_Fr = new RT2012.Extensions.RT_Consommations_Energies();
        }

        #region Variables

        protected override double _COP_util_max
        {
            get { return 2.5; }
        }

        #endregion

        #region métodes héritées des classes mères
        /// <summary>
        /// Identifiant de fonctionnement du génrateur. aussi dénommé "fou_gen" selon la méthode Th-BCE2012
        /// </summary>
        public override RT_Types_Fonctionnements_Generateur Id_Fou_Gen
        {
            get { return RT_Types_Fonctionnements_Generateur.Refroidissement; }
        }

        #endregion

        //(entrée Tam) => fonction calcul Tav / avec à la fois COP et Pfou ==> ce sont deux choses différentes
        #region programme

        public void Init_OnNewHour(object sender, EventArgs e)
        {

        }

        public virtual void Initialise()
        {
            // Inputs must be loaded before they are checked and before the matrices are built from
            // them.
            InitialiserMatriceDepuisEntree();
            verifierEntree();
            RT2012.Extensions.Outils_Prepro_Generateur OutilPre = new RT2012.Extensions.Outils_Prepro_Generateur();
            //Calcul de la matrice de performance de la PAC
            OutilPre.Create_Matrices_Pac_air_exterieur_eau_Fr(Donnees.Name, (int)StatutDonnee, (int)StatutValPivot, Val_Pabs, Val_EerOuCop, _COP_util_max, _TableauPabs, _TableauPerformance, _TableauCOR, ref _TableauGenereValTempAmont, ref _TableauGenereValTempAval, ref _TableauGenereMatricePerformances, ref _TableauGenereMatricePuissanceAbsorbeePleineCharge, ChoixTempAval, ChoixTempAmont);


            //Pour les matrices de charge partielle on va partir du principe que les matrices suivantes sont correctes :
            InitialiserMatriceModeRecuperation();

            Pn_Gen_Fr = _ValPabsAjuste * 1000 * _ValCopOuEerAjuste;
        }

        public virtual void Termine(object sender, EventArgs e)
        {
        }
        #endregion

        /// <summary>
        /// <Spec> Identifiant attribué au refroidissement (unique par objet establishment DLL) </Spec>
        /// </summary>
        public int Id_Refroidi
        {
            set;
            get;
        }

        /// <summary>
        /// Identique aux variables appelées Pn_Gen
        /// </summary>
        public double Pn_Gen_Fr
        {
            get;
            internal set;
        }

        public RT2012.Extensions.RT_Consommations_Energies Q_Cef_Fr
        {
            get;
            internal set;
        }

        /// <summary>
        /// This overload does nothing and always returns 0, since cooling runs only through the
        /// recovery overload.
        /// </summary>
        public double Run_Fr(double ipQreq, double ipTheta_aval, double ipRat_puiDispo)
        {
            return 0;
        }

        /// <summary>
        /// Calculs liés au mode récupération
        /// </summary>
        public double Run_Fr(double ipQreq, double ipTheta_aval, double ipQreq_Ecs, double ipTheta_aval_Ecs)
        {
            // The order matters: recovery runs first, then aerothermal cooling gets the capacity
            // left after DHW and recovery, e.g. 1 − 0.3 − 0.2 = 0.5.
            GenPacBase.Qcons_Ecs_maj = Qcons_Ecs_aero;
            double dQfou;
            double dfou;
            //lignes L27 à L33 modèle plc
            dQfou = RunPac_recuperation(ipQreq, ipTheta_aval, ipQreq_Ecs, ipTheta_aval_Ecs, R_puis_dispo);

            Qcons_Fr_recup = Q_cons;
            Tcharge_EcsFr_recup = Taux_Charge;
            double dQrest = Qrest;

            //lignes L41 à L47
            R_puis_dispo = 1 - Tcharge_Ecs_aero - Tcharge_EcsFr_recup;
            dfou = RunPacChFr_aerothermie(dQrest, ipTheta_aval, R_puis_dispo);
            Qcons_Fr_aero = Q_cons; //ligne 44
            Tcharge_Fr_aero = Taux_Charge; //ligne 45

            //Lignes 52 - 53
            Q_cons = Qcons_Fr_recup + Qcons_Fr_aero - Corr_cons_Fr_h_moins_1;

            Q_fou = dfou + dQfou;

            Q_Cef_Fr[RT_Types_Energies.Electricite] = Q_cons;

            // Nominal cooling power is absorbed power in kW × EER × 1000, giving watts.
            Pn_Gen_Fr = _ValPabsAjuste * _ValCopOuEerAjuste * 1000;

            return Q_fou;
        }
    }
}
