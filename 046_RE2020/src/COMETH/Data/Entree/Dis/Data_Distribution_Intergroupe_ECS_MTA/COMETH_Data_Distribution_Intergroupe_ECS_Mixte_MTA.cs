/*
 * Adapts a COMETH_Distribution_Intergroupe_Mixte_MTA engine to the
 * IMoteur_Distribution_Intergroupe_ECS_MTA_Extension contract, so code that expects an ECS
 * intergroup distribution engine can hold the mixed one. The only link to the engine is the
 * MoteurCometh_Distribution_Intergroupe_Mixte_Mta field. Data reads and writes that field, and
 * Index reads and writes the engine's own Index. The other interface members are stored
 * auto-properties, a constant getter or bodies with no statements, so calculation and hourly
 * events change nothing here. The engine must be assigned, through the field or Data, before Index
 * is used.
 */
using System;
using System.Collections.Generic;
using COMETH.Moteur;
using COMETH.Moteur.Dis.Distribution_Intergroupe_Mixte_MTA;
using RE2020.Extensions;
using RE2020.Extensions.EspaceTampon;
using RE2020.Extensions.Distribution_Groupe_ECS;
using RE2020.Extensions.Distribution_Intergroupe_ECS;


namespace COMETH.Data.Entree.Dis.Data_Distribution_Intergroupe_ECS_MTA
{
    internal class COMETH_Data_Distribution_Intergroupe_ECS_Mixte_MTA : IMoteur_Distribution_Intergroupe_ECS_MTA_Extension
    {
        #region Constantes

        #endregion

        #region variables
        public COMETH_Distribution_Intergroupe_Mixte_MTA MoteurCometh_Distribution_Intergroupe_Mixte_Mta;
        /// <summary>
        /// Guards the finalizer: the engine reference is dropped there only while this flag is
        /// true.
        /// </summary>
        private bool DansUneDistribMixte;
        #endregion

        #region Propriétés
       
        #endregion

        #region Constructeur
        public COMETH_Data_Distribution_Intergroupe_ECS_Mixte_MTA()
        {
            
        }
        #endregion

        #region Destructeur
        ~COMETH_Data_Distribution_Intergroupe_ECS_Mixte_MTA()
        {
            if (DansUneDistribMixte) MoteurCometh_Distribution_Intergroupe_Mixte_Mta = null;
        }
        private object MonObjetParent;
        #endregion

        #region Méthodes

        #endregion

        #region IMoteur_Distribution_Intergroupe_ECS_Extension Implementation

        public NORBEMEX_Data_Distribution_Intergroupe_ECS Data
        {
            // The double cast goes through object, so it is checked at run time: a null engine
            // comes back as null, and an engine object that does not implement
            // NORBEMEX_Data_Distribution_Intergroupe_ECS throws InvalidCastException.
            get =>(NORBEMEX_Data_Distribution_Intergroupe_ECS)(object)MoteurCometh_Distribution_Intergroupe_Mixte_Mta;
            set
            {
                // Only a value whose runtime type is the mixed MTA engine is kept. Any other
                // value, null included, leaves the current engine in place without an error.
                if ((object)value is COMETH_Distribution_Intergroupe_Mixte_MTA)
                    MoteurCometh_Distribution_Intergroupe_Mixte_Mta = (COMETH_Distribution_Intergroupe_Mixte_MTA)(object)value;
            }
        }

        public int Index
        {
            // Reads the engine's Index as a COMETH_Objet, so a null engine throws
            // NullReferenceException instead of returning a default.
            get { return ((COMETH_Objet)MoteurCometh_Distribution_Intergroupe_Mixte_Mta).Index; }
            set { ((COMETH_Objet)MoteurCometh_Distribution_Intergroupe_Mixte_Mta).Index = value; }
        }

        public double Adess_e { get; set; }

        public void Calcul_Theta_moy_prim_e(double aTheta_Depart_Prim_e)
        {

        }

        public IMoteur_Distribution_Groupe_ECS_Collection Dist_Second_ECS_Collection { get; set; }

        public int Id_Et { get; set; }

        public void Init()
        {
            return;
        }

        public List<int> List_Gr { get; set; }

        public double Phi_Sys_Prim_Ecs { get; set; }

        public Dictionary<int, double> Rat_Bes_Gr_Ecs { get; set; }

        public Dictionary<int, double> Rat_Surf_Gr_Ecs { get; set; }

        public void Run()
        {

        }

        public double Sum_Agr_e { get; set; }
        public double W_aux_e { get; set; }

        /// <summary>
        /// Has no backing value; it always reports 0 whatever the other properties hold.
        /// </summary>
        public double W_rechauf_e
        {
            get
            {
                return 0;
            }
        }

        public int id_encl_e { get; set; }

        public double phi_pertes_hvc_prim_e { get; set; }

        public double phi_pertes_vc_prim_e { get; set; }

        public double theta_moy_prim_e { get; set; }

        public double B2nd { get; set; }

        #endregion

        #region Méthodes IMoteur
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


}
