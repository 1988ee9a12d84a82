using System;
using RE2020.Extensions;
using COMETH.Moteur.Gen.Generateur.Preprodim;
using COMETH.Moteur.Gen.Groupe;
using COMETH.Moteur.Gen.Generateur;
using static CSTB.Maths.Maths;
using COMETH.Moteur;


namespace RE2020.Entree.Gen.Obridex_Pkom4.ElementsBase
{
    /// <summary>
    /// Implementation de l'element de base de T5 pour un service de chauffage
    /// Elements spéciifique au chauffage definit ici:
    /// (1)Impelementation des matrices pivot et taille
    /// (2)Implementation interface IMoteur_Generateur_Ch
    /// [Extracmethode]Methode RunPacChFr() porte aussi bien pour les PAC air/air que les PAC air/eau 
    /// </summary>
    abstract class T5_Obridex_Pkom4_Chauffage : T5_Obridex_Pkom4_Chauffage_Froid, IMoteur_Service_Chauffage
    {
        public T5_Obridex_Pkom4_Chauffage() : base()
        {
            Q_Cef_Ch = new RT_Consommations_Energies();
        }

        #region Inputs/ouputs
        /// <summary>
        /// Devoir de conception
        /// </summary>
        protected override int _indexPivotTav { get { return 3; } }
        /// <summary>
        /// Devoir de conception
        /// </summary>
        protected override int _indexPivotTam { get { return 3; } }
        /// <summary>
        /// Devoir de conception
        /// </summary>
        protected override int _tailleTableauIndiceTav { get { return 5; } }
        /// <summary>
        /// Devoir de conception
        /// </summary>
        protected override int _tailleTableauIndiceTam { get { return 5; } }
        /// <summary>
        /// Devoir de conception
        /// </summary>
        protected override double _COP_util_max { get { return 3.5; } }

        /// <summary>
        /// Devoir de conception 
        /// </summary>
        public override RT_Types_Fonctionnements_Generateur Id_Fou_Gen
        {
            get
            {
                return RT_Types_Fonctionnements_Generateur.Chauffage_Seul;
            }
        }
        #endregion
        #region Sorties
        /// <summary>
        /// Puissance calorifique nominale servant de calibre dimensionnanet
        /// </summary>
        public double Pn_Gen_Ch { get; internal set; }
        /// <summary>
        /// Puissance des auxiliaires si le generateur se trouve en mode BIES
        /// </summary>
        public double Paux_Commune_Ch { get; set; }
        /// <summary>
        /// Q_Cef_Ch sortie pour les moteurs de services de chauffage
        /// </summary>
        public RT_Consommations_Energies Q_Cef_Ch { get; internal set; }
        #endregion
        #region Run, Init et Termine
        /// <summary>
        /// Lance le generateur en service de chauffage
        /// </summary>
        /// <param name="ipQreq"></param>
        /// <param name="ipTheta_aval"></param>
        /// <param name="ipRat_puiDispo"></param>
        /// <returns></returns>
        public double Run_Ch(double ipQreq, double ipTheta_aval, double ipRat_puiDispo)
        {
            // The electricity is taken from Q_cons set by RunPacChFr. Pn is recomputed from the
            // pivot values, e.g. 2.5 kW × COP 3.2 × 1000 = 8000 W.
            RunPacChFr(ipQreq, ipTheta_aval, ipRat_puiDispo);
            Q_Cef_Ch[E_Id_En_Gen.Elec] = Q_cons;
            Pn_Gen_Ch = _ValPabsAjuste * _ValCopOuEerAjuste * 1000.0;
            return Q_fou;
        }
        public void Init_OnNewHour(object sender, EventArgs e)
        {
        }
        /// <summary>
        /// Premiere methode appelee, avant kernel
        /// </summary>
        public virtual void Initialise()
        {
            // Order matters: tables are loaded and checked before generation.
            // InitialiserMatriceDepuisEntree reads ChoixTempAval and ChoixTempAmont before they
            // are set to 5 below.
            InitialiserMatriceDepuisEntree();
            verifierEntree();
            //Sous choix
            ChoixTempAval = 5;
            ChoixTempAmont = 5;

            var Outils_Prepro_Generateur = new Outils_Prepro_Generateur();
            Outils_Prepro_Generateur.Create_Matrices_Pac_air_exterieur_air_recycle_Ch(Donnees.Name,(int)StatutDonnee, (int)StatutValPivot, Val_Pabs, Val_EerOuCop, _COP_util_max,
                _TableauPabs,
                _TableauPerformance,
                _TableauCOR,
                ref _TableauGenereValTempAmont,
                ref _TableauGenereValTempAval,
                ref _TableauGenereMatricePerformances,
                ref _TableauGenereMatricePuissanceAbsorbeePleineCharge,
                ChoixTempAval, ChoixTempAmont);

            Pn_Gen_Ch = _ValPabsAjuste * 1000.0 * _ValCopOuEerAjuste;
            // Example: TauxAjuste 0.02 × 2.5 kW × 1000 gives 50 W.
            Paux_Commune_Ch = TauxAjuste * _ValPabsAjuste * 1000.0;
        }
        /// <summary>
        /// Méthode appelée après kernel
        /// </summary>
        public virtual void Termine(object sender, EventArgs e)
        { }
        #endregion
    }
}
