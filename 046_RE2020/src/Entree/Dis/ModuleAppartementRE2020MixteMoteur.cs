#region Imports directives

using RE2020.Extensions;
using RE2020.Extensions.Distribution_Intergroupe_Chaud;
using RE2020.Extensions.Distribution_Intergroupe_ECS;
using RE2020.Extensions.Distribution_Intergroupe_Mixte;
using RE2020.Extensions.Enums;
using System;
using System.ComponentModel.Composition;

#endregion Imports directives.

namespace RE2020.Entree.Dis
{
    /// <summary>
    /// The DataType metadata names ModuleAppartementRE2020MixteData, the same type that Data casts
    /// to. Keep the two in step if that class is renamed or moved to another namespace.
    /// </summary>
    [Export(typeof(IMoteur_Distribution_Intergroupe_Mixte_Extension))]
    [ExportMetadata("DataType", "RE2020.Entree.Dis.ModuleAppartementRE2020MixteData")]
    public class ModuleAppartementRE2020MixteMoteur : IMoteur_Distribution_Intergroupe_Mixte_Extension
    {
        #region Attributs de la classe

        // Attributs pour les données du moteur de l'extension.
        private ModuleAppartementRE2020ECSMixteMoteur _ModuleAppartementRE2020ECSMixteMoteur;
        /// <summary>
        /// Both sub-engines are created in the constructor with this engine as owner and are linked
        /// to each other. They share the lifetime of this object, and the properties below always
        /// return these same instances.
        /// </summary>
        private ModuleAppartementRE2020ChaudMoteur _ModuleAppartementRE2020ChaudMoteur;

        // Attributs pour les données de l'extension.
        private ModuleAppartementRE2020MixteData _ModuleAppartementRE2020MixteData;

        #endregion Attributs de la classe

        #region Constructeurs de la classe

        // Définit le constructeur du Moteur de l'extension.
        public ModuleAppartementRE2020MixteMoteur()
        {
            // Initialise le moteur de calcul utilisé pour le chaud.
            this._ModuleAppartementRE2020ChaudMoteur = new ModuleAppartementRE2020ChaudMoteur(true, this);

            //Initialise le moteur de calcul utilisé pour l'ECS.
            this._ModuleAppartementRE2020ECSMixteMoteur = new ModuleAppartementRE2020ECSMixteMoteur(true, this);

            // Enregistre en attribut l'adresse du moteur de calcul utilisé pour le chaud dans le moteur eau chaude associé.
            this._ModuleAppartementRE2020ChaudMoteur.MonMoteurAssocieECS = _ModuleAppartementRE2020ECSMixteMoteur;

            // Enregistre en attribut l'adresse du moteur de calcul utilisé pour l'ECS dans le moteur chaud associé.
            this._ModuleAppartementRE2020ECSMixteMoteur.MonMoteurAssocieChaud = _ModuleAppartementRE2020ChaudMoteur;     
        }

        #endregion Constructeurs de la classe

        #region Destructeur de la classe

        // Définit le destructeur du Moteur de calcul pour l'extension de Distribution_Intergroupe_Mixte.
        ~ModuleAppartementRE2020MixteMoteur()
        {
            this._ModuleAppartementRE2020ECSMixteMoteur = null;
            this._ModuleAppartementRE2020ChaudMoteur = null;
        }

        #endregion Destructeur de la classe

        #region Propriétés de la classes : propriétés de configuration du moteur

        public NORBEMEX_Data_Distribution_Intergroupe_Mixte Data
        {
            get { return (NORBEMEX_Data_Distribution_Intergroupe_Mixte)_ModuleAppartementRE2020MixteData; }
            // Only a ModuleAppartementRE2020MixteData can be assigned. Any other implementation of
            // the interface throws InvalidCastException, while null is accepted and breaks Index.
            set { _ModuleAppartementRE2020MixteData = (ModuleAppartementRE2020MixteData)value; }
        }

        public int Index
        {
            // Index goes through the data object, so Data must be assigned first. Before that,
            // both get and set throw NullReferenceException.
            get { return this._ModuleAppartementRE2020MixteData.Index; }
            set { this._ModuleAppartementRE2020MixteData.Index = value; }
        }

        #endregion Propriétés de la classes : propriétés de configuration du moteur

        #region Propriétés de la classe : extension

        public IMoteur_Distribution_Intergroupe_Chaud_Extension Distrib_Intergp_Chaud
        {
            // The heating side of the mixed distribution, seen through the heating extension
            // interface.
            get { return this._ModuleAppartementRE2020ChaudMoteur; }
        }
        public IMoteur_Distribution_Intergroupe_ECS_Extension Distrib_Intergp_ECS
        {
            // The hot-water side, seen through the hot-water extension interface.
            get { return this._ModuleAppartementRE2020ECSMixteMoteur; }
        }

        #endregion Propriétés de la classe : extension

        #region Propriétés de la classe

        // Définit les propriétés d'entrées du Moteur de calcul pour l'extension de Distribution_Intergroupe_Mixte.
        [RT_SortieClimat(RT_Types_SortiesClimat.Température_Eau)]
        public ISortieMoteur<double> Temp_Eau { get; set; }		//Eau
        [RT_SortieClimat(RT_Types_SortiesClimat.Température_ext)]
        public ISortieMoteur<double> Temp_Ext { get; set; }		//Extérieur
        [RT_SortieClimat(RT_Types_SortiesClimat.Règle_de_calcul)]
        public ISortieMoteur<E_Mode_de_calcul> Mode_Calcul { get; set; }		//Mode de calcul

        #endregion Propriétés de la classe

        #region Propriétés de la classe : propriétés de sorties du calendrier

        // Connection à la sortie du numéro de l'heure sur l'année.
        [RT_SortieCalendrier(RT_Types_SortiesCalendrier.NumHeureAnnee)]
        public ISortieMoteur<int> TempsSimulation { get; set; }

        // Connection à la sortie du numéro du mois sur l'année.
        [RT_SortieCalendrier(RT_Types_SortiesCalendrier.Mois)]
        public ISortieMoteur<RT_Mois> NumMois { get; set; }

        // Connection à la sortie du numéro du jour du mois sur l'année.
        [RT_SortieCalendrier(RT_Types_SortiesCalendrier.Jour)]
        public ISortieMoteur<int> NumJour { get; set; }

        #endregion Propriétés de la classe : propriétés de sorties du calendrier.

        #region Attributs de la classe

        #region Attributs réponses du moteur

        /// <summary>
        /// The setters are internal, so only code in this assembly can write these results. Nothing
        /// in this class assigns them, so each stays 0 until set elsewhere.
        /// </summary>
        public double Mod_pertes_mixte { get; internal set; }	
        public double Mod_circ { get; internal set; }			
        public double Theta_out_prim { get; internal set; }		
        public double Phi_pertes_hvc { get; internal set; }		
        public double Phi_aux_vc { get; internal set; }			//Consommation électrique des auxiliaires de distribution du système.
        public double Q_sys { get; internal set; }				//Consommation électrique totale

        #endregion Attributs réponses du moteur

        #endregion Attributs de la classe

        #region Méthodes de la classe

        /// <summary>
        /// These hooks are empty, so this engine does no work of its own on a new hour, at
        /// initialisation or at the end of a run.
        /// </summary>
        public void Init_OnNewHour(object sender, EventArgs e)
        { }
        public void Initialise()
        { }
        public void Termine(object sender, EventArgs e)
        { }
        #endregion Méthodes de la classe
    }
}
