/*
 * Coordinates a mixed intergroup distribution by pairing a heating engine and an ECS engine, both
 * built in the constructor with the mixed flag set and linked to each other. The class is exported
 * through MEF with metadata naming ModuleAppartementRT2012MixteData as its data type, and it
 * exposes the two sub-engines through Distrib_Intergp_Chaud and Distrib_Intergp_ECS. Its data
 * object is not created here, so Data must be assigned before Index is used. The hour and
 * lifecycle hooks are empty and no member assigns the output properties, so they keep their
 * default of 0.
 */
using System;
using System.ComponentModel.Composition;

using RT2012.Extensions.Base;
using RentaRo;

using RT2012.Extensions;

using RT2012.Extensions.Enums;


using RT2012.Extensions.Distribution_Intergroupe_Mixte;
using RT2012.Extensions.Distribution_Intergroupe_Chaud;
using RT2012.Extensions.Distribution_Intergroupe_ECS;

using RT2012.Extensions.EspaceTampon;

namespace T5_Elvilio_ModuleAppartement
{
    #region ModuleAppartementRT2012MixteMoteur
    /// <summary>
    /// The DataType string is the full name of ModuleAppartementRT2012MixteData, namespace
    /// included, so it has to follow any rename of that class.
    /// </summary>
    [Export(typeof(IMoteur_Distribution_Intergroupe_Mixte_Extension))]
    [ExportMetadata("DataType", "T5_Elvilio_ModuleAppartement.ModuleAppartementRT2012MixteData")]
    public class ModuleAppartementRT2012MixteMoteur : IMoteur_Distribution_Intergroupe_Mixte_Extension
    {
        ModuleAppartementRT2012ECSMixteMoteur _ModuleAppartementRT2012ECSMixteMoteur;
        ModuleAppartementRT2012ChaudMoteur _ModuleAppartementRT2012ChaudMoteur;


        ModuleAppartementRT2012MixteData _ModuleAppartementRT2012MixteData;

        public ModuleAppartementRT2012MixteMoteur()
        {
            // Passing this as the parent lets each sub-engine hold a reference back to this mixed
            // engine.
            _ModuleAppartementRT2012ChaudMoteur = new ModuleAppartementRT2012ChaudMoteur(true, this);

            _ModuleAppartementRT2012ECSMixteMoteur = new ModuleAppartementRT2012ECSMixteMoteur(true, this);

            // The cross-links are set only after both objects exist, because neither constructor
            // receives the other engine.
            _ModuleAppartementRT2012ChaudMoteur.MonMoteurAssocieECS = _ModuleAppartementRT2012ECSMixteMoteur;
            _ModuleAppartementRT2012ECSMixteMoteur.MonMoteurAssocieChaud = _ModuleAppartementRT2012ChaudMoteur;
        }

        /// <summary>
        /// Only clears the two references and releases nothing else.
        /// </summary>
        ~ModuleAppartementRT2012MixteMoteur()
        {
            _ModuleAppartementRT2012ECSMixteMoteur = null;
            _ModuleAppartementRT2012ChaudMoteur = null;
        }

        #region IMoteur_Distribution_Intergroupe_Mixte_Extension Membres


        public RT2012.Extensions.Distribution_Intergroupe_Mixte.NORBEMEX_Data_Distribution_Intergroupe_Mixte Data
        {
            get
            {
                return _ModuleAppartementRT2012MixteData;
            }
            // The cast throws InvalidCastException for any other data type, unlike the ECS
            // engine's setter, which ignores such values; null passes through the cast.
            set
            {
               _ModuleAppartementRT2012MixteData= (ModuleAppartementRT2012MixteData)value;
            }
        }



/// <summary>
/// Reads and writes through the data object, so Data must be assigned first.
/// </summary>
public int Index
        {
            get
            {
                return _ModuleAppartementRT2012MixteData.Index;
            }
            set
            {
                _ModuleAppartementRT2012MixteData.Index = value;
            }
        }

        /// <summary>
        /// Returns the instances created in the constructor, so callers share them with this engine
        /// rather than getting copies.
        /// </summary>
        public RT2012.Extensions.Distribution_Intergroupe_Chaud.IMoteur_Distribution_Intergroupe_Chaud_Extension Distrib_Intergp_Chaud
        {
            get { return _ModuleAppartementRT2012ChaudMoteur; }
        }

        public RT2012.Extensions.Distribution_Intergroupe_ECS.IMoteur_Distribution_Intergroupe_ECS_Extension Distrib_Intergp_ECS
        {
            get { return _ModuleAppartementRT2012ECSMixteMoteur; }
        }

        /// <summary>
        /// These inputs are tagged with the climate or calendar output they carry; nothing in this
        /// class assigns or reads them.
        /// </summary>
        [RT_SortieClimat(RT_Types_SortiesClimat.Teau)]
        public ISortieMoteur<double> Temp_Eau
        {
            get;
            set;
        }

        [RT_SortieClimat(RT_Types_SortiesClimat.Theta_ext)]
        public ISortieMoteur<double> Temp_Ext
        {
            get;
            set;
        }

        [RT_SortieClimat(RT_Types_SortiesClimat.Mode)]
        public ISortieMoteur<E_Mode_de_calcul> Mode_Calcul
        {
            get;
            set;
        }
 
        [RT_SortieCalendrier(RT_Types_SortiesCalendrier.T_Simul)]
        public ISortieMoteur<int> TempsSimulation
        {
            get;
            set;
        }

        [RT_SortieCalendrier(RT_Types_SortiesCalendrier.IMOIS)]
        public ISortieMoteur<RT_Mois> NumMois
        {
            get;
            set;
        }

        [RT_SortieCalendrier(RT_Types_SortiesCalendrier.Jour_Mois)]
        public ISortieMoteur<int> NumJour
        {
            get;
            set;
        }


        #endregion

        #region IMoteur_Distribution_Intergroupe_Mixte_Extension Membres


        /// <summary>
        /// The outputs here have internal setters, so only code in this assembly can assign them,
        /// and this class never does.
        /// </summary>
        public double Mod_pertes_mixte
        {
            get;
            internal set;
        }

        #endregion


        #region IMoteur_Distribution_Intergroupe_Mixte_Extension Membres


        public double Mod_circ
        {
            get;
            internal set;
        }

        public double Theta_out_prim
        {
            get;
            internal set;
        }

        public double Phi_pertes_hvc
        {
            get;
            internal set;
        }

        public double Phi_aux_vc
        {
            get;
            internal set;
        }

        public double Q_sys
        {
            get;
            internal set;
        }

        #endregion


        #region IMoteur_Distribution_Intergroupe_Mixte_Extension Membres


        /// <summary>
        /// Empty handlers: this engine does no hourly reset and no end-of-run work.
        /// </summary>
        public void Init_OnNewHour(object sender, EventArgs e)
        {
        }


        public void Initialise()
        {
        }

        public void Termine(object sender, EventArgs e)
        {
        }

        #endregion
    }
    #endregion
}
