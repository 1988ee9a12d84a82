/*
 * Turns input distribution data into engine distribution objects and registers them in the class's
 * m_Dist_Primaire_Chaud_Collection, m_Dist_Primaire_Froid_Collection and
 * m_Dist_Primaire_ECS_Collection. Each method walks an enumerator of data and creates fresh
 * output-data holders for each item. It wraps the item in a COMETH engine object, or gets one from
 * ExtensionsManager when the item is an extension type, then attaches regulation and secondary
 * distributions. Finally it adds the object to its collection and opens empty broadcast lists
 * keyed by the object's Index. The CTA method picks indices from what the Chaud collection already
 * holds, so entries added before it is called shape the indices it assigns.
 */
using System.Collections.Generic;


using COMETH.Data.Sortie.Dis.Data_Distribution;
using COMETH.Data.Sortie.Dis.Data_Gestion_Regulation_Distribution_Intergroupe;
using COMETH.Moteur.Dis.Distribution_CTA;
using COMETH.Moteur.Dis.Distribution_Groupe;


using RT2012.Extensions;
using RT2012.Extensions.Distribution_Intergroupe;
using RT2012.Extensions.Distribution_Intergroupe_Chaud;
using RT2012.Extensions.Distribution_Intergroupe_ECS;
using RT2012.Extensions.Distribution_Intergroupe_Mixte;
using RT2012.Extensions.EspaceTampon;

namespace COMETH.Moteur.Gen.Gestion_Regulation_Generation
{
    public partial class COMETH_Gestion_Regulation_Generation : COMETH_Objet, IMoteur_Element_Systeme_Connecte_Espace_Tampon
	{
        /// <summary>
        /// For each CTA Chaud data item, builds a new intergroup Chaud primary with one CTA
        /// secondary under it, and gives that primary a fresh index.
        /// </summary>
        private void TranfertDistributionsCtaChaud(IEnumerator<NORBEMEX_Distribution_CTA_Chaud> lEnum_Dist_CTA_Chaud)
        {
            while (lEnum_Dist_CTA_Chaud.MoveNext())
            {
                // Fresh output holders per item, so no two distributions share output data; the
                // regulation holder is hung under the intergroup holder so both engine objects
                // below write into linked outputs.
                COMETH_Data_Sortie_Distribution_Groupe lData_Sortie_Distribution_Groupe = new COMETH_Data_Sortie_Distribution_Groupe();
                COMETH_Data_Sortie_Gestion_Regulation_Distribution_Intergroupe lData_Sortie_Gestion_Regulation_Distribution_Intergroupe = new COMETH_Data_Sortie_Gestion_Regulation_Distribution_Intergroupe();
                COMETH_Data_Sortie_Distribution_Intergroupe lData_Sortie_Distribution_Intergroupe = new COMETH_Data_Sortie_Distribution_Intergroupe();
                lData_Sortie_Distribution_Intergroupe.Data_Sortie_Gestion_Regulation_Distribution_Intergroupe = lData_Sortie_Gestion_Regulation_Distribution_Intergroupe;
                // The list of taken indices is rebuilt on every pass, so primaries added by
                // earlier passes of this same loop count as taken.
                List<int> lGr_list_sommeillants = new List<int>();
                foreach (IMoteur_Distribution_Intergroupe_Chaud dis_cot in m_Dist_Primaire_Chaud_Collection)
                    lGr_list_sommeillants.Add(dis_cot.Index);

                // Finds the smallest integer from 1 up that no primary uses: with indices {1, 2,
                // 4} already present, 1 and 2 are taken, so ind_gr ends at 3; with an empty
                // collection it stays 1.
                int ind_gr = 1;//because we need to have Chaud emetteurs neighbours index at least started with 1
                while (lGr_list_sommeillants.Contains(ind_gr))
                {
                    ind_gr = ind_gr + 1;
                }
                lGr_list_sommeillants = null;

                // The primary is built from the CTA's Type_2nd rather than from intergroup data,
                // and takes the chosen ind_gr as its index.
                RT2012.Extensions.Distribution_Intergroupe_Chaud.IMoteur_Distribution_Intergroupe_Chaud lDist_Primaire_Chaud =
                    new COMETH_Distribution_Intergroupe_Chaud(lEnum_Dist_CTA_Chaud.Current.Type_2nd, lData_Sortie_Distribution_Intergroupe, ind_gr);
                lDist_Primaire_Chaud.Ges_Reg_Primaire_Chaud = 
                    new COMETH_Gestion_Regulation_Intergroupe_Chaud(lEnum_Dist_CTA_Chaud.Current.Type_2nd, lData_Sortie_Gestion_Regulation_Distribution_Intergroupe);
                // The CTA secondary gets its own group output holder and a regulation object built
                // from the CTA data's IGestion_Regulation_CTA_Chaud.
                COMETH_Distribution_CTA_Chaud lDist_Sec_Cta_Chaud = new COMETH_Distribution_CTA_Chaud(lEnum_Dist_CTA_Chaud.Current, lData_Sortie_Distribution_Groupe);
                lDist_Sec_Cta_Chaud.Gestion_Regulation_Chaud = new COMETH_Gestion_Regulation_CTA_Chaud(lEnum_Dist_CTA_Chaud.Current.IGestion_Regulation_CTA_Chaud);
                // Linking the secondary under the primary's regulation puts the CTA in the
                // primary's Dist_Second_Chaud_Collection.
                lDist_Primaire_Chaud.Ges_Reg_Primaire_Chaud.Dist_Second_Chaud_Collection.Add(lDist_Sec_Cta_Chaud);

                // The broadcast entries below are keyed by the primary's Index, which for this
                // path is the ind_gr found above.
                m_Dist_Primaire_Chaud_Collection.Add(lDist_Primaire_Chaud);
                m_Dist_Primaire_Chaud_Collection.Broadcast_Pertes_vc_Prim_Collection.Add(lDist_Primaire_Chaud.Index, new List<Broadcast_Pertes>());
                m_Dist_Primaire_Chaud_Collection.Broadcast_Pertes_vc_Circ_Prim_Collection.Add(lDist_Primaire_Chaud.Index, new List<Broadcast_Pertes>());
                m_Dist_Primaire_Chaud_Collection.Broadcast_Conso_Prim_Collection.Add(lDist_Primaire_Chaud.Index, new List<Broadcast_Conso>());
            }
        }
        /// <summary>
        /// For each Froid intergroup data item, builds the primary and its regulation, copies the
        /// regulation data in, and registers it.
        /// </summary>
        private void TransfertDistributionsPrimairesFroid(IEnumerator<NORBEMEX_Distribution_Intergroupe_Froid> lEnum_Dist_Primaire_Froid)
        {
            while (lEnum_Dist_Primaire_Froid.MoveNext())
            {
                COMETH_Data_Sortie_Gestion_Regulation_Distribution_Intergroupe lData_Sortie_Gestion_Regulation_Distribution_Intergroupe = new COMETH_Data_Sortie_Gestion_Regulation_Distribution_Intergroupe();
                COMETH_Data_Sortie_Distribution_Intergroupe lData_Sortie_Distribution_Intergroupe = new COMETH_Data_Sortie_Distribution_Intergroupe();
                lData_Sortie_Distribution_Intergroupe.Data_Sortie_Gestion_Regulation_Distribution_Intergroupe = lData_Sortie_Gestion_Regulation_Distribution_Intergroupe;
                // The item is used through an as cast to
                // COMETH_Data_Distribution_Intergroupe_Froid for the distribution, its regulation
                // and Transfert_Data alike.
                COMETH_Distribution_Intergroupe_Froid lDist_Primaire_Froid = new COMETH_Distribution_Intergroupe_Froid(lEnum_Dist_Primaire_Froid.Current as COMETH_Data_Distribution_Intergroupe_Froid, lData_Sortie_Distribution_Intergroupe);
                lDist_Primaire_Froid.Ges_Reg_Primaire_Froid = new COMETH_Gestion_Regulation_Intergroupe_Froid((lEnum_Dist_Primaire_Froid.Current as COMETH_Data_Distribution_Intergroupe_Froid).Ges_Reg_Primaire_Froid, lData_Sortie_Gestion_Regulation_Distribution_Intergroupe);
                // Transfert_Data runs after the regulation is attached to the distribution and
                // before the distribution is added to the collection.
                lDist_Primaire_Froid.Ges_Reg_Primaire_Froid.Transfert_Data((lEnum_Dist_Primaire_Froid.Current as COMETH_Data_Distribution_Intergroupe_Froid).Ges_Reg_Primaire_Froid);
                m_Dist_Primaire_Froid_Collection.Add(lDist_Primaire_Froid);
                // Froid primaries get all three broadcast lists, like Chaud ones.
                m_Dist_Primaire_Froid_Collection.Broadcast_Pertes_vc_Prim_Collection.Add(lDist_Primaire_Froid.Index, new List<Broadcast_Pertes>());
                m_Dist_Primaire_Froid_Collection.Broadcast_Pertes_vc_Circ_Prim_Collection.Add(lDist_Primaire_Froid.Index, new List<Broadcast_Pertes>());
                m_Dist_Primaire_Froid_Collection.Broadcast_Conso_Prim_Collection.Add(lDist_Primaire_Froid.Index, new List<Broadcast_Conso>());
            }
        }
        /// <summary>
        /// For each Chaud intergroup data item, takes one of two paths by runtime type; an item
        /// that is neither COMETH_Data_Distribution_Intergroupe_Chaud nor
        /// IData_Distribution_Intergroupe_Chaud_Extension is passed over with nothing added.
        /// </summary>
        private void TransfertDistributionsPrimairesChaud(IEnumerator<NORBEMEX_Data_Distribution_Intergroupe_Chaud> lEnum_Dist_Primaire_Chaud)
        {
            while (lEnum_Dist_Primaire_Chaud.MoveNext())
            {
                COMETH_Data_Sortie_Gestion_Regulation_Distribution_Intergroupe lData_Sortie_Gestion_Regulation_Distribution_Intergroupe = new COMETH_Data_Sortie_Gestion_Regulation_Distribution_Intergroupe();
                COMETH_Data_Sortie_Distribution_Intergroupe lData_Sortie_Distribution_Intergroupe = new COMETH_Data_Sortie_Distribution_Intergroupe();
                lData_Sortie_Distribution_Intergroupe.Data_Sortie_Gestion_Regulation_Distribution_Intergroupe = lData_Sortie_Gestion_Regulation_Distribution_Intergroupe;
                // The COMETH path uses the index the data object carries, and its regulation is
                // built and then filled by Transfert_Data before registration.
                if (lEnum_Dist_Primaire_Chaud.Current is COMETH_Data_Distribution_Intergroupe_Chaud)
                {
                    RT2012.Extensions.Distribution_Intergroupe_Chaud.IMoteur_Distribution_Intergroupe_Chaud lDist_Primaire_Chaud =
                        new COMETH_Distribution_Intergroupe_Chaud((lEnum_Dist_Primaire_Chaud.Current as COMETH_Data_Distribution_Intergroupe_Chaud),
                        lData_Sortie_Distribution_Intergroupe);
                    lDist_Primaire_Chaud.Ges_Reg_Primaire_Chaud = 
                        new COMETH_Gestion_Regulation_Intergroupe_Chaud((lEnum_Dist_Primaire_Chaud.Current as COMETH_Data_Distribution_Intergroupe_Chaud).Ges_Reg_Primaire_Chaud as COMETH_Data_Gestion_Regulation_Intergroupe_Chaud, lData_Sortie_Gestion_Regulation_Distribution_Intergroupe);
                    (lDist_Primaire_Chaud.Ges_Reg_Primaire_Chaud as COMETH_Gestion_Regulation_Intergroupe_Chaud).Transfert_Data((lEnum_Dist_Primaire_Chaud.Current as COMETH_Data_Distribution_Intergroupe_Chaud).Ges_Reg_Primaire_Chaud as COMETH_Data_Gestion_Regulation_Intergroupe_Chaud);
                    m_Dist_Primaire_Chaud_Collection.Add(lDist_Primaire_Chaud);
                    m_Dist_Primaire_Chaud_Collection.Broadcast_Pertes_vc_Prim_Collection.Add(lDist_Primaire_Chaud.Index, new List<Broadcast_Pertes>());
                    m_Dist_Primaire_Chaud_Collection.Broadcast_Pertes_vc_Circ_Prim_Collection.Add(lDist_Primaire_Chaud.Index, new List<Broadcast_Pertes>());
                    m_Dist_Primaire_Chaud_Collection.Broadcast_Conso_Prim_Collection.Add(lDist_Primaire_Chaud.Index, new List<Broadcast_Conso>());
                }
                else if (lEnum_Dist_Primaire_Chaud.Current is IData_Distribution_Intergroupe_Chaud_Extension)
                {
                    // Extension path: ExtensionsManager supplies the engine object, and this code
                    // then fills in the containers it needs.
                    IMoteur_Distribution_Intergroupe_Chaud lExt_intergp_dist_chaud = 
                        ExtensionsManager.AjouteDistributionIntergroupeChaudAuMoteur(lEnum_Dist_Primaire_Chaud.Current as IData_Distribution_Intergroupe_Chaud_Extension);
                    
                    // List_Gr, the secondary collection and the three ratio dictionaries are set
                    // to new empty instances before Initialise, replacing whatever the extension
                    // object held.
                    lExt_intergp_dist_chaud.List_Gr = new List<int>();
                    lExt_intergp_dist_chaud.Ges_Reg_Primaire_Chaud.Dist_Second_Chaud_Collection = new COMETH_Distribution_Groupe_Chaud_Collection();
                    lExt_intergp_dist_chaud.Ges_Reg_Primaire_Chaud.Rat_Bes_Gr = new Dictionary<int, double>();
                    lExt_intergp_dist_chaud.Ges_Reg_Primaire_Chaud.Rat_Surf_Dess_Gr = new Dictionary<int, double>();
                    lExt_intergp_dist_chaud.Ges_Reg_Primaire_Chaud.Rat_Surf_Gr = new Dictionary<int, double>();
                    // Each secondary Chaud data item becomes a COMETH_Distribution_Groupe_Chaud
                    // with its own output holder and regulation, added under the extension's
                    // regulation.
                    var lEnum_sec_chaud = lEnum_Dist_Primaire_Chaud.Current.Ges_Reg_Primaire_Chaud.IDist_Second_Chaud_iterator;
                    while (lEnum_sec_chaud.MoveNext())
                    {
                        var data_sor_dis_gr = new COMETH_Data_Sortie_Distribution_Groupe();
                        COMETH_Distribution_Groupe_Chaud dist_gp_chaud = new COMETH_Distribution_Groupe_Chaud(lEnum_sec_chaud.Current as COMETH_Data_Distribution_Groupe_Chaud, data_sor_dis_gr);
                        dist_gp_chaud.Gestion_Regulation_Chaud = new COMETH_Gestion_Regulation_Chaud((lEnum_sec_chaud.Current as COMETH_Data_Distribution_Groupe_Chaud).Gestion_Regulation_Chaud);
                        lExt_intergp_dist_chaud.Ges_Reg_Primaire_Chaud.Dist_Second_Chaud_Collection.Add(dist_gp_chaud);
                    }
                    (lExt_intergp_dist_chaud as IMoteur_Extension).Initialise();

                    // Registration happens after Initialise, so the Index used as broadcast key is
                    // read once the extension is set up.
                    m_Dist_Primaire_Chaud_Collection.Add(lExt_intergp_dist_chaud);
                    m_Dist_Primaire_Chaud_Collection.Broadcast_Pertes_vc_Prim_Collection.Add(lExt_intergp_dist_chaud.Index, new List<Broadcast_Pertes>());
                    m_Dist_Primaire_Chaud_Collection.Broadcast_Pertes_vc_Circ_Prim_Collection.Add(lExt_intergp_dist_chaud.Index, new List<Broadcast_Pertes>());
                    m_Dist_Primaire_Chaud_Collection.Broadcast_Conso_Prim_Collection.Add(lExt_intergp_dist_chaud.Index, new List<Broadcast_Conso>());
                }
            }
        }

        /// <summary>
        /// Handles ECS intergroup items on three paths by type; the mixed path also walks
        /// lEnum_Dist_Primaire_Chaud, so that enumerator must support Reset and is left past its
        /// end afterwards.
        /// </summary>
        private void TransfertDistributionsPrimairesECS(IEnumerator<NORBEMEX_Data_Distribution_Intergroupe_ECS> lEnum_Dist_Primaire_ECS,
            IEnumerator<NORBEMEX_Data_Distribution_Intergroupe_Chaud> lEnum_Dist_Primaire_Chaud)
        {
            while (lEnum_Dist_Primaire_ECS.MoveNext())
            {
                // Unlike the Chaud and Froid paths, only the intergroup holder gets a named
                // variable; its regulation holder is created inline and attached to it.
                COMETH_Data_Sortie_Distribution_Intergroupe lData_Sortie_Distribution_Intergroupe = new COMETH_Data_Sortie_Distribution_Intergroupe();
                lData_Sortie_Distribution_Intergroupe.Data_Sortie_Gestion_Regulation_Distribution_Intergroupe = new COMETH_Data_Sortie_Gestion_Regulation_Distribution_Intergroupe();
                // The COMETH path builds the ECS primary, copies data into it with Transfert_Data,
                // then registers it.
                if (lEnum_Dist_Primaire_ECS.Current is COMETH_Data_Distribution_Intergroupe_ECS)
                {
                    COMETH_Distribution_Intergroupe_ECS lDist_Primaire_ECS = new COMETH_Distribution_Intergroupe_ECS(
                        lEnum_Dist_Primaire_ECS.Current as COMETH_Data_Distribution_Intergroupe_ECS, lData_Sortie_Distribution_Intergroupe);
                    lDist_Primaire_ECS.Transfert_Data(lEnum_Dist_Primaire_ECS.Current as COMETH_Data_Distribution_Intergroupe_ECS);

                    m_Dist_Primaire_ECS_Collection.Add(lDist_Primaire_ECS);
                    m_Dist_Primaire_ECS_Collection.Broadcast_Pertes_vc_Prim_Collection.Add(lDist_Primaire_ECS.Index, new List<Broadcast_Pertes>());
                    // ECS primaries get only the Pertes_vc_Prim and Conso lists; no Circ_Prim
                    // entry is opened for them.
                    m_Dist_Primaire_ECS_Collection.Broadcast_Conso_Prim_Collection.Add(lDist_Primaire_ECS.Index, new List<Broadcast_Conso>());
                }
                else if (lEnum_Dist_Primaire_ECS.Current is IData_Distribution_Intergroupe_ECS_Extension)
                {
                    // ECS extension path: the engine object comes from ExtensionsManager, and its
                    // List_Gr, ratio dictionaries and secondary collection are replaced with empty
                    // ones before filling.
                    var lExt_intergp_dist_ecs = ExtensionsManager.AjouteDistributionIntergroupeEcsAuMoteur(
                        lEnum_Dist_Primaire_ECS.Current as IData_Distribution_Intergroupe_ECS_Extension);
                    lExt_intergp_dist_ecs.List_Gr = new List<int>();
                    lExt_intergp_dist_ecs.Rat_Bes_Gr_Ecs = new Dictionary<int, double>();
                    lExt_intergp_dist_ecs.Rat_Surf_Gr_Ecs = new Dictionary<int, double>();
                    lExt_intergp_dist_ecs.Dist_Second_ECS_Collection = new COMETH_Distribution_Groupe_ECS_Collection();
                    // Each secondary ECS data item in the data's Dist_Second_ECS_Collection is
                    // wrapped in a COMETH_Distribution_Groupe_ECS; Initialise runs only once all
                    // of them are added.
                    foreach (var lData_Dist_Second_ECS
                        in lEnum_Dist_Primaire_ECS.Current.Dist_Second_ECS_Collection)
                        lExt_intergp_dist_ecs.Dist_Second_ECS_Collection.Add(new COMETH_Distribution_Groupe_ECS(lData_Dist_Second_ECS as COMETH_Data_Distribution_Groupe_ECS));
                    (lExt_intergp_dist_ecs as IMoteur_Extension).Initialise();

                    m_Dist_Primaire_ECS_Collection.Add(lExt_intergp_dist_ecs);
                    m_Dist_Primaire_ECS_Collection.Broadcast_Pertes_vc_Prim_Collection.Add(lExt_intergp_dist_ecs.Index, new List<Broadcast_Pertes>());
                    m_Dist_Primaire_ECS_Collection.Broadcast_Conso_Prim_Collection.Add(lExt_intergp_dist_ecs.Index, new List<Broadcast_Conso>());
                }
                else if (lEnum_Dist_Primaire_ECS.Current is IData_Distribution_Intergroupe_Mixte_Extension)
                {
                	// Mixed extension: one engine object with an ECS half and a Chaud half, built
                	// from this ECS item and from a Chaud item with the same Index.
                	var lDist_intergp_mixte =ExtensionsManager.AjouteDistributionIntergroupeMixteAuMoteur(
                        lEnum_Dist_Primaire_ECS.Current as IData_Distribution_Intergroupe_Mixte_Extension);
                    // The ECS half is prepared just as the plain ECS extension above is, but its
                    // own Initialise is called directly.
                    lDist_intergp_mixte.Distrib_Intergp_ECS.List_Gr = new List<int>();
                    lDist_intergp_mixte.Distrib_Intergp_ECS.Rat_Bes_Gr_Ecs = new Dictionary<int, double>();
                    lDist_intergp_mixte.Distrib_Intergp_ECS.Rat_Surf_Gr_Ecs = new Dictionary<int, double>();
                    lDist_intergp_mixte.Distrib_Intergp_ECS.Dist_Second_ECS_Collection = new COMETH_Distribution_Groupe_ECS_Collection();
					foreach (var lData_Dist_Second_ECS
						in lEnum_Dist_Primaire_ECS.Current.Dist_Second_ECS_Collection)
						lDist_intergp_mixte.Distrib_Intergp_ECS.Dist_Second_ECS_Collection.Add(new COMETH_Distribution_Groupe_ECS(lData_Dist_Second_ECS as COMETH_Data_Distribution_Groupe_ECS));
					lDist_intergp_mixte.Distrib_Intergp_ECS.Initialise();

                    // Only the ECS half goes into the ECS collection, keyed by that half's Index.
                    m_Dist_Primaire_ECS_Collection.Add(lDist_intergp_mixte.Distrib_Intergp_ECS);
                    m_Dist_Primaire_ECS_Collection.Broadcast_Pertes_vc_Prim_Collection.Add(lDist_intergp_mixte.Distrib_Intergp_ECS.Index, new List<Broadcast_Pertes>());
                    m_Dist_Primaire_ECS_Collection.Broadcast_Conso_Prim_Collection.Add(lDist_intergp_mixte.Distrib_Intergp_ECS.Index, new List<Broadcast_Conso>());
                    
                    // The Chaud enumerator is rewound for every mixed ECS item so each one scans
                    // all Chaud items from the start.
                    lEnum_Dist_Primaire_Chaud.Reset();
                    while (lEnum_Dist_Primaire_Chaud.MoveNext())
                    {
                        // A Chaud item matches only if it is also a mixed extension and its Index
                        // equals the current ECS item's Index; every match runs the block below.
                        if (lEnum_Dist_Primaire_Chaud.Current is IData_Distribution_Intergroupe_Mixte_Extension &&
                        	lEnum_Dist_Primaire_Chaud.Current.Index == lEnum_Dist_Primaire_ECS.Current.Index)
                        {
                            // The Chaud half's List_Gr, secondary collection and ratio
                            // dictionaries are replaced with empty instances before its
                            // secondaries are built.
                            lDist_intergp_mixte.Distrib_Intergp_Chaud.List_Gr = new List<int>();
                            lDist_intergp_mixte.Distrib_Intergp_Chaud.Ges_Reg_Primaire_Chaud.Dist_Second_Chaud_Collection = new COMETH_Distribution_Groupe_Chaud_Collection();
                            lDist_intergp_mixte.Distrib_Intergp_Chaud.Ges_Reg_Primaire_Chaud.Rat_Bes_Gr = new Dictionary<int, double>();
                            lDist_intergp_mixte.Distrib_Intergp_Chaud.Ges_Reg_Primaire_Chaud.Rat_Surf_Dess_Gr = new Dictionary<int, double>();
                            lDist_intergp_mixte.Distrib_Intergp_Chaud.Ges_Reg_Primaire_Chaud.Rat_Surf_Gr = new Dictionary<int, double>();
                        
                            // Secondary Chaud items come from the matching Chaud data's iterator
                            // and become group distributions with their own output holders and
                            // regulations.
                            var lEnum_sec_chaud = lEnum_Dist_Primaire_Chaud.Current.Ges_Reg_Primaire_Chaud.IDist_Second_Chaud_iterator;
                            while (lEnum_sec_chaud.MoveNext())
                            {
                                var data_sor_dis_gr = new COMETH_Data_Sortie_Distribution_Groupe();
                                COMETH_Distribution_Groupe_Chaud dist_gp_chaud = new COMETH_Distribution_Groupe_Chaud(lEnum_sec_chaud.Current as COMETH_Data_Distribution_Groupe_Chaud, data_sor_dis_gr);
                                dist_gp_chaud.Gestion_Regulation_Chaud = new COMETH_Gestion_Regulation_Chaud((lEnum_sec_chaud.Current as COMETH_Data_Distribution_Groupe_Chaud).Gestion_Regulation_Chaud);
                                lDist_intergp_mixte.Distrib_Intergp_Chaud.Ges_Reg_Primaire_Chaud.Dist_Second_Chaud_Collection.Add(dist_gp_chaud);
                            }

                            // The Chaud half is initialised first, then the whole mixed object;
                            // this happens only when a matching Chaud item is found, so with no
                            // match the mixed object's own Initialise is never called here.
                            lDist_intergp_mixte.Distrib_Intergp_Chaud.Initialise();
                            (lDist_intergp_mixte as IMoteur_Extension).Initialise();

                            // The Chaud half joins the Chaud collection with all three broadcast
                            // lists, keyed by its own Index.
                            m_Dist_Primaire_Chaud_Collection.Add(lDist_intergp_mixte.Distrib_Intergp_Chaud);
                            m_Dist_Primaire_Chaud_Collection.Broadcast_Pertes_vc_Prim_Collection.Add(lDist_intergp_mixte.Distrib_Intergp_Chaud.Index, new List<Broadcast_Pertes>());
                            m_Dist_Primaire_Chaud_Collection.Broadcast_Pertes_vc_Circ_Prim_Collection.Add(lDist_intergp_mixte.Distrib_Intergp_Chaud.Index, new List<Broadcast_Pertes>());
                            m_Dist_Primaire_Chaud_Collection.Broadcast_Conso_Prim_Collection.Add(lDist_intergp_mixte.Distrib_Intergp_Chaud.Index, new List<Broadcast_Conso>());
                        }
                    }
                }
            }
        }
	}
}
