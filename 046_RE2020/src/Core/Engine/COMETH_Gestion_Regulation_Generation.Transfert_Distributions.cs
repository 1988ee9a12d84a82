/*
 * Builds the engine's primary (intergroup) heating and hot-water distribution objects from input
 * data items and registers them in this class's collections. For each input item, the code first
 * creates an output record and adds it to m_Data_Sortie_Gestion_Regulation_Generation. It then
 * picks a branch from the item's runtime type: built-in data types are built directly, and
 * extension data goes through ExtensionsManager. Every registered distribution gets empty
 * Broadcast lists keyed by its Index. The ECS method also rescans the heating enumerator with
 * Reset to pair each mixed extension's heating half with the heating item of the same Index.
 */
using System;
using System.Collections.Generic;
using System.Collections;
using System.Linq;

namespace RE2020.Core.Engine
{
    partial class COMETH_Gestion_Regulation_Generation : COMETH_Objet, IMoteur_Element_Systeme_Connecte_Espace_Tampon
    {

        /// <summary>
        /// Walks the heating enumerator to its end. Each item becomes an
        /// IMoteur_Distribution_Intergroupe_Chaud that is added to
        /// m_Dist_Primaire_Chaud_Collection. The enumerator is left exhausted, so later readers
        /// must call Reset first, as TransfertDistributionsPrimairesECS does.
        /// </summary>
        private void TransfertDistributionsPrimairesChaud(IEnumerator<NORBEMEX_Data_Distribution_Intergroupe_Chaud> lEnum_Dist_Primaire_Chaud)
        {
            while (lEnum_Dist_Primaire_Chaud.MoveNext())
            {
                // The distribution output record wraps the regulation output record, and both are
                // handed to the engine objects built below, which write into them.
                COMETH_Data_Sortie_Gestion_Regulation_Distribution_Intergroupe lEnum_GestReg_Sortie_Dist_Intergp = null;
                COMETH_Data_Sortie_Distribution_Intergroupe lEnum_Sortie_Dist_Intergp = null;

                lEnum_GestReg_Sortie_Dist_Intergp = new COMETH_Data_Sortie_Gestion_Regulation_Distribution_Intergroupe();
                lEnum_Sortie_Dist_Intergp = new COMETH_Data_Sortie_Distribution_Intergroupe();
                lEnum_Sortie_Dist_Intergp.Data_Sortie_Gestion_Regulation_Distribution_Intergroupe = lEnum_GestReg_Sortie_Dist_Intergp;
                // The record is added before the type test. Every input item therefore adds one
                // entry to the heating output collection, even one that matches neither branch.
                m_Data_Sortie_Gestion_Regulation_Generation.Data_Sortie_Distribution_Intergroupe_Chaud_Collection.Add(lEnum_Sortie_Dist_Intergp);

                // Built-in heating data is built with the concrete COMETH classes. Extension data
                // is handled in the else-if branch.
                if (lEnum_Dist_Primaire_Chaud.Current is COMETH_Data_Distribution_Intergroupe_Chaud)
                {
                    // The distribution receives the data item and the distribution output record.
                    // Its regulation object is built separately on the next line from the item's
                    // Ges_Reg_Primaire_Chaud and bound to the regulation output record.
                    IMoteur_Distribution_Intergroupe_Chaud lEnum_Dist_Infini_Prim_Chaud = new COMETH_Distribution_Intergroupe_Chaud(lEnum_Dist_Primaire_Chaud.Current as COMETH_Data_Distribution_Intergroupe_Chaud, lEnum_Sortie_Dist_Intergp);
                    // Transfert_Data is called right after construction with the same data object,
                    // so the regulation object holds the item's settings before the distribution
                    // is registered.
                    lEnum_Dist_Infini_Prim_Chaud.Ges_Reg_Primaire_Chaud = new COMETH_Gestion_Regulation_Intergroupe_Chaud((lEnum_Dist_Primaire_Chaud.Current as COMETH_Data_Distribution_Intergroupe_Chaud).Ges_Reg_Primaire_Chaud as COMETH_Data_Gestion_Regulation_Intergroupe_Chaud, lEnum_GestReg_Sortie_Dist_Intergp);
                    (lEnum_Dist_Infini_Prim_Chaud.Ges_Reg_Primaire_Chaud as COMETH_Gestion_Regulation_Intergroupe_Chaud).Transfert_Data((lEnum_Dist_Primaire_Chaud.Current as COMETH_Data_Distribution_Intergroupe_Chaud).Ges_Reg_Primaire_Chaud as COMETH_Data_Gestion_Regulation_Intergroupe_Chaud);

                    // Registration is keyed by Index. The three Broadcast dictionaries below use
                    // Dictionary.Add, which throws ArgumentException if two distributions share an
                    // Index.
                    m_Dist_Primaire_Chaud_Collection.Add(lEnum_Dist_Infini_Prim_Chaud);
                    // Each distribution starts with empty loss, circulation-loss and consumption
                    // lists that other code fills later.
                    m_Dist_Primaire_Chaud_Collection.Broadcast_Pertes_vc_Prim_Collection.Add(lEnum_Dist_Infini_Prim_Chaud.Index, new List<Broadcast_Pertes>());
                    m_Dist_Primaire_Chaud_Collection.Broadcast_Pertes_vc_Circ_Prim_Collection.Add(lEnum_Dist_Infini_Prim_Chaud.Index, new List<Broadcast_Pertes>());
                    m_Dist_Primaire_Chaud_Collection.Broadcast_Conso_Prim_Collection.Add(lEnum_Dist_Infini_Prim_Chaud.Index, new List<Broadcast_Conso>());
                }
                else if (lEnum_Dist_Primaire_Chaud.Current is IData_Distribution_Intergroupe_Chaud_Extension)
                {
                    // ExtensionsManager turns the extension data into an engine object. Its group
                    // list, secondary collection and ratio dictionaries are then replaced below.
                    IMoteur_Distribution_Intergroupe_Chaud lEnum_Dist_Intergroupe_Extension_Prim_Chaud = ExtensionsManager.AjouteDistributionIntergroupeChaudAuMoteur(lEnum_Dist_Primaire_Chaud.Current as IData_Distribution_Intergroupe_Chaud_Extension);

                    // Fresh, empty containers replace whatever the extension holds. They must be
                    // set, and the branches added, before Initialise runs.
                    lEnum_Dist_Intergroupe_Extension_Prim_Chaud.List_Gr = new List<int>();

                    // The secondary collection is filled from the input item's own iterator, not
                    // from the extension object.
                    lEnum_Dist_Intergroupe_Extension_Prim_Chaud.Ges_Reg_Primaire_Chaud.Dist_Second_Chaud_Collection = new COMETH_Distribution_Groupe_Chaud_Collection();
                    lEnum_Dist_Intergroupe_Extension_Prim_Chaud.Ges_Reg_Primaire_Chaud.Rat_Bes_Gr = new Dictionary<int, double>();
                    lEnum_Dist_Intergroupe_Extension_Prim_Chaud.Ges_Reg_Primaire_Chaud.Rat_Surf_Dess_Gr = new Dictionary<int, double>();
                    lEnum_Dist_Intergroupe_Extension_Prim_Chaud.Ges_Reg_Primaire_Chaud.Rat_Surf_Gr = new Dictionary<int, double>();

                    // The branches are added before Initialise, so Initialise sees the full
                    // Dist_Second_Chaud_Collection.
                    IEnumerator<NORBEMEX_Data_Distribution_Groupe_Chaud> lEnum_Dist_Second_Chaud = lEnum_Dist_Primaire_Chaud.Current.Ges_Reg_Primaire_Chaud.IDist_Second_Chaud_iterator;
                    // Each secondary branch gets its own fresh output record and a
                    // COMETH_Gestion_Regulation_Chaud built from its data's
                    // Gestion_Regulation_Chaud. The cast to COMETH_Data_Distribution_Groupe_Chaud
                    // yields null for other data types.
                    while (lEnum_Dist_Second_Chaud.MoveNext())
                    {
                        COMETH_Data_Sortie_Distribution_Groupe lData_Sortie_Dist_Groupe = new COMETH_Data_Sortie_Distribution_Groupe();
                        COMETH_Distribution_Groupe_Chaud lDist_Groupe = new COMETH_Distribution_Groupe_Chaud(lEnum_Dist_Second_Chaud.Current as COMETH_Data_Distribution_Groupe_Chaud, lData_Sortie_Dist_Groupe);
                        lDist_Groupe.Gestion_Regulation_Chaud = new COMETH_Gestion_Regulation_Chaud((lEnum_Dist_Second_Chaud.Current as COMETH_Data_Distribution_Groupe_Chaud).Gestion_Regulation_Chaud);
                        lEnum_Dist_Intergroupe_Extension_Prim_Chaud.Ges_Reg_Primaire_Chaud.Dist_Second_Chaud_Collection.Add(lDist_Groupe);
                    }
                    (lEnum_Dist_Intergroupe_Extension_Prim_Chaud as IMoteur_Extension).Initialise();

                    // Registration comes after Initialise, so the collection only receives an
                    // initialised extension.
                    m_Dist_Primaire_Chaud_Collection.Add(lEnum_Dist_Intergroupe_Extension_Prim_Chaud);

                    m_Dist_Primaire_Chaud_Collection.Broadcast_Pertes_vc_Prim_Collection.Add(lEnum_Dist_Intergroupe_Extension_Prim_Chaud.Index, new List<Broadcast_Pertes>());
                    m_Dist_Primaire_Chaud_Collection.Broadcast_Pertes_vc_Circ_Prim_Collection.Add(lEnum_Dist_Intergroupe_Extension_Prim_Chaud.Index, new List<Broadcast_Pertes>());
                    m_Dist_Primaire_Chaud_Collection.Broadcast_Conso_Prim_Collection.Add(lEnum_Dist_Intergroupe_Extension_Prim_Chaud.Index, new List<Broadcast_Conso>());
                }
            }
        }

        /// <summary>
        /// Walks the hot-water enumerator with three branches: built-in data, ECS extension and
        /// mixed extension. The heating enumerator is only used by the mixed branch, which resets
        /// it before and after its scan. Reset must therefore be supported by whatever enumerator
        /// is passed in.
        /// </summary>
        private void TransfertDistributionsPrimairesECS(IEnumerator<NORBEMEX_Data_Distribution_Intergroupe_ECS> lEnum_Dist_Primaire_ECS, IEnumerator<NORBEMEX_Data_Distribution_Intergroupe_Chaud> lEnum_Dist_Primaire_Chaud)
        {
            while (lEnum_Dist_Primaire_ECS.MoveNext())
            {
                // Each ECS input item adds one output record to the ECS output collection before
                // its type is tested, as in the heating method.
                COMETH_Data_Sortie_Distribution_Intergroupe lEnum_Sortie_Dist_Intergp = null;

                lEnum_Sortie_Dist_Intergp = new COMETH_Data_Sortie_Distribution_Intergroupe();

                COMETH_Data_Sortie_Gestion_Regulation_Distribution_Intergroupe lEnum_GestReg_Sortie_Dist_Intergp = null;
                lEnum_GestReg_Sortie_Dist_Intergp = new COMETH_Data_Sortie_Gestion_Regulation_Distribution_Intergroupe();
                lEnum_Sortie_Dist_Intergp.Data_Sortie_Gestion_Regulation_Distribution_Intergroupe = lEnum_GestReg_Sortie_Dist_Intergp;
                m_Data_Sortie_Gestion_Regulation_Generation.Data_Sortie_Distribution_Intergroupe_ECS_Collection.Add(lEnum_Sortie_Dist_Intergp);

                // Unlike the heating path, Transfert_Data here is called on the distribution
                // itself. No separate regulation object is built.
                if (lEnum_Dist_Primaire_ECS.Current is COMETH_Data_Distribution_Intergroupe_ECS)
                {
                    COMETH_Distribution_Intergroupe_ECS lEnum_Dist_Infini_Primaire_ECS = new COMETH_Distribution_Intergroupe_ECS(lEnum_Dist_Primaire_ECS.Current as COMETH_Data_Distribution_Intergroupe_ECS, lEnum_Sortie_Dist_Intergp);
                    lEnum_Dist_Infini_Primaire_ECS.Transfert_Data(lEnum_Dist_Primaire_ECS.Current as COMETH_Data_Distribution_Intergroupe_ECS);
                    m_Dist_Primaire_ECS_Collection.Add(lEnum_Dist_Infini_Primaire_ECS);

                    // ECS distributions get only loss and consumption lists, with no
                    // circulation-loss list. Dictionary.Add throws on a repeated Index.
                    m_Dist_Primaire_ECS_Collection.Broadcast_Pertes_vc_Prim_Collection.Add(lEnum_Dist_Infini_Primaire_ECS.Index, new List<Broadcast_Pertes>());
                    m_Dist_Primaire_ECS_Collection.Broadcast_Conso_Prim_Collection.Add(lEnum_Dist_Infini_Primaire_ECS.Index, new List<Broadcast_Conso>());
                }
                else if (lEnum_Dist_Primaire_ECS.Current is IData_Distribution_Intergroupe_ECS_Extension)
                {
                    // The ECS extension's group list, ratio dictionaries and secondary collection
                    // are replaced with empty ones before its secondary branches are added and
                    // Initialise runs.
                    IMoteur_Distribution_Intergroupe_ECS lEnum_Dist_Intergroupe_Primaire_Extension_ECS = ExtensionsManager.AjouteDistributionIntergroupeEcsAuMoteur(lEnum_Dist_Primaire_ECS.Current as IData_Distribution_Intergroupe_ECS_Extension);
                    lEnum_Dist_Intergroupe_Primaire_Extension_ECS.List_Gr = new List<int>();
                    lEnum_Dist_Intergroupe_Primaire_Extension_ECS.Rat_Bes_Gr_Ecs = new Dictionary<int, double>();
                    lEnum_Dist_Intergroupe_Primaire_Extension_ECS.Rat_Surf_Gr_Ecs = new Dictionary<int, double>();
                    lEnum_Dist_Intergroupe_Primaire_Extension_ECS.Dist_Second_ECS_Collection = new COMETH_Distribution_Groupe_ECS_Collection();
                    // The secondary ECS branches come from the input item's
                    // Dist_Second_ECS_Collection. Each is built with the data object alone,
                    // without an output record.
                    foreach (NORBEMEX_Data_Distribution_Groupe_ECS lEnum_Dist_Second_ECS in lEnum_Dist_Primaire_ECS.Current.Dist_Second_ECS_Collection)
                    {
                        lEnum_Dist_Intergroupe_Primaire_Extension_ECS.Dist_Second_ECS_Collection.Add(new COMETH_Distribution_Groupe_ECS(lEnum_Dist_Second_ECS as COMETH_Data_Distribution_Groupe_ECS));
                    }
                    (lEnum_Dist_Intergroupe_Primaire_Extension_ECS as IMoteur_Extension).Initialise();

                    m_Dist_Primaire_ECS_Collection.Add(lEnum_Dist_Intergroupe_Primaire_Extension_ECS);
                    m_Dist_Primaire_ECS_Collection.Broadcast_Pertes_vc_Prim_Collection.Add(lEnum_Dist_Intergroupe_Primaire_Extension_ECS.Index, new List<Broadcast_Pertes>());
                    m_Dist_Primaire_ECS_Collection.Broadcast_Conso_Prim_Collection.Add(lEnum_Dist_Intergroupe_Primaire_Extension_ECS.Index, new List<Broadcast_Conso>());
                }
                else if (lEnum_Dist_Primaire_ECS.Current is IData_Distribution_Intergroupe_Mixte_Extension)
                {
                    // A mixed extension yields one object holding both an ECS half
                    // (Distrib_Intergp_ECS) and a heating half (Distrib_Intergp_Chaud). The ECS
                    // half is prepared and registered first.
                    IMoteur_Distribution_Intergroupe_Mixte lEnum_Dist_Intergroupe_Mixte_Extension = ExtensionsManager.AjouteDistributionIntergroupeMixteAuMoteur(lEnum_Dist_Primaire_ECS.Current as IData_Distribution_Intergroupe_Mixte_Extension);

                    lEnum_Dist_Intergroupe_Mixte_Extension.Distrib_Intergp_ECS.List_Gr = new List<int>();
                    lEnum_Dist_Intergroupe_Mixte_Extension.Distrib_Intergp_ECS.Rat_Bes_Gr_Ecs = new Dictionary<int, double>();
                    lEnum_Dist_Intergroupe_Mixte_Extension.Distrib_Intergp_ECS.Rat_Surf_Gr_Ecs = new Dictionary<int, double>();
                    lEnum_Dist_Intergroupe_Mixte_Extension.Distrib_Intergp_ECS.Dist_Second_ECS_Collection = new COMETH_Distribution_Groupe_ECS_Collection();

                    foreach (NORBEMEX_Data_Distribution_Groupe_ECS lEnum_Dist_Second_ECS in lEnum_Dist_Primaire_ECS.Current.Dist_Second_ECS_Collection)
                    {
                        lEnum_Dist_Intergroupe_Mixte_Extension.Distrib_Intergp_ECS.Dist_Second_ECS_Collection.Add(new COMETH_Distribution_Groupe_ECS(lEnum_Dist_Second_ECS as COMETH_Data_Distribution_Groupe_ECS));
                    }
                    // Only the ECS half is initialised here. The whole extension's Initialise runs
                    // later, after the heating half, and only if a matching heating item is found.
                    lEnum_Dist_Intergroupe_Mixte_Extension.Distrib_Intergp_ECS.Initialise();

                    // The ECS half, not the mixed wrapper, goes into the ECS collection and
                    // provides the Index keys.
                    m_Dist_Primaire_ECS_Collection.Add(lEnum_Dist_Intergroupe_Mixte_Extension.Distrib_Intergp_ECS);
                    m_Dist_Primaire_ECS_Collection.Broadcast_Pertes_vc_Prim_Collection.Add(lEnum_Dist_Intergroupe_Mixte_Extension.Distrib_Intergp_ECS.Index, new List<Broadcast_Pertes>());
                    m_Dist_Primaire_ECS_Collection.Broadcast_Conso_Prim_Collection.Add(lEnum_Dist_Intergroupe_Mixte_Extension.Distrib_Intergp_ECS.Index, new List<Broadcast_Conso>());

                    // The heating enumerator may already have been walked to its end, so it is
                    // rewound to scan every heating item for the partner of this mixed ECS item.
                    lEnum_Dist_Primaire_Chaud.Reset();

                    while (lEnum_Dist_Primaire_Chaud.MoveNext())
                    {
                        // Pairing needs both a mixed-extension heating item and an Index equal to
                        // the ECS item's Index. For example, ECS item Index 2 pairs only with a
                        // mixed heating item whose Index is 2.
                        if ((lEnum_Dist_Primaire_Chaud.Current is IData_Distribution_Intergroupe_Mixte_Extension) && lEnum_Dist_Primaire_Chaud.Current.Index == lEnum_Dist_Primaire_ECS.Current.Index)
                        {
                            // The heating output record is created only when a partner is found,
                            // so the heating output collection grows by one per matched pair.
                            COMETH_Data_Sortie_Gestion_Regulation_Distribution_Intergroupe lEnum_GestReg_Sortie_Dist_Intergp_chaud = null;
                            COMETH_Data_Sortie_Distribution_Intergroupe lEnum_Sortie_Dist_Intergp_chaud = null;

                            lEnum_GestReg_Sortie_Dist_Intergp_chaud = new COMETH_Data_Sortie_Gestion_Regulation_Distribution_Intergroupe();
                            lEnum_Sortie_Dist_Intergp_chaud = new COMETH_Data_Sortie_Distribution_Intergroupe();
                            lEnum_Sortie_Dist_Intergp_chaud.Data_Sortie_Gestion_Regulation_Distribution_Intergroupe = lEnum_GestReg_Sortie_Dist_Intergp_chaud;
                            m_Data_Sortie_Gestion_Regulation_Generation.Data_Sortie_Distribution_Intergroupe_Chaud_Collection.Add(lEnum_Sortie_Dist_Intergp_chaud);

                            // The heating half's group list, secondary collection and ratio
                            // dictionaries are replaced before its branches are added. This
                            // mirrors the heating extension branch.
                            lEnum_Dist_Intergroupe_Mixte_Extension.Distrib_Intergp_Chaud.List_Gr = new List<int>();

                            lEnum_Dist_Intergroupe_Mixte_Extension.Distrib_Intergp_Chaud.Ges_Reg_Primaire_Chaud.Dist_Second_Chaud_Collection = new COMETH_Distribution_Groupe_Chaud_Collection();
                            lEnum_Dist_Intergroupe_Mixte_Extension.Distrib_Intergp_Chaud.Ges_Reg_Primaire_Chaud.Rat_Bes_Gr = new Dictionary<int, double>();
                            lEnum_Dist_Intergroupe_Mixte_Extension.Distrib_Intergp_Chaud.Ges_Reg_Primaire_Chaud.Rat_Surf_Dess_Gr = new Dictionary<int, double>();
                            lEnum_Dist_Intergroupe_Mixte_Extension.Distrib_Intergp_Chaud.Ges_Reg_Primaire_Chaud.Rat_Surf_Gr = new Dictionary<int, double>();

                            // The secondary heating branches come from the matched heating input
                            // item, not from the ECS item or the extension object.
                            IEnumerator<NORBEMEX_Data_Distribution_Groupe_Chaud> lEnum_Dist_Second_Chaud = lEnum_Dist_Primaire_Chaud.Current.Ges_Reg_Primaire_Chaud.IDist_Second_Chaud_iterator;

                            // Each branch is built the same way as in
                            // TransfertDistributionsPrimairesChaud, with a fresh output record and
                            // its own regulation object.
                            while (lEnum_Dist_Second_Chaud.MoveNext())
                            {
                                COMETH_Data_Sortie_Distribution_Groupe lData_Sortie_Dist_Groupe = new COMETH_Data_Sortie_Distribution_Groupe();
                                COMETH_Distribution_Groupe_Chaud lDist_Groupe = new COMETH_Distribution_Groupe_Chaud(lEnum_Dist_Second_Chaud.Current as COMETH_Data_Distribution_Groupe_Chaud, lData_Sortie_Dist_Groupe);
                                lDist_Groupe.Gestion_Regulation_Chaud = new COMETH_Gestion_Regulation_Chaud((lEnum_Dist_Second_Chaud.Current as COMETH_Data_Distribution_Groupe_Chaud).Gestion_Regulation_Chaud);
                                lEnum_Dist_Intergroupe_Mixte_Extension.Distrib_Intergp_Chaud.Ges_Reg_Primaire_Chaud.Dist_Second_Chaud_Collection.Add(lDist_Groupe);
                            }

                            // The heating half is initialised first, and then the whole mixed
                            // extension. Both halves are therefore prepared when the
                            // extension-level Initialise runs.
                            lEnum_Dist_Intergroupe_Mixte_Extension.Distrib_Intergp_Chaud.Initialise();
                            (lEnum_Dist_Intergroupe_Mixte_Extension as IMoteur_Extension).Initialise();
                            // The heating half is registered in the heating collection. A second
                            // matching heating item would reach these Add calls with the same
                            // Index key, and Dictionary.Add would throw.
                            m_Dist_Primaire_Chaud_Collection.Add(lEnum_Dist_Intergroupe_Mixte_Extension.Distrib_Intergp_Chaud);
                            m_Dist_Primaire_Chaud_Collection.Broadcast_Pertes_vc_Prim_Collection.Add(lEnum_Dist_Intergroupe_Mixte_Extension.Distrib_Intergp_Chaud.Index, new List<Broadcast_Pertes>());
                            m_Dist_Primaire_Chaud_Collection.Broadcast_Pertes_vc_Circ_Prim_Collection.Add(lEnum_Dist_Intergroupe_Mixte_Extension.Distrib_Intergp_Chaud.Index, new List<Broadcast_Pertes>());
                            m_Dist_Primaire_Chaud_Collection.Broadcast_Conso_Prim_Collection.Add(lEnum_Dist_Intergroupe_Mixte_Extension.Distrib_Intergp_Chaud.Index, new List<Broadcast_Conso>());
                        }
                    }
                    // The enumerator is rewound again, so the next mixed ECS item and any later
                    // reader start from the first heating item.
                    lEnum_Dist_Primaire_Chaud.Reset();
                }
            }
        }
    }
}
