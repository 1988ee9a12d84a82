/*
 * Serves as the engine for domestic hot water inter-group distribution. The constructor flag
 * decides whether a backing data object exists, and Data and Index read and write through that
 * object. All other values are plain properties that only callers set. Its methods and event
 * handlers change no state, so theta_moy_prim_e keeps its assigned value even after
 * Calcul_Theta_moy_prim_e is called.
 */
using RE2020.Core;
using System.Collections.Generic;

namespace RE2020.Core
{
   internal class ModuleAppartementRE2020ECSMixteMoteur : IMoteur_Distribution_Intergroupe_ECS_Extension, IMoteur_Distribution_Intergroupe_ECS, IMoteur_Element_Systeme_Connecte_Espace_Tampon, IMoteur_Extension
    {
        /// <summary>
        /// Nothing in this class assigns this public field, so it stays null unless it is set from
        /// outside.
        /// </summary>
        public ModuleAppartementRE2020ChaudMoteur MonMoteurAssocieChaud;
        /// <summary>
        /// With bMixte false no data object is created, so Data returns null and any use of Index
        /// throws NullReferenceException until a ModuleAppartementRE2020ECSMixteData is assigned
        /// through Data.
        /// </summary>
        public ModuleAppartementRE2020ECSMixteMoteur(bool bMixte, object ObjetParent)
        {
            DansUneDistribMixte = bMixte;
            if (bMixte) _ModuleAppartementRE2020ECSMixteData = new ModuleAppartementRE2020ECSMixteData();
            MonObjetParent = ObjetParent;
        }
        ~ModuleAppartementRE2020ECSMixteMoteur()
        {
            if (DansUneDistribMixte)_ModuleAppartementRE2020ECSMixteData = null;
        }

        /// <summary>
        /// Set once by the constructor, and the finalizer checks it before clearing the data
        /// reference.
        /// </summary>
        private bool DansUneDistribMixte;
        private object MonObjetParent;
        private ModuleAppartementRE2020ECSMixteData _ModuleAppartementRE2020ECSMixteData;
        /// <summary>
        /// The setter only takes a ModuleAppartementRE2020ECSMixteData. Any other value, including
        /// null, is ignored and the current object is kept.
        /// </summary>
        public NORBEMEX_Data_Distribution_Intergroupe_ECS Data { get => _ModuleAppartementRE2020ECSMixteData; set { if (value is ModuleAppartementRE2020ECSMixteData) _ModuleAppartementRE2020ECSMixteData = (ModuleAppartementRE2020ECSMixteData)value; } }

        /// <summary>
        /// The value lives in the data object rather than in this engine, so every holder of that
        /// same object sees the same Index.
        /// </summary>
        public int Index { get => _ModuleAppartementRE2020ECSMixteData.Index; set => _ModuleAppartementRE2020ECSMixteData.Index = value; }

        public double Adess_e { get; set; }

        public void Calcul_Theta_moy_prim_e(double aTheta_Depart_Prim_e)
        {
            
        }

        public IMoteur_Distribution_Groupe_ECS_Collection Dist_Second_ECS_Collection { get; set; }
        
        public int Id_Et { get; set; }

        public void Init()
        {
            
        }

        public List<int> List_Gr { get; set; }

        public double Phi_Sys_Prim_Ecs { get; set; }

        public System.Collections.Generic.Dictionary<int, double> Rat_Bes_Gr_Ecs { get; set; }
        public System.Collections.Generic.Dictionary<int, double> Rat_Surf_Gr_Ecs { get; set; }

        public void Run()
        {
            
        }

        public double Sum_Agr_e { get; set; }

        public double W_aux_e { get; set; }

        /// <summary>
        /// Always zero, and with no setter this value cannot be changed.
        /// </summary>
        public double W_rechauf_e => 0;

        public int id_encl_e { get; set; }

        public double phi_pertes_hvc_prim_e { get; set; }

        public double phi_pertes_vc_prim_e { get; set; }

        public double theta_moy_prim_e { get; set; }

        public double B2nd { get; set; }

        public void Init_OnNewHour(object sender, System.EventArgs e){}

        public void Initialise()
        {
            
        }

        public void Termine(object sender, System.EventArgs e){}
    }
};
