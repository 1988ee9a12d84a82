/*
 * Wraps one input record for a mixed intergroup MTA distribution in an engine object. The
 * constructor takes the caller's record, cast to the concrete COMETH data type, and the Data
 * property returns it or, when set, copies four members into it. Public fields and internally
 * settable properties hold calculation quantities, and six attribute-tagged ISortieMoteur
 * properties stand for climate and calendar outputs. Initialise must follow construction, since it
 * reaches through the record to the first secondary heating network. A companion collection class
 * declares list-style members plus Init and Run entry points over the engine interface.
 */
namespace COMETH.Moteur.Dis.Distribution_Intergroupe_Mixte_MTA
{
    using RE2020.Extensions;
    using RE2020.Extensions.Distribution_Intergroupe_Mixte;
    using RE2020.Extensions.Enums;
    using System;
    using System.Collections.Generic;

    /// <summary>
    /// Name, assigned in the constructor, is inherited from COMETH_Objet, since this class does not
    /// declare it.
    /// </summary>
    internal class COMETH_Distribution_Intergroupe_Mixte_MTA : COMETH_Objet
    {
        #region attributs publics

        /// <summary>
        /// The wrapped input record. Assigning this public field directly replaces the whole
        /// object, unlike the Data setter, which only copies four members into the existing one.
        /// </summary>
        public Data.Entree.Dis.Data_Distribution_Intergroupe_Mixte_MTA.COMETH_Data_Distribution_Intergroupe_Mixte_MTA lCOMETH_Data_Dist_Intergroupe_Mixte;

        /// <summary>
        /// Created empty by the constructor.
        /// </summary>
        public Data.Entree.Dis.Data_Distribution_Intergroupe_Mixte_MTA.COMETH_Data_Distribution_Intergroupe_Mixte_MTA_Collection lCOMETH_Data_Dist_Intergroupe_Mixte_collection;


        public int Aut_Ch_Eff;

        public double a_ecs;
        public double b_ecs;
        public double c_ecs;
        public double a_ch;
        public double b_ch;
        public double c_ch;

        public double S_Module;
        public double Theta_moy;
        /// <summary>
        /// Properties with internal setters: any caller can read them, but only code in the same
        /// assembly can write them.
        /// </summary>
        public double Mod_pertes_mixte { get; internal set; }
        public double Mod_circ { get; internal set; }
        public double Theta_out_prim { get; internal set; }
        /// <summary>
        /// The constructor does not set this, so it stays null until a caller assigns a list.
        /// </summary>
        public List<int> List_Gr;

        public double B2nd;
        public double Phi_Sys_Prim;
        public double Phi_Pertes_Vc;
        public double Phi_pertes_hvc { get; internal set; }
        public double Phi_aux_vc { get; internal set; }
        /// <summary>
        /// C# is case-sensitive, so this field is a separate member from the Phi_aux_vc property
        /// above; writing one leaves the other unchanged.
        /// </summary>
        public double Phi_Aux_Vc;
        public double Waux;
        public double Q_sys;
        public double Q_sys_ch_ds;
        public double q_ECS_Mod;
        public double q_ECS;
        public double P_ECS;
        public double P_CH;
        public double Theta_2nd_e;
        public double P_ECS_mod;
        public double UA_HX_ECS_mod;
        public double P_CH_mod;
        public double UA_HX_CH_mod;
        public double DTLM;
        public double Delta_Te;
        public double Delta_Ts;
        public double Theta_in_prim_ECS;
        public double Theta_out_prim_ECS;
        public double Theta_in_prim_CH;
        public double Theta_out_prim_CH;
        public double q_prim_ECS;
        public double Q_prim_ECS;
        public double Q_prim_CH;
        public double Temps_ECS;

        public double q_prim_statique_ECS;
        public double Theta_out_prim_statique_ECS;
        public double Theta_in_prim_statique_ECS;
        public double Q_prim_statique_ECS;
        public double q_prim_statique_CH;
        public double Theta_out_prim_statique_CH;
        public double Theta_in_prim_statique_CH;
        public double Q_prim_statique_CH;
        public double Temps_statique_ECS;
        public double Temps_statique_CH;
        public double Temps_statique;

        public double S_ech;
        public double R_ech_ECS;
        public double R_ech_CH;
        public double R_si;
        public double H_ech_ECS;
        public double H_ech_CH;
        public double H_ECS;
        public double H_mixte;
        public double H_chauffage;
        public double H_module;
        public double Phi_module;
        public double Phi_module_ECS;
        public double Phi_module_statique;
        public double Phi_module_CH;
        public double Phi_module_ECS_CH;
        public double Theta_moy_ECS;
        public double Theta_moy_CH;
        public double Theta_moy_mixte_ECS_CH;
        public double Theta_moy_statique_mixte;
        public double Theta_moy_statique_CH;
        public double Theta_moy_statique_ECS;
        public double Theta_amb;
        public double Theta_vc;
        public double Theta_hvc;
        public double Theta_moy_statique;
        public double q_moyen;
        public double C_aux_gene;
        public double C_aux_gene_mod;
        public double Phi_recup;
        public double Phi_recup_mod;
        public double q_ds_nom_ch;
        public double q_prim_chauffage;
        public double Temps_ECS_CH;
        public double Temps_CH;
        public double Temps_ECS_seule;
        public double Temps_CH_seul;
        public double phi_pertes_vc_gaines_MTA;
        public double phi_pertes_hvc_gaines_MTA;

        // besoins en calcul dynamique et statique
        public double somme_besoins;
        #endregion

        #region attributs privés

        private Data.Entree.Dis.Data_Distribution_Intergroupe_ECS_MTA.COMETH_Data_Distribution_Intergroupe_ECS_Mixte_MTA DataECS;

        #endregion

        public Data.Entree.Dis.Data_Distribution_Intergroupe_Mixte_MTA.COMETH_Data_Distribution_Intergroupe_Mixte_MTA Data
        {
            // Returns the wrapped input data without changing it.
            get
            {
                
                return this.lCOMETH_Data_Dist_Intergroupe_Mixte;
            }
            // Copies only Ges_Reg_Primaire_Chaud, Id_Gen, Type_Prim and Name into the existing
            // wrapped object instead of replacing it. Its other members therefore keep their
            // values, and any other holder of the same object sees the change. A null value throws
            // NullReferenceException on the first member read.
            set
            {
                this.lCOMETH_Data_Dist_Intergroupe_Mixte.Ges_Reg_Primaire_Chaud = value.Ges_Reg_Primaire_Chaud;
                this.lCOMETH_Data_Dist_Intergroupe_Mixte.Id_Gen = value.Id_Gen;
                this.lCOMETH_Data_Dist_Intergroupe_Mixte.Type_Prim = value.Type_Prim;
                this.lCOMETH_Data_Dist_Intergroupe_Mixte.Name = value.Name;
            }
        }
        /// <summary>
        /// Forwards to the wrapped record's Index, so reads and writes go to that object rather
        /// than to state on this class.
        /// </summary>
        private int Index { get { return this.lCOMETH_Data_Dist_Intergroupe_Mixte.Index; } set { this.lCOMETH_Data_Dist_Intergroupe_Mixte.Index = value; } }
        public Data.Entree.Dis.Data_Distribution_Intergroupe_Mixte_MTA.COMETH_Data_Distribution_Intergroupe_Mixte_MTA m_Ges_Reg_Primaire_Chaud;
        /// <summary>
        /// Each ISortieMoteur property carries an attribute naming the climate or calendar output
        /// kind it stands for. No code in this class assigns them, so they stay null until set from
        /// outside.
        /// </summary>
        [RT_SortieClimat(RT_Types_SortiesClimat.Temp_Eau)]
        public ISortieMoteur<double> Temp_Eau { get; set; }
        [RT_SortieClimat(RT_Types_SortiesClimat.Temp_Ext_Chauf)]
        public ISortieMoteur<double> Temp_Ext { get; set; }
        [RT_SortieClimat(RT_Types_SortiesClimat.Mode_de_Calcul)]
        public ISortieMoteur<E_Mode_de_calcul> Mode_Calcul { get; set; }
        [RT_SortieCalendrier(RT_Types_SortiesCalendrier.TempsSimulation)]
        public ISortieMoteur<int> TempsSimulation { get; set; }
        [RT_SortieCalendrier(RT_Types_SortiesCalendrier.NumMois)]
        public ISortieMoteur<RT_Mois> NumMois { get; set; }
        [RT_SortieCalendrier(RT_Types_SortiesCalendrier.NumJour)]
        public ISortieMoteur<int> NumJour { get; set; }

        /// <summary>
        /// The interface argument is cast to the concrete COMETH data type, and any other
        /// implementation throws InvalidCastException. The wrapped record is the caller's object
        /// itself, not a copy. A null argument casts to null, and Initialise then fails when it
        /// reads Data.
        /// </summary>
        public COMETH_Distribution_Intergroupe_Mixte_MTA(RE2020.Extensions.Distribution_Intergroupe_ECS.NORBEMEX_Distribution_Intergroupe_Mixte_MTA aDist_Primaire_Mixte, Data.Sortie.Dis.Data_Distribution.COMETH_Data_Sortie_Distribution_Intergroupe aData_Sortie_Distribution_Intergroupe)
        {
            this.lCOMETH_Data_Dist_Intergroupe_Mixte = new Data.Entree.Dis.Data_Distribution_Intergroupe_Mixte_MTA.COMETH_Data_Distribution_Intergroupe_Mixte_MTA();
            this.lCOMETH_Data_Dist_Intergroupe_Mixte_collection = new Data.Entree.Dis.Data_Distribution_Intergroupe_Mixte_MTA.COMETH_Data_Distribution_Intergroupe_Mixte_MTA_Collection();

            Name = "COMETH_Distribution_Intergroupe_ECS_MTA";

            lCOMETH_Data_Dist_Intergroupe_Mixte = (Data.Entree.Dis.Data_Distribution_Intergroupe_Mixte_MTA.COMETH_Data_Distribution_Intergroupe_Mixte_MTA)aDist_Primaire_Mixte;
            if (aData_Sortie_Distribution_Intergroupe != null)
            {
            }
        }

        /// <summary>
        /// Reads through the Data getter, so it needs the constructor's record to be non-null with
        /// Ges_Reg_Primaire_Chaud set. Call it only after construction.
        /// </summary>
        public void Initialise()
        {
            // Flags the first secondary heating network as connected to duct outlet 1, so this
            // call needs a non-empty secondary collection.
            this.Data.Ges_Reg_Primaire_Chaud.Dist_Second_Chaud_Collection[0].IsConnectedToBoucheConduit = true;
            this.Data.Ges_Reg_Primaire_Chaud.Dist_Second_Chaud_Collection[0].IdBoucheConduit = 1;
        }

        /// <summary>
        /// Matches the EventHandler signature (object sender, EventArgs e), so it can be subscribed
        /// to a standard .NET event.
        /// </summary>
        public void Termine(Object sender, EventArgs e)
        {
        }
    }

    /// <summary>
    /// Collection of engine objects typed by the IMoteur_Distribution_Intergroupe_Mixte_MTA
    /// interface and built on COMETH_Collection_Base. Init and Run take int-keyed dictionaries of
    /// doubles.
    /// </summary>
    internal class COMETH_Distribution_Intergroupe_Mixte_MTA_Collection : COMETH_Collection_Base<IMoteur_Distribution_Intergroupe_Mixte_MTA>
    {
        #region Constructeurs
        public COMETH_Distribution_Intergroupe_Mixte_MTA_Collection() : base() { }
        #endregion

        public void Add(IMoteur_Distribution_Intergroupe_Mixte_MTA item)
        {

        }

        public bool Contains(IMoteur_Distribution_Intergroupe_Mixte_MTA item)
        {
            return default;
        }

        public void CopyTo(IMoteur_Distribution_Intergroupe_Mixte_MTA[] array, int arrayIndex)
        {

        }

        public int IndexOf(IMoteur_Distribution_Intergroupe_Mixte_MTA item)
        {
            return default;
        }
        public void Init(Dictionary<int, double> a_Rat_Surf_Gr_Ecs, double m_Adess_e)
        {

        }

        public void Insert(int index, IMoteur_Distribution_Intergroupe_Mixte_MTA item)
        {

        }

        public bool Remove(IMoteur_Distribution_Intergroupe_Mixte_MTA item)
        {
            return default;
        }

        public void Run(Dictionary<int, double> a_Rat_Bes_Gr_Ecs, Dictionary<int, double> a_Rat_Surf_Gr_Ecs)
        {

        }

    }
}
