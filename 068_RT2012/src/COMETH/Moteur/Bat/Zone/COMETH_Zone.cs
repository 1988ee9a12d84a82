/*
 * Builds and runs one thermal zone of the simulation: it holds the zone's groups, its natural
 * hybrid ventilation, its mechanical ventilation units and its air and hydraulic wells, and links
 * them to each other by matching system indices. Construction copies the basic zone data, and
 * later Transfert_Data builds the groups and the natural hybrid ventilation and adds a virtual
 * hall when no group is a hall. Transfert_Data_Ven_Meca needs the indicator array and groups that
 * Transfert_Data sets, so it must run after it; it then builds the mechanical units and wells. At
 * run time, hourly handlers on one group drive the units and wells. A pressure event drives the
 * natural ventilation, and the end-of-hour event fills the zone's output record.
 */
using System;
using System.Collections.Generic;
using COMETH.Data.Sortie.Bat.Data_Groupe;
using COMETH.Moteur.Bat.Gestion_Auto_PM;
using COMETH.Moteur.Bat.Groupe;
using COMETH.Moteur.Ven.Puits_Hydraulique;
using COMETH.Moteur.Ven.Ventilation_Mecanique;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using COMETH.Data.Entree.Ven.Data_Puits_Hydraulique;
using COMETH.Data.Sortie.Ven.Data_Puits_Hydraulique;
using COMETH.Data.Sortie.Ven.Data_Puits_Climatique;
using COMETH.Data.Sortie.Ven.Data_Ventilations_Mecaniques;
using COMETH.Moteur.Event_Raiser;
using COMETH.Moteur.Eex.Masque;
using COMETH.Data.Sortie.Bat.Data_Zone;

namespace COMETH.Moteur.Bat.Zone
{

    /// <summary>
    /// Zone engine object. The collections below are filled by Transfert_Data and
    /// Transfert_Data_Ven_Meca, and the hourly handlers read them.
    /// </summary>
    public class COMETH_Zone : COMETH_Objet
    {
        /// <summary>
        /// Areas stored through Af_zone and At_zone; nothing in this class computes them.
        /// </summary>
        private double m_Af_zone;
        private double m_At_zone;
        /// <summary>
        /// Per-time-step ventilation indicator taken from the typology in Transfert_Data, and
        /// indexed by the current simulation step in Ind_Vent. It stays null until Transfert_Data
        /// runs.
        /// </summary>
        private int[] m_Ind_Vent;
        /// <summary>
        /// Position in m_Groupe_Collection of the group flagged Is_Hall. It keeps its default of 0
        /// until the loop in Transfert_Data finds a hall.
        /// </summary>
        private int m_Hall_Index;
        /// <summary>
        /// Cached results of Calcul_Surface_Parois_Dep_Zone and
        /// Calcul_Surface_Parois_Dep_Plancher_Bas_Zone, exposed by O_AT_z and O_AT_Perm_z.
        /// </summary>
        private double m_O_AT_z;
        private double m_O_AT_Perm_z;
        private double m_Hauteur_Plafond = 0;
        private COMETH_Groupe_Collection m_Groupe_Collection;
        private COMETH_Calcul_Ventil m_Calcul_Ventil;
        private COMETH.Typologie.Typologie_Base m_Typologie;
        private COMETH_Ventilation_Mecanique_Collection m_Ventilation_Mecanique_Collection;
        private COMETH_Ventilation_Naturelle_Hybride_Collection m_Ventilation_Naturelle_Hybride_Collection;
        /// <summary>
        /// Holds the units that also appear in m_Ventilation_Mecanique_Collection and need the
        /// second-stage flow calculation (DAV units and multi-function extensions). Extension units
        /// whose data is IRT_Data_Ventil_Meca_Partie_I may appear only here.
        /// </summary>
        private COMETH_Ventilation_Mecanique_Collection m_Ventilation_Mecanique_Multi_fonctions_Collection;
        private COMETH_Puits_Climatique_Collection m_Puits_Climatique_Collection;
        private COMETH_Puits_Hydraulique_Collection m_Puits_Hydraulique_Collection;
	    /// <summary>
	    /// Output record shared with the caller. Group and ventilation output records are appended
	    /// to it, and Injecte_Data_Sortie writes hourly values into it.
	    /// </summary>
	    private COMETH_Data_Sortie_Zone m_Data_Sortie_Zone;


        #region Constructeur
        /// <summary>
        /// Creates empty collections, copies index, height, typology and usage, names the output
        /// record after the input zone, and subscribes Injecte_Data_Sortie to the end of every
        /// simulated hour. aData_Sortie_Zone must not be null, because its Name is set right away.
        /// </summary>
        public COMETH_Zone(NORBEMEX_Zone aNORBEMEX_Zone, COMETH_Data_Sortie_Zone aData_Sortie_Zone)
        {
            m_Groupe_Collection = new COMETH_Groupe_Collection();
            // The label passed to the ventilation calculator is built from the input zone's Index,
            // read here before Copy sets this object's Index.
            m_Calcul_Ventil = new COMETH_Calcul_Ventil("Zone :\nIndex : " + aNORBEMEX_Zone.Index.ToString());
            m_Ventilation_Mecanique_Collection = new COMETH_Ventilation_Mecanique_Collection();
            m_Ventilation_Mecanique_Multi_fonctions_Collection = new COMETH_Ventilation_Mecanique_Collection();
            m_Ventilation_Naturelle_Hybride_Collection = new COMETH_Ventilation_Naturelle_Hybride_Collection();
            m_Puits_Climatique_Collection = new COMETH_Puits_Climatique_Collection();
            m_Puits_Hydraulique_Collection = new COMETH_Puits_Hydraulique_Collection();
            Copy(aNORBEMEX_Zone);
            m_Data_Sortie_Zone = aData_Sortie_Zone;
            m_Data_Sortie_Zone.Name = aNORBEMEX_Zone.Name;
            // From here on, each end-of-hour event writes into m_Data_Sortie_Zone, so the zone
            // must be fully transferred before the simulation clock runs.
            Cadenceur.OnEndHour += Injecte_Data_Sortie;
        }

        /// <summary>
        /// Builds exactly the same state as the two-argument constructor, including the end-of-hour
        /// subscription.
        /// </summary>
        public COMETH_Zone(NORBEMEX_Zone aNORBEMEX_Zone, COMETH_Data_Sortie_Zone aData_Sortie_Zone, int managedThreadID)
        {
            m_Groupe_Collection = new COMETH_Groupe_Collection();
            m_Calcul_Ventil = new COMETH_Calcul_Ventil("Zone :\nIndex : " + aNORBEMEX_Zone.Index.ToString());
            m_Ventilation_Mecanique_Collection = new COMETH_Ventilation_Mecanique_Collection();
            m_Ventilation_Mecanique_Multi_fonctions_Collection = new COMETH_Ventilation_Mecanique_Collection();
            m_Ventilation_Naturelle_Hybride_Collection = new COMETH_Ventilation_Naturelle_Hybride_Collection();
            m_Puits_Climatique_Collection = new COMETH_Puits_Climatique_Collection();
            m_Puits_Hydraulique_Collection = new COMETH_Puits_Hydraulique_Collection();
            Copy(aNORBEMEX_Zone);
            m_Data_Sortie_Zone = aData_Sortie_Zone;
            m_Data_Sortie_Zone.Name = aNORBEMEX_Zone.Name;
            Cadenceur.OnEndHour += Injecte_Data_Sortie;
        }
#endregion

        #region Propriétés

        public COMETH_Groupe_Collection Groupe_Collection
        {
            get { return m_Groupe_Collection; }
            set { m_Groupe_Collection = value; }
        }
        /// <summary>
        /// Depends on m_Hall_Index, which is only set once Transfert_Data has found a hall (real or
        /// virtual). Before that it returns the group at position 0.
        /// </summary>
        public COMETH_Groupe Hall { get { return m_Groupe_Collection[m_Hall_Index]; } }
        public COMETH_Calcul_Ventil Calcul_Ventil
        {
            get { return m_Calcul_Ventil; }
            set { m_Calcul_Ventil = value; }
        }
        public COMETH_Ventilation_Mecanique_Collection Ventilation_Mecanique_Collection
        {
            get { return m_Ventilation_Mecanique_Collection; }
            set { m_Ventilation_Mecanique_Collection = value; }
        }
        public COMETH_Ventilation_Naturelle_Hybride_Collection Ventilation_Naturelle_Hybride_Collection
        {
            get { return m_Ventilation_Naturelle_Hybride_Collection; }
            set { m_Ventilation_Naturelle_Hybride_Collection = value; }
        }
        public COMETH_Puits_Climatique_Collection Puits_Climatique_Collection
        {
            get { return m_Puits_Climatique_Collection; }
            set { m_Puits_Climatique_Collection = value; }
        }

        public COMETH_Puits_Hydraulique_Collection Puits_Hydraulique_Collection
        {
            get { return m_Puits_Hydraulique_Collection; }
            set { m_Puits_Hydraulique_Collection = value; }
        }
        public COMETH_Data_Sortie_Zone Data_Sortie_Zone
        {
            get { return m_Data_Sortie_Zone; }
            set { m_Data_Sortie_Zone = value; }
        }

        public double Hauteur_Plafond { get { return m_Hauteur_Plafond; } set { m_Hauteur_Plafond = value; } }
	    /// <summary>
	    /// Zone area copied from the input zone in Transfert_Data and written to the output record
	    /// every hour.
	    /// </summary>
	    public double Azone { get; set; }
	    /// <summary>Usage of the zone (its groups' summer-comfort settings depend on it).</summary>
	    public RT_Usage Usage { get; private set; }


        public double Af_zone
        {
            get { return m_Af_zone; }
            set { m_Af_zone = value; }
        }
        public double At_zone
        {
            get { return m_At_zone; }
            set { m_At_zone = value; }
        }
        /// <summary>
        /// Indicator for the current simulation step. It throws if read before Transfert_Data has
        /// set the array.
        /// </summary>
        public double Ind_Vent { get { return m_Ind_Vent[Cadenceur.T_Simul.Valeur]; } }
        public double O_AT_z { get { return m_O_AT_z; } }
        public double O_AT_Perm_z { get { return m_O_AT_Perm_z; } }
#endregion

        #region Méthodes
        /// <summary>
        /// Copies only identity and typology data. Groups and ventilation are built later by the
        /// two transfer methods.
        /// </summary>
        public void Copy(NORBEMEX_Zone aNORBEMEX_Zone)
        {
            Index = aNORBEMEX_Zone.Index;
            m_Hauteur_Plafond = aNORBEMEX_Zone.Hauteur_Zone;
            m_Typologie = aNORBEMEX_Zone.Typologie;
            Usage = aNORBEMEX_Zone.Usage;
        }

        /// <summary>
        /// Builds the groups in two passes around the natural hybrid ventilation. The first pass
        /// creates every group so that conduits can find their group by index. The second pass
        /// calls each group's own Transfert_Data. The method then sizes the hall's air-exchange
        /// arrays, loads the ventilation calculator, subscribes to the pressure event and caches
        /// the zone surfaces.
        /// </summary>
        public void Transfert_Data(NORBEMEX_Zone aNORBEMEX_Zone, COMETH_Masque_Collection aMasque_Collection,
                                   COMETH_Event_Raiser aCalcul,
                                   COMETH_Gestion_Auto_PM_Collection aCOMETH_Gestion_Auto_PM_Collection)
        {
            // Must be set before the groups' Transfert_Data below, which receives this array, and
            // before Transfert_Data_Ven_Meca, which hands it to the air handling units.
            m_Ind_Vent = aNORBEMEX_Zone.Typologie.IndVentZone;
            Azone = aNORBEMEX_Zone.Azone;

            // Replaces any previous groups and units. The zone output record is not cleared, so
            // each call appends further group and ventilation output records to it.
            m_Groupe_Collection = new COMETH_Groupe_Collection();

            m_Ventilation_Mecanique_Collection = new COMETH_Ventilation_Mecanique_Collection();

            IEnumerator<NORBEMEX_Groupe> iterGroupe = aNORBEMEX_Zone.IGroupe_iterator;

            if (iterGroupe != null)
            {
                while (iterGroupe.MoveNext())
                {
                    // Each group gets its own output record. The record takes the group's Index
                    // and is appended to the zone record in the same order as the groups.
                    var data_sortie = new COMETH_Data_Sortie_Groupe();
                    var groupe = new COMETH_Groupe(iterGroupe.Current, data_sortie, aCalcul, this);
                    data_sortie.Index = groupe.Index;
                    m_Data_Sortie_Zone.Data_Sortie_Groupe_Collection.Add(data_sortie);
                    m_Groupe_Collection.Add(groupe);
                }
            }

            IEnumerator<NORBEMEX_Ventilation_Naturelle_Hybride> iterVentilNatHybride = aNORBEMEX_Zone.IVentilation_Naturelle_Hybride_Iterator;
            if (iterVentilNatHybride != null)
            {
                while (iterVentilNatHybride.MoveNext())
                {
                    // Création data sortie pour ventilation naturelle hybride
                    COMETH_Data_Sortie_Ventilation_Naturelle_Hybride data_sortie = new COMETH_Data_Sortie_Ventilation_Naturelle_Hybride();
                    // The natural hybrid ventilation's output record goes into the same list as
                    // the mechanical ventilation outputs, keyed by the input entry's Index.
                    data_sortie.Index = iterVentilNatHybride.Current.Index;
                    m_Data_Sortie_Zone.Data_Ventilation_Mecanique_Sortie_Collection.Add(data_sortie);
                    COMETH_Ventilation_Naturelle_Hybride ventilNatHybride = new COMETH_Ventilation_Naturelle_Hybride(iterVentilNatHybride.Current, data_sortie);
                    // Chargement conduits que la ventilation naturelle hybride connecte
                    IEnumerator<NORBEMEX_Conduit_Ventilation_Naturelle_Hybride> iterConduitVentilNatHyb = iterVentilNatHybride.Current.IConduit_iterator;

                    while (iterConduitVentilNatHyb.MoveNext())
                    {
                        // Each conduit is built with the ventilation's id_type_vent, so all
                        // conduits of one ventilation share that type.
                        COMETH_Conduit_Ventilation_Naturelle_Hybride conduitVentilNatHyb = new COMETH_Conduit_Ventilation_Naturelle_Hybride(iterConduitVentilNatHyb.Current, iterVentilNatHybride.Current.id_type_vent);

                        // Groups are looked up by their Index and not by position, so a conduit
                        // can point at any group built in the first pass.
                        COMETH_Groupe groupe = m_Groupe_Collection.Find(COMETH_Search<COMETH_Groupe>.AtIndex(iterConduitVentilNatHyb.Current.Groupe_Index));
                        // Each conduit adds one extraction terminal and one supply terminal, both
                        // carrying the conduit's Ratfuite_vc, to its group. The conduit keeps
                        // references to these same two objects, so values set on them by the group
                        // are visible to the conduit.
                        COMETH_Ventil_Specifique_Repris_Ven_Nat VentilSpéRepris = new COMETH_Ventil_Specifique_Repris_Ven_Nat();
                        VentilSpéRepris.Ratfuitevc = iterConduitVentilNatHyb.Current.Ratfuite_vc;
                        COMETH_Ventil_Specifique_Souffle_Ven_Nat VentilSpéSouffle = new COMETH_Ventil_Specifique_Souffle_Ven_Nat();
                        VentilSpéSouffle.Ratfuitevc = iterConduitVentilNatHyb.Current.Ratfuite_vc;
                        groupe.Ventil_Specifique_Repris_Collection.Add(VentilSpéRepris);
                        groupe.Ventil_Specifique_Souffle_Collection.Add(VentilSpéSouffle);
                        conduitVentilNatHyb.Ventil_Specifique_Repris_Ven_Nat = VentilSpéRepris;
                        conduitVentilNatHyb.Ventil_Specifique_Souffle_Ven_Nat = VentilSpéSouffle;
                        ventilNatHybride.Conduit_Ventilation_Naturelle_Hybride_Collection.Add(conduitVentilNatHyb);
                    }
                    m_Ventilation_Naturelle_Hybride_Collection.Add(ventilNatHybride);
                }
            }

            // The second pass walks the input groups again from the start. It relies on
            // m_Groupe_Collection[i] being the group built from the i-th input group, which holds
            // because the first pass added them in iterator order and the conduit loop adds none.
            iterGroupe.Reset();
            int i = 0;
            // Set to true as soon as any transferred group reports Is_Hall.
            bool existeHall = false;
            if (iterGroupe != null)
            {
                while (iterGroupe.MoveNext())
                {
                    m_Groupe_Collection[i].Transfert_Data(iterGroupe.Current, aMasque_Collection, aCalcul, m_Typologie, m_Ind_Vent, aCOMETH_Gestion_Auto_PM_Collection);
                    existeHall |= m_Groupe_Collection[i].Is_Hall;
                    i++;
                }
                // With no hall among the input groups, a virtual hall is built and appended last.
                // The hall-index loop below and the hourly handler attachment in
                // Transfert_Data_Ven_Meca rely on it being the last group.
                if (!existeHall)
                {
                    var hallVirtuel = new COMETH_Groupe(aCalcul, this);
                    hallVirtuel.Transfert_Data_Hall_Virtuel(aCalcul);
                    m_Groupe_Collection.Add(hallVirtuel);

                    // The virtual hall must come out of Transfert_Data_Ven_Mecabefore with its RC
                    // network created. Otherwise the simulation stops here with a
                    // SimulationException.
                    if (hallVirtuel.Croisement_Emetteur_Rc.Rc == null)
                    {
                        throw new SimulationException("Le réseau RC du groupe virtuel n'est pas instancié");
                    }
                }
            }

            // Runs over all groups, including a virtual hall just appended. If several groups are
            // halls, the last one found keeps m_Hall_Index and its arrays are sized last.
            for (int tmp = 0; tmp < m_Groupe_Collection.Count; ++tmp)
            {
                if (m_Groupe_Collection[tmp].Is_Hall)
                {
                    m_Hall_Index = tmp;
                    int lastgroup = m_Groupe_Collection.Count - 1;
                    // Exchange slots for the hall are one per group, plus 2, plus one per hall
                    // terminal. Example: 4 groups (lastgroup = 3) and a hall with 2 supply
                    // terminals give 3 + 3 + 2 = 8 supply slots. With 1 extraction terminal they
                    // give 3 + 3 + 1 = 7 extraction slots.
                    int transmittanceCapiSize = lastgroup + 3 + Hall.Ventil_Specifique_Souffle_Collection.Count;
                    int capaciteThermiqueCapiSize = lastgroup + 3 + Hall.Ventil_Specifique_Repris_Collection.Count;

                    // Hall reads m_Hall_Index, which is assigned just above, so this sizes the
                    // group found in this iteration.
                    Hall.Init_Echange_Air_Capacity(transmittanceCapiSize, capaciteThermiqueCapiSize);
                }
                // Hourly air-exchange outputs, one row per exchange slot, for real groups only.
                if (!m_Groupe_Collection[tmp].Is_Hall_Virtuel)
                    m_Groupe_Collection[tmp].Data_Sortie_Groupe.SetAirEchangeDim(m_Groupe_Collection[tmp].Echange_Air_Souffle.Capacity,
                                                                                 m_Groupe_Collection[tmp].Echange_Air_Repris.Capacity, Cadenceur.Duree_Simul.Valeur);
            }

            // Runs after every group has been transferred and the hall sized, because the
            // calculator is loaded from this complete zone.
            Calcul_Ventil.Load_Data_Ventil(this);
            // From now on, each pressure event runs aCalcul_PibEvent for this zone.
            aCalcul.Calcul_PibEvent += this.aCalcul_PibEvent;

            // Refreshes m_O_AT_z and m_O_AT_Perm_z from the groups, including any virtual hall.
            this.Calcul_Surfaces_Zone();
        }

        /// <summary>
        /// For each mechanical ventilation entry, creates the engine units and gives them every
        /// terminal whose Index_Systeme_Mecanique equals the entry's Index. The BBIO case looks
        /// only at this zone's groups. Every other case searches allGroupes_Collection, which the
        /// caller supplies. Virtual halls are skipped in all cases. The method then hooks the
        /// hourly handlers to one group and attaches the wells named by the units.
        /// </summary>
        public void Transfert_Data_Ven_Meca(NORBEMEX_Zone aZone, COMETH_Groupe_Collection allGroupes_Collection)
        {
            IEnumerator<NORBEMEX_Data_Ventilation_Mecanique> iterVentilationMeca = aZone.IVentilation_Mecanique_Iterator;
            if (iterVentilationMeca != null)
            {
                // Becomes true when a DAV unit or a multi-function extension is loaded. Only then
                // is the second-stage hourly handler attached.
                bool estMultiFntnsChargé = false;

                while (iterVentilationMeca.MoveNext())
                {
                    // One output record is created per input entry. All the engine units built
                    // from that entry, such as several BBIO exchangers or a simple-flow extraction
                    // and insufflation pair, write to this same record.
                    COMETH_Data_Sortie_Ventilation_Mecanique data_sortie = new COMETH_Data_Sortie_Ventilation_Mecanique();
                    data_sortie.Index = iterVentilationMeca.Current.Index;
                    m_Data_Sortie_Zone.Data_Ventilation_Mecanique_Sortie_Collection.Add(data_sortie);

                    // A BBIO entry yields one exchanger per real group of this zone, even for a
                    // group with no matching terminal. Each exchanger only receives that group's
                    // own matching terminals.
                    if (iterVentilationMeca.Current is NORBEMEX_Echangeur_BBIO)
                    {
                        foreach (COMETH_Groupe group in m_Groupe_Collection)
                        {
                            if (!group.Is_Hall_Virtuel)
                            {
                                var echangeurBBIO = new COMETH_Echangeur_BBIO(iterVentilationMeca.Current as NORBEMEX_Echangeur_BBIO, data_sortie);

                                foreach (IMoteur_Ventil_Specifique_Repris ventilRepris in group.Ventil_Specifique_Repris_Collection)
                                {
                                    if (iterVentilationMeca.Current.Index == ventilRepris.Index_Systeme_Mecanique)
                                    {
                                        echangeurBBIO.Ventil_Specifique_Repris_Collection.Add(ventilRepris);
                                    }
                                }

                                foreach (IMoteur_Ventil_Specifique_Souffle ventilSouffle in group.Ventil_Specifique_Souffle_Collection)
                                {
                                    if (iterVentilationMeca.Current.Index == ventilSouffle.Index_Systeme_Mecanique)
                                    {
                                        echangeurBBIO.Ventil_Specifique_Soufflage_Collection.Add(ventilSouffle);
                                    }
                                }
                                m_Ventilation_Mecanique_Collection.Add(echangeurBBIO);
                            }
                        }
                    }
                    else if (iterVentilationMeca.Current is NORBEMEX_VMC_Simple_Flux)
                    {
                        // The extraction and insufflation halves are created lazily on their first
                        // matching terminal. An entry that matches nothing therefore adds no unit
                        // and raises no error.
                        COMETH_VMC_Simple_Flux_Extraction vmcExtraction = null;

                        COMETH_VMC_Simple_Flux_Insufflation vmcInsufflation = null;

                        foreach (COMETH_Groupe group in allGroupes_Collection)
                        {
                            if (!group.Is_Hall_Virtuel)
                            {
                                foreach (IMoteur_Ventil_Specifique_Repris ventilRepris in group.Ventil_Specifique_Repris_Collection)
                                {
                                    if (iterVentilationMeca.Current.Index == ventilRepris.Index_Systeme_Mecanique)
                                    {
                                        if (vmcExtraction == null)
                                        {
                                            vmcExtraction = new COMETH_VMC_Simple_Flux_Extraction(iterVentilationMeca.Current as NORBEMEX_VMC_Simple_Flux, data_sortie);
                                        }
                                        vmcExtraction.Ventil_Specifique_Repris_Collection.Add(ventilRepris);
                                    }
                                }

                                foreach (IMoteur_Ventil_Specifique_Souffle ventilSouffle in group.Ventil_Specifique_Souffle_Collection)
                                {
                                    if (iterVentilationMeca.Current.Index == ventilSouffle.Index_Systeme_Mecanique)
                                    {
                                        if (vmcInsufflation == null)
                                        {
                                            vmcInsufflation = new COMETH_VMC_Simple_Flux_Insufflation(iterVentilationMeca.Current as NORBEMEX_VMC_Simple_Flux, data_sortie);
                                        }
                                        vmcInsufflation.Ventil_Specifique_Soufflage_Collection.Add(ventilSouffle);
                                    }
                                }
                            }
                        }
                        // Throws if the insufflation half has a hydraulic well and
                        // Check_IsRelieClim reports a link to a cooled group.
                        if (vmcInsufflation != null)
                            if (vmcInsufflation.Puits_Hydraulique != null && (vmcInsufflation.Check_IsRelieClim()))
                                throw new SimulationException("La ventilation contient un puits hydraulique qui ne peut pas être relié à un groupe climatisé");

                        if (vmcExtraction != null)
                        {
                            m_Ventilation_Mecanique_Collection.Add(vmcExtraction);
                        }
                        if (vmcInsufflation != null)
                        {
                            m_Ventilation_Mecanique_Collection.Add(vmcInsufflation);
                        }
                    }
                    else if (iterVentilationMeca.Current is NORBEMEX_VMC_Double_Flux)
                    {
                        // A double-flow unit is created by the first matching terminal of either
                        // kind, then collects all matching extraction and supply terminals over
                        // all groups.
                        COMETH_VMC_Double_Flux vmcDoubleFlux = null;

                        foreach (COMETH_Groupe group in allGroupes_Collection)
                        {
                            if (!group.Is_Hall_Virtuel)
                            {
                                foreach (IMoteur_Ventil_Specifique_Repris ventilRepris in group.Ventil_Specifique_Repris_Collection)
                                {
                                    if(iterVentilationMeca.Current.Index == ventilRepris.Index_Systeme_Mecanique)
                                    {
                                        if (vmcDoubleFlux == null)
                                        {
                                            vmcDoubleFlux = new COMETH_VMC_Double_Flux(iterVentilationMeca.Current as NORBEMEX_VMC_Double_Flux, data_sortie);
                                        }
                                        vmcDoubleFlux.Ventil_Specifique_Repris_Collection.Add(ventilRepris);
                                    }
                                }

                                foreach (IMoteur_Ventil_Specifique_Souffle ventilSouffle in group.Ventil_Specifique_Souffle_Collection)
                                {
                                    if (iterVentilationMeca.Current.Index == ventilSouffle.Index_Systeme_Mecanique)
                                    {
                                        if (vmcDoubleFlux == null)
                                        {
                                            vmcDoubleFlux = new COMETH_VMC_Double_Flux(iterVentilationMeca.Current as NORBEMEX_VMC_Double_Flux, data_sortie);
                                        }
                                        vmcDoubleFlux.Ventil_Specifique_Soufflage_Collection.Add(ventilSouffle);
                                    }
                                }
                            }
                        }

                        // The unit is still null only when no terminal of either kind matched the
                        // entry.
                        if (vmcDoubleFlux == null)
                        {
                            throw new SimulationException("Une double flux a été créé sans conduit + bouche de repris.");
                        }
                        // Reaching here means some terminal matched. At least one supply terminal
                        // is also required.
                        if (vmcDoubleFlux.Ventil_Specifique_Soufflage_Collection.Count == 0)
                        {
                            throw new SimulationException("Une double flux a été créé sans conduit + bouche de soufflage.");
                        }
                        if (vmcDoubleFlux.Puits_Hydraulique != null && (vmcDoubleFlux.Check_IsRelieClim()))
                            throw new SimulationException("La ventilation contient un puits hydraulique qui ne peut pas être relié à un groupe climatisé");

                        // Check_Autorisation_Humidificateur_Ete runs once the unit has all its
                        // terminals and before the unit is stored.
                        vmcDoubleFlux.Check_Autorisation_Humidificateur_Ete();


                        m_Ventilation_Mecanique_Collection.Add(vmcDoubleFlux);
                    }
                    else if (iterVentilationMeca.Current is NORBEMEX_Centrale_Double_Flux_DAC)
                    {
                        // Only a matching extraction terminal creates the DAC unit. Supply
                        // terminals are collected only once the unit exists, so a group visited
                        // before the first matching extraction terminal contributes no supply
                        // terminal.
                        COMETH_Centrale_Double_Flux_DAC cta = null;
                        // Groups served by the unit's DAV terminals. Once filled, this list is
                        // handed to every DAV terminal of the unit below.
                        COMETH_Groupe_Collection groupCollection = new COMETH_Groupe_Collection();
                        foreach (COMETH_Groupe group in allGroupes_Collection)
                        {
                            if (!group.Is_Hall_Virtuel)
                            {
                                foreach (IMoteur_Ventil_Specifique_Repris ventilRepris in group.Ventil_Specifique_Repris_Collection)
                                {
                                    if (iterVentilationMeca.Current.Index == ventilRepris.Index_Systeme_Mecanique)
                                    {
                                        if (cta == null)
                                        {
                                            cta = new COMETH_Centrale_Double_Flux_DAC(iterVentilationMeca.Current as NORBEMEX_Centrale_Double_Flux_DAC, data_sortie);
                                        }
                                        // A group can be added to the list once per matching
                                        // DAV terminal, so the list may hold duplicates. Every
                                        // DAV terminal of the unit then shares this same list
                                        // object.
                                        if (ventilRepris is COMETH_Ventil_Specifique_Repris_DAV)
                                            groupCollection.Add(group);

                                        cta.Ventil_Specifique_Repris_Collection.Add(ventilRepris);
                                    }
                                }
                                if (cta != null)
                                {
                                    foreach (IMoteur_Ventil_Specifique_Souffle ventilSouffle in group.Ventil_Specifique_Souffle_Collection)
                                    {
                                        if (iterVentilationMeca.Current.Index == ventilSouffle.Index_Systeme_Mecanique)
                                        {
                                            if (ventilSouffle is COMETH_Ventil_Specifique_Souffle_DAV)
                                                groupCollection.Add(group);

                                            cta.Ventil_Specifique_Soufflage_Collection.Add(ventilSouffle);
                                        }
                                    }
                                }
                            }
                        }

                        // Throws when no extraction terminal in any real group matches this entry.
                        if (cta == null)
                        {
                            throw new SimulationException("Une CTA DAC a été créé sans conduit + bouche de repris.");
                        }

                        // Done only after every group has been visited, so each DAV terminal gets
                        // the complete list.
                        foreach (IMoteur_Ventil_Specifique_Repris ventilRepris in cta.Ventil_Specifique_Repris_Collection)
                        {
                            if (ventilRepris is COMETH_Ventil_Specifique_Repris_DAV)
                                ((COMETH_Ventil_Specifique_Repris_DAV)ventilRepris).Groupe_List = groupCollection;
                        }

                        foreach (IMoteur_Ventil_Specifique_Souffle ventilSouffle in cta.Ventil_Specifique_Soufflage_Collection)
                        {
                            if (ventilSouffle is COMETH_Ventil_Specifique_Souffle_DAV)
                                ((COMETH_Ventil_Specifique_Souffle_DAV)ventilSouffle).Groupe_List = groupCollection;
                        }

                        if (cta.Ventil_Specifique_Soufflage_Collection.Count == 0)
                        {
                            throw new SimulationException("Une CTA DAC a été créé sans conduit + bouche de soufflage.");
                        }
                        // The hydraulic-well check applies to DAC units as well as double-flow and
                        // simple-flow units.
                        if (cta.Puits_Hydraulique != null && (cta.Check_IsRelieClim()))
                        {
                            throw new SimulationException("La ventilation contient un puits hydraulique qui ne peut pas être relié à un groupe climatisé");
                        }
                        // The unit shares the zone's indicator array itself, not a copy made here.
                        cta.Ivent = m_Ind_Vent;
                        m_Ventilation_Mecanique_Collection.Add(cta);
                    }
                    else if (iterVentilationMeca.Current is COMETH.NORBEMEX_Centrale_Double_Flux_DAV)
                    {
                        // Same collection rules as for the DAC unit: only an extraction terminal
                        // creates the unit, and the DAV terminals share one group list. This case
                        // has no hydraulic-well check, and the unit also joins the multi-function
                        // list.
                        COMETH_Centrale_Double_Flux_DAV cta = null;
                        COMETH_Groupe_Collection GroupDavCollection = new COMETH_Groupe_Collection();
                        foreach (COMETH_Groupe group in allGroupes_Collection)
                        {
                            if (!group.Is_Hall_Virtuel)
                            {
                                foreach (IMoteur_Ventil_Specifique_Repris ventilRepris in group.Ventil_Specifique_Repris_Collection)
                                {
                                    if (iterVentilationMeca.Current.Index == ventilRepris.Index_Systeme_Mecanique)
                                    {
                                        if (cta == null)
                                        {
                                            cta = new COMETH_Centrale_Double_Flux_DAV(iterVentilationMeca.Current as COMETH.NORBEMEX_Centrale_Double_Flux_DAV, data_sortie);
                                        }
                                        if (ventilRepris is COMETH_Ventil_Specifique_Repris_DAV)
                                            GroupDavCollection.Add(group);

                                        cta.Ventil_Specifique_Repris_Collection.Add(ventilRepris);
                                    }
                                }
                                if (cta != null)
                                {
                                    foreach (IMoteur_Ventil_Specifique_Souffle ventilSouffle in group.Ventil_Specifique_Souffle_Collection)
                                    {
                                        if (iterVentilationMeca.Current.Index == ventilSouffle.Index_Systeme_Mecanique)
                                        {
                                            if (ventilSouffle is COMETH_Ventil_Specifique_Souffle_DAV)
                                                GroupDavCollection.Add(group);

                                            cta.Ventil_Specifique_Soufflage_Collection.Add(ventilSouffle);
                                        }
                                    }
                                }
                            }
                        }

                        if (cta == null)
                        {
                            throw new SimulationException("Une CTA DAV a été créé sans conduit + bouche de repris.");

                        }

                        foreach (IMoteur_Ventil_Specifique_Repris ventilRepris in cta.Ventil_Specifique_Repris_Collection)
                        {
                            if (ventilRepris is COMETH_Ventil_Specifique_Repris_DAV)
                                ((COMETH_Ventil_Specifique_Repris_DAV)ventilRepris).Groupe_List = GroupDavCollection;
                        }

                        foreach (IMoteur_Ventil_Specifique_Souffle ventilSouffle in cta.Ventil_Specifique_Soufflage_Collection)
                        {
                            if (ventilSouffle is COMETH_Ventil_Specifique_Souffle_DAV)
                                ((COMETH_Ventil_Specifique_Souffle_DAV)ventilSouffle).Groupe_List = GroupDavCollection;
                        }

                        if (cta.Ventil_Specifique_Soufflage_Collection.Count == 0)
                        {
                            throw new SimulationException("Une CTA DAV a été créé sans conduit + bouche de soufflage.");
                        }
                        cta.Ivent = m_Ind_Vent;
                        m_Ventilation_Mecanique_Collection.Add(cta);
                        // Stored in both lists, so the hourly run drives it as an ordinary unit
                        // and the second-stage handler also computes its flows.
                        m_Ventilation_Mecanique_Multi_fonctions_Collection.Add(cta);
                        estMultiFntnsChargé = true;
                    }
                    else if (iterVentilationMeca.Current is IData_Ventilation_Mecanique_Extension)
                    {

                        // Extension units are created through ExtensionsManager by the first
                        // matching terminal of either kind. The group list collects groups whose
                        // matching terminal is an emitter terminal.
                        IMoteur_Ventilation_Mecanique vmeca = null;
                        COMETH_Groupe_Collection GroupCollection = new COMETH_Groupe_Collection();
                        foreach (COMETH_Groupe group in allGroupes_Collection)
                        {
                            if (!group.Is_Hall_Virtuel)
                            {
                                foreach (IMoteur_Ventil_Specifique_Repris ventilRepris in group.Ventil_Specifique_Repris_Collection)
                                {
                                    if (iterVentilationMeca.Current.Index == ventilRepris.Index_Systeme_Mecanique)
                                    {
                                        if (vmeca == null)
                                        {
                                            vmeca = ExtensionsManager.AjouteVentilationMecaniqueAuMoteur(iterVentilationMeca.Current as IData_Ventilation_Mecanique_Extension, data_sortie);
                                        }
                                        if (ventilRepris is COMETH_Ventil_Specifique_Repris_Emetteur)
                                            GroupCollection.Add(group);

                                        vmeca.Ventil_Specifique_Repris_Collection.Add(ventilRepris);
                                    }
                                }
                                foreach (IMoteur_Ventil_Specifique_Souffle ventilSouffle in group.Ventil_Specifique_Souffle_Collection)
                                {
                                    if (iterVentilationMeca.Current.Index == ventilSouffle.Index_Systeme_Mecanique)
                                    {
                                        if (vmeca == null)
                                        {
                                            vmeca = ExtensionsManager.AjouteVentilationMecaniqueAuMoteur(iterVentilationMeca.Current as IData_Ventilation_Mecanique_Extension, data_sortie);
                                        }
                                        if (ventilSouffle is COMETH_Ventil_Specifique_Souffle_Emetteur)
                                            GroupCollection.Add(group);

                                        vmeca.Ventil_Specifique_Soufflage_Collection.Add(ventilSouffle);
                                    }
                                }
                            }
                        }

                        // Throws when no terminal of either kind matched this entry.
                        if (vmeca == null)
                        {
                            throw new SimulationException("Une Ventilation mécanique (developpée en E.D) a été créé sans conduit + bouche de repris.");

                        }

                        // Each emitter terminal gets the shared group list before Initialise runs
                        // on the unit.
                        foreach (IMoteur_Ventil_Specifique_Repris ventilRepris in vmeca.Ventil_Specifique_Repris_Collection)
                        {
                            if (ventilRepris is COMETH_Ventil_Specifique_Repris_Emetteur)
                                ((COMETH_Ventil_Specifique_Repris_Emetteur)ventilRepris).Groupe_List = GroupCollection;
                        }

                        foreach (IMoteur_Ventil_Specifique_Souffle ventilSouffle in vmeca.Ventil_Specifique_Soufflage_Collection)
                        {
                            if (ventilSouffle is COMETH_Ventil_Specifique_Souffle_Emetteur)
                                ((COMETH_Ventil_Specifique_Souffle_Emetteur)ventilSouffle).Groupe_List = GroupCollection;
                        }

                        (vmeca as IMoteur_Extension).Initialise();
                        // The indicator array is given to the unit only after Initialise.
                        vmeca.Ivent = m_Ind_Vent;

                        // Units whose data is IRT_Data_Ventil_Meca_Partie_I stay out of the hourly
                        // run list. They can still join the multi-function list below.
                        if (!(iterVentilationMeca.Current is IRT_Data_Ventil_Meca_Partie_I))
                            m_Ventilation_Mecanique_Collection.Add(vmeca);

                        if (vmeca is IMoteur_Ventilation_Mecanique_Multi_Fonctions)
                        {
                            m_Ventilation_Mecanique_Multi_fonctions_Collection.Add(vmeca);
                            estMultiFntnsChargé = true;
                        }
                    }
                }

                // The hourly handlers are hooked to the last group. When that group is the virtual
                // hall appended by Transfert_Data, they go to the group just before it instead.
                // This is done once per call, even when the iterator yields no ventilation.
                if (!m_Groupe_Collection[m_Groupe_Collection.Count - 1].Is_Hall_Virtuel)
                {
                    m_Groupe_Collection[m_Groupe_Collection.Count - 1].OnNewHour_Zone_Ventil_Meca += new EventHandler(Zone_OnNewHour_Ven_Meca);
                    if (estMultiFntnsChargé)
                    {
                        m_Groupe_Collection[m_Groupe_Collection.Count - 1].OnNewHour_Zone_Ven_Multi_Fonctions += new EventHandler(Zone_OnNewHour_Ven_Multi_Fonctions);
                    }
                }
                else
                {
                    //Cas du AUCUN HALL DANS ZONE - On attribue OnNewHour_Zone_Ventil_Meca et OnNewHour_Zone_Ven_Multi_Fonctions au le groupe avant derniere.
                    m_Groupe_Collection[m_Groupe_Collection.Count - 2].OnNewHour_Zone_Ventil_Meca += new EventHandler(Zone_OnNewHour_Ven_Meca);
                    if (estMultiFntnsChargé)
                    {
                        m_Groupe_Collection[m_Groupe_Collection.Count - 2].OnNewHour_Zone_Ven_Multi_Fonctions += new EventHandler(Zone_OnNewHour_Ven_Multi_Fonctions);
                    }
                }
            }

            // Runs after all units exist, because each well is matched against the units'
            // Id_Puits_Hydraulique.
            IEnumerator<COMETH_Data_Puits_Hydraulique> iterPH = aZone.IPuits_Hydraulique_Iterator;
            // A hydraulic well is built for every input entry, but it is only kept, once, when a
            // simple-flow insufflation, a double-flow unit or a DAC unit names it by
            // Id_Puits_Hydraulique. Its output record is always null.
            while (iterPH.MoveNext())
            {
                // Stays null, so the well is built without an output record.
                COMETH_Data_Sortie_Puits_Hydraulique data_sortie = null;

                COMETH_Puits_Hydraulique puitsHydraulique = new COMETH_Puits_Hydraulique(iterPH.Current, data_sortie);
                bool puitsHydrauliqueLie = false;

                // A well named by several units is attached to each of them. Its supply terminal
                // list then grows with each unit's terminals.
                foreach (COMETH_Base_Ventilation_Mecanique ventil in m_Ventilation_Mecanique_Collection)
                {
                    if (ventil is COMETH_VMC_Simple_Flux_Insufflation)
                    {
                        if (((COMETH_VMC_Simple_Flux_Insufflation)ventil).Id_Puits_Hydraulique == puitsHydraulique.Index)
                        {
                            ((COMETH_VMC_Simple_Flux_Insufflation)ventil).Puits_Hydraulique = puitsHydraulique;
                            foreach (IMoteur_Ventil_Specifique_Souffle VentilSpe in ((IMoteur_Ventilation_Mecanique)ventil).Ventil_Specifique_Soufflage_Collection)
                            {
                                puitsHydraulique.Ventil_Specifique_Souffle_Collection.Add(VentilSpe);
                            }
                            puitsHydrauliqueLie = true;
                        }

                    }
                    else if (ventil is COMETH_VMC_Double_Flux)
                    {
                        if (((COMETH_VMC_Double_Flux)ventil).Id_Puits_Hydraulique == puitsHydraulique.Index)
                        {
                            ((COMETH_VMC_Double_Flux)ventil).Puits_Hydraulique = puitsHydraulique;
                            foreach (IMoteur_Ventil_Specifique_Souffle VentilSpe in ((IMoteur_Ventilation_Mecanique)ventil).Ventil_Specifique_Soufflage_Collection)
                            {
                                puitsHydraulique.Ventil_Specifique_Souffle_Collection.Add(VentilSpe);
                            }
                            puitsHydrauliqueLie = true;
                        }
                    }
                    else if (ventil is COMETH_Centrale_Double_Flux_DAC)
                    {
                        if (((COMETH_Centrale_Double_Flux_DAC)ventil).Id_Puits_Hydraulique == puitsHydraulique.Index)
                        {
                            ((COMETH_Centrale_Double_Flux_DAC)ventil).Puits_Hydraulique = puitsHydraulique;
                            // A DAC unit gives the well only its Ventil_Specifique_Soufflage_AN
                            // terminal, not its whole supply list.
                            puitsHydraulique.Ventil_Specifique_Souffle_Collection.Add((((COMETH_Centrale_Double_Flux_DAC)ventil).Ventil_Specifique_Soufflage_AN));
                            puitsHydrauliqueLie = true;
                        }
                    }
                }
                // Only added once, however many units matched.
                if (puitsHydrauliqueLie)
                    m_Puits_Hydraulique_Collection.Add(puitsHydraulique);
            }

            // Same matching rule as for the hydraulic wells, using Id_Puits_Climatique. Unmatched
            // air wells are dropped, and a shared well is added once.
            IEnumerator<NORBEMEX_Puits_Climatique> iterPC = aZone.IPuits_Climatique_Iterator;
            while (iterPC.MoveNext())
            {
                // Air wells are also built without an output record.
                COMETH_Data_Sortie_Puits_Climatique data_sortie = null;

                COMETH_Puits_Climatique puitsClimatique = new COMETH_Puits_Climatique(iterPC.Current, data_sortie);
                bool puitsClimatiqueLie = false;

                // Loops over every unit. A well named by more than one unit is linked to each of
                // them, and its terminal list collects theirs.
                foreach (IMoteur_Ventilation_Mecanique ventil in m_Ventilation_Mecanique_Collection)
                {
                    if (ventil is COMETH_VMC_Simple_Flux_Insufflation)
                    {
                        if (((COMETH_VMC_Simple_Flux_Insufflation)ventil).Id_Puits_Climatique == puitsClimatique.Index)
                        {
                            ((COMETH_VMC_Simple_Flux_Insufflation)ventil).Puits_Climatique = puitsClimatique;
                            foreach (IMoteur_Ventil_Specifique_Souffle VentilSpe in ventil.Ventil_Specifique_Soufflage_Collection)
                            {
                                puitsClimatique.Ventil_Specifique_Souffle_Collection.Add(VentilSpe);
                            }
                            puitsClimatiqueLie = true;
                        }

                    }
                    else if (ventil is COMETH_VMC_Double_Flux)
                    {
                        if (((COMETH_VMC_Double_Flux)ventil).Id_Puits_Climatique == puitsClimatique.Index)
                        {
                            ((COMETH_VMC_Double_Flux)ventil).Puits_Climatique = puitsClimatique;
                            foreach (IMoteur_Ventil_Specifique_Souffle VentilSpe in ventil.Ventil_Specifique_Soufflage_Collection)
                            {
                                puitsClimatique.Ventil_Specifique_Souffle_Collection.Add(VentilSpe);
                            }
                            puitsClimatiqueLie = true;
                        }
                    }
                    else if (ventil is COMETH_Centrale_Double_Flux_DAC)
                    {
                        if (((COMETH_Centrale_Double_Flux_DAC)ventil).Id_Puits_Climatique == puitsClimatique.Index)
                        {
                            ((COMETH_Centrale_Double_Flux_DAC)ventil).Puits_Climatique = puitsClimatique;
                            // As with hydraulic wells, a DAC unit passes only its
                            // Ventil_Specifique_Soufflage_AN terminal.
                            puitsClimatique.Ventil_Specifique_Souffle_Collection.Add((((COMETH_Centrale_Double_Flux_DAC)ventil).Ventil_Specifique_Soufflage_AN));
                            puitsClimatiqueLie = true;
                        }
                    }
                }
                if (puitsClimatiqueLie)
                    m_Puits_Climatique_Collection.Add(puitsClimatique);
            }
        }

        /// <summary>
        /// Recomputes and caches both zone surfaces from the current groups.
        /// </summary>
        public void Calcul_Surfaces_Zone()
        {
            Calcul_Surface_Parois_Dep_Zone();
            Calcul_Surface_Parois_Dep_Plancher_Bas_Zone();
        }

        /// <summary>
        /// Stores the groups' total in m_O_AT_z, then returns it.
        /// </summary>
        public double Calcul_Surface_Parois_Dep_Zone()
        {
            m_O_AT_z = m_Groupe_Collection.Calcul_Surface_Parois_Dep_Groupes();
            return m_O_AT_z;
        }

        /// <summary>
        /// Stores the groups' floor total in m_O_AT_Perm_z, then returns it.
        /// </summary>
        public double Calcul_Surface_Parois_Dep_Plancher_Bas_Zone()
        {
            m_O_AT_Perm_z = m_Groupe_Collection.Calcul_Surface_Parois_Dep_Plancher_Bas_Groupes();
            return m_O_AT_Perm_z;
        }

        /// <summary>
        /// Computed on each call and not cached, like the other surface totals below.
        /// </summary>
        public double Calcul_Surface_Utile_Zone()
        {
            return m_Groupe_Collection.Calcul_Surface_Utile_Groupes();
        }

        public double Calcul_Surface_Baies_Sud_Zone()
        {
            return m_Groupe_Collection.Calcul_Surface_Baies_Sud_Groupes();
        }

        /// <summary>
        /// Sums each group's own glazed-bay total, the virtual hall included. With no groups it
        /// returns 0.
        /// </summary>
        public double Calcul_Total_Surface_Baies_Vitree_Zone()
        {
            var somme = 0.0;
            foreach (var Groupe in m_Groupe_Collection)
            {
                somme += Groupe.Calcul_Total_Surface_Baies_Vitree();
            }
            return somme;
        }

        public double Calcul_Total_Surface_Parois_Zone()
        {
            return m_Groupe_Collection.Calcul_Total_Surface_Parois_Groupes();
        }

        public double Calcul_Longueur_Total_Zone()
        {
            return m_Groupe_Collection.Calcul_Longueur_Total_Groupes();
        }

        /// <summary>
        /// Resets consumption on every group of the zone.
        /// </summary>
        public void Init_Conso_Gr()
        {
            Groupe_Collection.Init_Conso();
        }
        /// <summary>
        /// The hybrid natural ventilation runs first, with the Pib value the calculator holds
        /// before Calcul_Pib updates it with this sender.
        /// </summary>
        public void aCalcul_PibEvent(COMETH_Event_Raiser aSender)
        {
            Calcul_Ventilation_Naturelle_Hybride();
            m_Calcul_Ventil.Calcul_Pib(m_Calcul_Ventil.Pib, aSender);
        }

        /// <summary>
        /// Hourly run: every unit is initialised first, then the air wells and hydraulic wells run,
        /// then every unit runs. The units therefore run after both well types have run for the
        /// hour. Units kept only in the multi-function list are not part of this run.
        /// </summary>
        private void Zone_OnNewHour_Ven_Meca(object sender, EventArgs e)
        {
            foreach (IMoteur_Ventilation_Mecanique meca in m_Ventilation_Mecanique_Collection)
            {
                meca.Init();
            }

            foreach (COMETH_Puits_Climatique pc in m_Puits_Climatique_Collection)
            {
                pc.Run();
            }

            foreach (COMETH_Puits_Hydraulique ph in m_Puits_Hydraulique_Collection)
            {
                ph.Run();
            }

            foreach (IMoteur_Ventilation_Mecanique meca in m_Ventilation_Mecanique_Collection)
            {
                meca.Run();
            }
        }

        /// <summary>
        /// For each multi-function unit, the bypass flag is passed on first, because
        /// Calcul_Debits_PartieII runs after it.
        /// </summary>
        private void Zone_OnNewHour_Ven_Multi_Fonctions(object sender, EventArgs e)
        {
            foreach (IMoteur_Ventilation_Mecanique_Multi_Fonctions meca_multi_fonctions in m_Ventilation_Mecanique_Multi_fonctions_Collection)
            {
                Transmission_Indic_ByPass(meca_multi_fonctions);
                meca_multi_fonctions.Calcul_Debits_PartieII();
            }
        }

        /// <summary>
        /// Sets Ind_ByPass to 1 when a double-flow unit with the same Index has Epsilon equal to 0.
        /// Example: a double-flow unit with Index 5 and Epsilon 0 sets the flag on a multi-function
        /// unit with Index 5. The method only sets the flag and never puts it back to 0.
        /// </summary>
        private void Transmission_Indic_ByPass(IMoteur_Ventilation_Mecanique_Multi_Fonctions aVentil_Meca_II)
        {
            foreach (IMoteur_Ventilation_Mecanique meca in m_Ventilation_Mecanique_Collection)
            {
                if (meca.Index == aVentil_Meca_II.Index)
                {
                    if (meca is COMETH_VMC_Double_Flux)
                    {
                        if (((COMETH_VMC_Double_Flux)meca).Epsilon == 0)
                        {
                            aVentil_Meca_II.Ind_ByPass = 1;
                        }

                    }
                }
            }
        }
        /// <summary>
        /// Each hybrid natural ventilation runs with the calculator's current Pib.
        /// </summary>
        private void Calcul_Ventilation_Naturelle_Hybride()
        {
            foreach (COMETH_Ventilation_Naturelle_Hybride ventilNatHyb in m_Ventilation_Naturelle_Hybride_Collection)
            {
                ventilNatHyb.Run(m_Calcul_Ventil.Pib);
            }
        }


        /// <summary>
        /// End-of-hour handler. It writes this step's values into the zone output record at index
        /// T_Simul.
        /// </summary>
        private void Injecte_Data_Sortie(object sender, EventArgs e)
        {
            int iCadence = this.Cadenceur.T_Simul.Valeur;

            m_Data_Sortie_Zone.Az = this.Azone;
            // Mobile-equipment consumption is copied straight from the typology for the current
            // step.
            m_Data_Sortie_Zone.O_C_ef_us_mob[iCadence] = m_Typologie.Consommation_autres_equipements[iCadence];

            double som = 0.0D;
            
            // Ventilation losses are only added up in CalculB mode, and only for months up to
            // Fevrier in RT_Mois order. The arrays are added to with +=, so they only carry the
            // sums built here.
            if (Climat.Mode.Valeur == E_Mode_de_calcul.CalculB )
            {

                if (Cadenceur.IMOIS.Valeur <= RT_Mois.Fevrier)
                {

                    foreach (var item in m_Ventilation_Mecanique_Collection)
                    {
                        // Adds the H_vent of every unit in the hourly run list.
                        m_Data_Sortie_Zone.H_vent[iCadence] += item.H_vent;

                    }

                    foreach (var item in m_Groupe_Collection)
                    {
                        som = 0;
                        // Adds up H_v_def over the group's permeability elements only. The
                        // absolute value is taken of each group's total, not of each element.
                        // Example: elements -2 and 0.5 give -1.5, which adds 1.5.
                        foreach (var item1 in item.Transparence_Enveloppe_Collection)
                        {
                            if (item1 is COMETH_Permeabilite)
                            {
                                som += (item1 as COMETH_Permeabilite).H_v_def;
                            }
                        }
                        m_Data_Sortie_Zone.H_v_def[iCadence] += Math.Abs(som);
                    }

                }


            }

            // Hydraulic well consumption is added every hour, whatever the calculation mode or
            // month.
            foreach (var item in Puits_Hydraulique_Collection)
            {
                m_Data_Sortie_Zone.O_Q_Cef_PH[iCadence] += item.Cef;
            }

        }
        #endregion
    }
}
