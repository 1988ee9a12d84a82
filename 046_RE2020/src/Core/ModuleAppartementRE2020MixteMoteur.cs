using RE2020.T5_Elvilio;

namespace RE2020.Core
{
    #region RE2020_MIxte_Moteur Class

    /// <summary>
    /// Moteur de la classe ModuleAppartementRE2020MixteData
    /// </summary>
    /// <remarks>
    /// A partir des données calcule les grandeurs nécessaires à la simulation
    /// </remarks>
    internal class ModuleAppartementRE2020MixteMoteur : IMoteur_Distribution_Intergroupe_Mixte_Extension
    {
        #region Fields
        /// <summary>
        /// Sous système ECS chaud
        /// </summary>
        private ModuleAppartementRE2020ECSMixteMoteur _ModuleAppartementRE2020ECSMixteMoteur;
        /// <summary>
        /// Sous système chaud
        /// </summary>
        private ModuleAppartementRE2020ChaudMoteur _ModuleAppartementRE2020ChaudMoteur;

        /// <summary>
        /// Données associées
        /// </summary>
        private ModuleAppartementRE2020MixteData _ModuleAppartementRE2020MixteData;
        #endregion Fields

        #region Constructor
        /// <summary>
        /// Constructeur
        /// </summary>
        public ModuleAppartementRE2020MixteMoteur()
        {
            // Both sub-engines must exist before the links below are set, since each link stores
            // the other instance. Both also receive this engine as their parent.
            _ModuleAppartementRE2020ChaudMoteur = new ModuleAppartementRE2020ChaudMoteur(true, this);
            _ModuleAppartementRE2020ECSMixteMoteur = new ModuleAppartementRE2020ECSMixteMoteur(true, this);

            // The link runs both ways. Replacing either sub-engine means updating both fields, or
            // each side will point at a different partner.
            _ModuleAppartementRE2020ChaudMoteur.MonMoteurAssocieECS = _ModuleAppartementRE2020ECSMixteMoteur;
            _ModuleAppartementRE2020ECSMixteMoteur.MonMoteurAssocieChaud = _ModuleAppartementRE2020ChaudMoteur;
        }
        /// <summary>
        /// Destructeur
        /// </summary>
        ~ModuleAppartementRE2020MixteMoteur()
        {
            _ModuleAppartementRE2020ECSMixteMoteur = null;
            _ModuleAppartementRE2020ChaudMoteur = null;
        }
        #endregion Constructor

        #region Properties


        /// <summary>
        /// Concerne la notion de données
        /// </summary>
        public NORBEMEX_Data_Distribution_Intergroupe_Mixte Data
        { 
            get
            {
                // This is the concrete data object. It stays null until the setter has run.
                return _ModuleAppartementRE2020MixteData; 
            }
            set
            {
                // The cast throws InvalidCastException for any other implementation of the
                // interface. A null value passes the cast and is stored.
                _ModuleAppartementRE2020MixteData = (ModuleAppartementRE2020MixteData)value; 
            }
        }
        /// <summary>
        /// Retourne ou fixe l'index du Système
        /// </summary>
        public int Index
        {
            get
            {
                // Index is kept on the data object, not on the engine, so Data must be set before
                // Index is read or written. Otherwise this throws NullReferenceException.
                return _ModuleAppartementRE2020MixteData.Index;
            }
            set
            {
                _ModuleAppartementRE2020MixteData.Index = value;

            }
        }

        /// <summary>
        /// Retourne le moteur chauffage de ce Système
        /// </summary>
        public IMoteur_Distribution_Intergroupe_Chaud_Extension Distrib_Intergp_Chaud
        {
            get
            {
                // These fields are assigned in the constructor, so every read returns the same
                // cross-linked instance.
                return _ModuleAppartementRE2020ChaudMoteur;
            }
        }


        /// <summary>
        /// Retourne le moteur ECS de ce Système
        /// </summary>
        public IMoteur_Distribution_Intergroupe_ECS_Extension Distrib_Intergp_ECS
        {
            get
            {
                return _ModuleAppartementRE2020ECSMixteMoteur;
            }
        }

        #endregion Properties

        #region Pseudo-sorties


        /// <summary>
        /// Each attribute tags its property with a climate or calendar output type. The setters are
        /// public, so the values can be assigned from outside the class.
        /// </summary>
        [RT_SortieClimat(RT_Types_SortiesClimat.Teau)]
        public ISortieMoteur<double> Temp_Eau { get; set; }
        [RT_SortieClimat(RT_Types_SortiesClimat.Theta_ext)]
        public ISortieMoteur<double> Temp_Ext { get; set; }
        [RT_SortieClimat(RT_Types_SortiesClimat.Mode)]
        public ISortieMoteur<E_Mode_de_calcul> Mode_Calcul { get; set; }
        [RT_SortieCalendrier(RT_Types_SortiesCalendrier.T_Simul)]
        public ISortieMoteur<int> TempsSimulation { get; set; }
        [RT_SortieCalendrier(RT_Types_SortiesCalendrier.IMOIS)]
        public ISortieMoteur<RT_Mois> NumMois { get; set; }
        [RT_SortieCalendrier(RT_Types_SortiesCalendrier.Jour_Mois)]
        public ISortieMoteur<int> NumJour { get; set; }
        #endregion Pseudo-sorties

        #region Variables résultats
        /// <summary>
        /// Only code in this assembly can write these results.
        /// </summary>
        public double Mod_pertes_mixte { get; internal set; }
        public double Mod_circ { get; internal set; }
        public double Theta_out_prim { get; internal set; }
        public double Phi_pertes_hvc { get; internal set; }
        public double Phi_aux_vc { get; internal set; }
        public double Q_sys { get; internal set; }
        #endregion Variables résultats

        #region Méthodes d'interface IMoteur_Extension
        /// <summary>
        /// Méthode appelée par le gestionnaire de l'environnement à chaque changement de l'heure
        /// </summary>
        /// <remarks>
        /// Fonction appelée par le gestionnaire de l'environnement à chaque changement de l'heure
        /// </remarks>
        public void Init_OnNewHour(object sender, System.EventArgs e)
        {
        }

        /// <summary>
        /// Méthode pour initialiser
        /// </summary>
        public void Initialise()
        {
        }

        /// <summary>
        /// Méthode appelée à chaque calcul
        /// </summary>
        public void Termine(object sender, System.EventArgs e)
        {
        }
        #endregion Méthodes d'interface IMoteur_Extension

    }
    #endregion RE2020_MIxte_Moteur Class
}
