/*
 * Acts as the ECS half of a mixed intergroup distribution. It wraps a
 * ModuleAppartementRT2012ECSMixteData object, forwards Data and Index to it, and keeps a reference
 * to its owner and to a paired heating engine. When built with bMixte true it creates its own data
 * object; otherwise Data must be assigned before Index is used. The calculation hooks (Run, Init,
 * Initialise, Calcul_Theta_moy_prim_e and the hour events) do nothing, so the output properties
 * hold only what callers set.
 */
using System;
using System.Collections.Generic;

using RT2012.Extensions.Base;
using RentaRo;

using RT2012.Extensions;

using RT2012.Extensions.Distribution_Intergroupe_ECS;


namespace T5_Elvilio_ModuleAppartement
{
    #region ModuleAppartementRT2012ECSMixteMoteur
    public class ModuleAppartementRT2012ECSMixteMoteur : IMoteur_Distribution_Intergroupe_ECS_Extension, RT2012.Extensions.EspaceTampon.IMoteur_Element_Systeme_Connecte_Espace_Tampon
    {
        /// <summary>
        /// The mixed engine sets this from outside right after both engines are built, so it is
        /// still null while the constructor runs.
        /// </summary>
        public ModuleAppartementRT2012ChaudMoteur MonMoteurAssocieChaud = null;

        /// <summary>
        /// Remembers the bMixte flag; the finalizer checks it before dropping the data reference.
        /// </summary>
        private bool DansUneDistribMixte = false;
        private object MonObjetParent = null;
        ModuleAppartementRT2012ECSMixteData _ModuleAppartementRT2012ECSMixteData =null;


        /// <summary>
        /// ObjetParent is stored but not used anywhere else in this class.
        /// </summary>
        public ModuleAppartementRT2012ECSMixteMoteur(bool bMixte, object ObjetParent)
        {
            DansUneDistribMixte = bMixte;
            if (bMixte)
            {
                _ModuleAppartementRT2012ECSMixteData = new ModuleAppartementRT2012ECSMixteData();
            }

            MonObjetParent = ObjetParent;
        }

        ~ModuleAppartementRT2012ECSMixteMoteur()
        {

            if (DansUneDistribMixte)
            {

                _ModuleAppartementRT2012ECSMixteData = null;

            }

        }

        #region IMoteur_Distribution_Intergroupe_ECS_Extension Membres

        /// <summary>
        /// The setter accepts only ModuleAppartementRT2012ECSMixteData. Any other implementation,
        /// or null, is ignored and the previous data object stays, so the getter can return
        /// something other than what was just assigned.
        /// </summary>
        public NORBEMEX_Data_Distribution_Intergroupe_ECS Data
        {
            get
            {
                return _ModuleAppartementRT2012ECSMixteData;
            }
            set
            {
                if (value is ModuleAppartementRT2012ECSMixteData)
                {
                    _ModuleAppartementRT2012ECSMixteData = (ModuleAppartementRT2012ECSMixteData)value;

                }

            }
        }


        /// <summary>
        /// Reads and writes through the data object, so Data must not be null at that point. When
        /// bMixte is false, nothing here creates a data object.
        /// </summary>
        public int Index
        {
            get
            {
                return _ModuleAppartementRT2012ECSMixteData.Index;
            }
            set
            {
                _ModuleAppartementRT2012ECSMixteData.Index = value;
            }
        }
        #endregion
        #region IMoteur_Distribution_Intergroupe_ECS_Extension Membres


        public double Adess_e
        {
            get;
            set;
        }

        public void Calcul_Theta_moy_prim_e(double aTheta_Depart_Prim_e)
        {
        }





        public RT2012.Extensions.Distribution_Groupe_ECS.IMoteur_Distribution_Groupe_ECS_Collection Dist_Second_ECS_Collection
        {
            get;
            set;
        }

        public int Id_Et
        {
            get;
            set;
        }

        public void Init()
        {
        }

        public List<int> List_Gr
        {
            get;
            set;
        }

        public double Phi_Sys_Prim_Ecs
        {
            get;
            set;
        }

        public Dictionary<int, double> Rat_Bes_Gr_Ecs
        {
            get;
            set;
        }

        public Dictionary<int, double> Rat_Surf_Gr_Ecs
        {
            get;
            set;
        }

        public void Run()
        {
        }

        public double Sum_Agr_e
        {
            get;
            set;
        }

        public double W_aux_e
        {
            get;
            set;
        }

        /// <summary>
        /// Read-only and fixed at 0, so this engine never reports any reheating energy.
        /// </summary>
        public double W_rechauf_e
        {
            get { return 0; }
        }

        public int id_encl_e
        {
            get;
            set;
        }

        public double phi_pertes_hvc_prim_e
        {
            get;
            set;
        }

        public double phi_pertes_vc_prim_e
        {
            get;
            set;
        }

        public double theta_moy_prim_e
        {
            get;
            set;
        }
        

        #endregion
        
        #region IMoteur_Distribution_Intergroupe_ECS_Extension Membres


        public double B2nd
        {
            get;
            set;
        }

        #endregion


        #region IMoteur_Distribution_Intergroupe_ECS_Extension Membres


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
