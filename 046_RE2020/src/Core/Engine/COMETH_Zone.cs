/*
 * Models one thermal zone of the simulation. It builds the zone's groups, its natural hybrid
 * ventilation, its mechanical ventilation units and its hydraulic and climatic wells from a
 * NORBEMEX_Zone. During the run it drives these objects hour by hour and writes the zone's results
 * into a shared COMETH_Data_Sortie_Zone. Calls must come in order: a constructor, which runs Copy
 * and subscribes Injecte_Data_Sortie to Cadenceur.OnEndHour, then Transfert_Data, which creates
 * groups and ensures a hall, then Transfert_Data_Ven_Meca, which needs those groups and the
 * ventilation index array. Groups link back through their hourly ventilation events, and aCalcul
 * raises the Pib event. Every hourly method reads the current step from Cadenceur.T_Simul and uses
 * it as the index into per-hour output arrays.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Linq;

using RE2020.Core.Typologie;


namespace RE2020.Core.Engine
{
    /// <summary>
    /// Owns one zone's groups, ventilation systems, wells and output record. The hourly handlers
    /// act on whatever these collections hold when the events fire, so the collections must be
    /// fully built before the simulation clock starts.
    /// </summary>
    class COMETH_Zone : COMETH_Objet
    {
        /// <summary>
        /// Ceiling height, set only by Copy from the source zone's Hauteur_Zone and exposed through
        /// Hauteur_Plafond.
        /// </summary>
        private double m_Hauteur_Plafond;
        /// <summary>
        /// Nothing in this class computes Af_zone or At_zone. They hold only what callers assign
        /// through the properties, and they stay 0 otherwise.
        /// </summary>
        private double m_Af_zone;
        private double m_At_zone;
        /// <summary>
        /// Indice de ventilation de la zone, cet indice est le ratio du débit de soufflage / repris de la zone
        ///  à l'instant t par rapport à deux fois la somme des consignes à l'instant t, il est compris entre 0 et 1.
        /// </summary>
        private float[] m_Ind_Vent;
        /// <summary>
        /// Index du groupe qui est le hall de la zone
        /// </summary>
        private int m_Hall_Index;
        /// <summary>
        /// Cached result of Calcul_Surface_Parois_Dep_Zone. It is 0 until Calcul_Surfaces_Zone runs
        /// at the end of Transfert_Data, and each later call recomputes it from the groups present
        /// at that time.
        /// </summary>
        private double m_O_AT_z;
        /// <summary>
        /// Cached result of Calcul_Surface_Parois_Dep_Plancher_Bas_Zone, filled the same way and at
        /// the same time as m_O_AT_z.
        /// </summary>
        private double m_O_AT_Perm_z;

        /// <summary>
        /// Centrale DAC Hygro dans une zone pour les besoins du calcul du puit climatique
        /// </summary>
        internal COMETH_Centrale_Double_Flux_DAC lCTA_DAC;
        /// <summary>
        /// Centrale DAV Hygro dans une zone pour les besoins du calcul du puit climatique
        /// </summary>
        internal COMETH_Centrale_Double_Flux_DAV lCTA_DAV;
        /// <summary>
        /// Data de sortie de ventilation dans une zone
        /// </summary>
        internal COMETH_Data_Sortie_Ventilation_Mecanique lData_Sortie_Ventilation;

        /// <summary>
        /// Collection des groupes thermique dans la zone
        /// </summary>
        private COMETH_Groupe_Collection m_Groupe_Collection;
        private COMETH_Data_Sortie_Projet m_Data_Sortie_Projet;
        /// <summary>
        /// Ventilation calculator labelled with the zone index. For index 3 the label reads "Zone
        /// :\nIndex : 3". Its Pib value is read by the natural ventilation runs, by the Pib event
        /// handler and by the hourly output injection.
        /// </summary>
        private COMETH_Calcul_Ventil m_Calcul_Ventil;
        /// <summary>
        /// Typologie associée zone
        /// </summary>
        private RE2020.Core.Typologie.Typologie_Base m_Typologie;
        /// <summary>
        /// Collection des entités de ventillations mecanique (double, simple soufflage ..) dans la zone
        /// </summary>
        private COMETH_Ventilation_Mecanique_Collection m_Ventilation_Mecanique_Collection;
        /// <summary>
        /// Collection des entités de ventillations naturelles dans la zone
        /// </summary>
        private COMETH_Ventilation_Naturelle_Hybride_Collection m_Ventilation_Naturelle_Hybride_Collection;
        /// <summary>
        /// Collection des entités de ventillations MultiFonction T5 lormevex dans la zone
        /// </summary>
        private COMETH_Ventilation_Mecanique_Collection m_Ventilation_Mecanique_Multi_fonctions_Collection;
        /// <summary>
        /// Collection des puits climatique de la zone
        /// </summary>
        private COMETH_Puits_Climatique_Collection m_Puits_Climatique_Collection;
        /// <summary>
        /// Collection des puits Hydraulique de la zone
        /// </summary>
        private COMETH_Puits_Hydraulique_Collection m_Puits_Hydraulique_Collection;
        /// <summary>
        /// Data de sortie de calcul ventillation mecanique , nauturelle ... de la zone
        /// </summary>
        private COMETH_Data_Sortie_Zone m_Data_Sortie_Zone;

        /// <summary>
        /// Ctor for "primate" versions
        /// </summary>
        /// <param name="aNORBEMEX_Zone">Source Data .</param>
        /// <param name="aData_Sortie_Zone">Data Sortie .</param>
        public COMETH_Zone(NORBEMEX_Zone aNORBEMEX_Zone, COMETH_Data_Sortie_Zone aData_Sortie_Zone)
            : base()
        {
            // Collections that Transfert_Data appends to without recreating them must exist before
            // it runs. These are the natural hybrid ventilation list and both well lists.
            m_Groupe_Collection = new COMETH_Groupe_Collection();
            // The label is built from the source index, so two zones with the same index get
            // identical labels.
            m_Calcul_Ventil = new COMETH_Calcul_Ventil("Zone :\nIndex : " + aNORBEMEX_Zone.Index.ToString());
            m_Ventilation_Mecanique_Collection = new COMETH_Ventilation_Mecanique_Collection();
            m_Ventilation_Naturelle_Hybride_Collection = new COMETH_Ventilation_Naturelle_Hybride_Collection();
            m_Puits_Climatique_Collection = new COMETH_Puits_Climatique_Collection();
            m_Puits_Hydraulique_Collection = new COMETH_Puits_Hydraulique_Collection();

            // Copy fills gh, the ceiling height and the typology. Transfert_Data, the energy
            // balance and Injecte_Data_Sortie all read m_Typologie later, so Copy must run here,
            // before any of them.
            Copy(aNORBEMEX_Zone);
            // The caller keeps a reference to this output record. Every output written by the zone
            // lands in that same object, and the zone name is stamped onto it here.
            m_Data_Sortie_Zone = aData_Sortie_Zone;
            m_Data_Sortie_Zone.Name = aNORBEMEX_Zone.Name;
            // One handler is added per constructed zone. At each end of hour, Injecte_Data_Sortie
            // runs for every zone that was created this way.
            Cadenceur.OnEndHour += new System.EventHandler(Injecte_Data_Sortie);
        }

        /// <summary>
        /// Ctor for Multithread Tertiary Building Version
        /// </summary>
        /// <param name="aNORBEMEX_Zone">Source Data</param>
        /// <param name="aData_Sortie_Zone">Data Sortie</param>
        /// <param name="aCOMETH_Batiment"></param>
        /// <param name="managedThreadID"></param>
        public COMETH_Zone(NORBEMEX_Zone aNORBEMEX_Zone, COMETH_Data_Sortie_Zone aData_Sortie_Zone, COMETH_Batiment aCOMETH_Batiment, int managedThreadID) : base()
        {
            // Unlike the other constructor, this one sets the parents. ParentProjet is needed
            // later by Bilan_Energies_Consommees to reach the project's building outputs when it
            // shares parking consumption.
            ParentBatiment = aCOMETH_Batiment;
            ParentProjet = aCOMETH_Batiment.ParentProjet;
            m_Groupe_Collection = new COMETH_Groupe_Collection();
            m_Calcul_Ventil = new COMETH_Calcul_Ventil("Zone :\nIndex : " + aNORBEMEX_Zone.Index.ToString());
            // This constructor allocates the multi-function collection instead of the mechanical
            // one. Ventilation_Mecanique_Collection stays null until Transfert_Data assigns a
            // fresh collection, so Transfert_Data must run before anything reads it.
            m_Ventilation_Mecanique_Multi_fonctions_Collection = new COMETH_Ventilation_Mecanique_Collection();
            m_Ventilation_Naturelle_Hybride_Collection = new COMETH_Ventilation_Naturelle_Hybride_Collection();
            m_Puits_Climatique_Collection = new COMETH_Puits_Climatique_Collection();
            m_Puits_Hydraulique_Collection = new COMETH_Puits_Hydraulique_Collection();

            // The shared tail matches the first constructor: copy the scalar data, attach the
            // output record and subscribe the end-of-hour injection.
            Copy(aNORBEMEX_Zone);
            m_Data_Sortie_Zone = aData_Sortie_Zone;
            m_Data_Sortie_Zone.Name = aNORBEMEX_Zone.Name;
            Cadenceur.OnEndHour += new System.EventHandler(Injecte_Data_Sortie);
        }

        #region Les Props

        /// <summary>
        /// The setter replaces the whole list. Hall, the hourly event subscriptions and the surface
        /// caches all refer to positions or contents of the list current at their time, so
        /// replacing it after Transfert_Data leaves them pointing at the old state.
        /// </summary>
        public COMETH_Groupe_Collection Groupe_Collection
        {
            get { return m_Groupe_Collection; }
            set { m_Groupe_Collection = value; }
        }

        /// <summary>
        /// accesseur en lecture du Hall de la zone
        /// </summary>
        public COMETH_Groupe Hall
        {
            // Hall is positional. m_Hall_Index is 0 until Transfert_Data scans the groups, and if
            // several groups report Is_Hall, the scan keeps the last one. The indexer is applied
            // to the current m_Groupe_Collection.
            get { return m_Groupe_Collection[m_Hall_Index]; }
        }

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

        /// <summary>
        /// Accesseur en lecture des ventillations naturelles
        /// </summary>
        public COMETH_Ventilation_Naturelle_Hybride_Collection Ventilation_Naturelle_Hybride_Collection
        {
            get { return m_Ventilation_Naturelle_Hybride_Collection; }
            set
            {
                m_Ventilation_Naturelle_Hybride_Collection = value;
            }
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

        /// <summary>
        /// Same object that was passed to the constructor. Transfert_Data, Transfert_Data_Ven_Meca
        /// and the hourly and balance methods add to it or write into it.
        /// </summary>
        public COMETH_Data_Sortie_Zone Data_Sortie_Zone
        {
            get { return m_Data_Sortie_Zone; }
            set { m_Data_Sortie_Zone = value; }
        }

        /// <summary>
        /// accesseur en lecture / écriture de la valeur de la hauteur sous plafond
        /// </summary>
        public double Hauteur_Plafond
        {
            // Initialised by Copy from the source zone. The setter allows an override afterwards.
            get { return m_Hauteur_Plafond; }
            set { m_Hauteur_Plafond = value; }
        }

        /// <summary>
        /// setter de surface zone pour calcul Q25 pour Avec zone (par erreur) on a compté une fois de plus la somme des surfaces des niveaux
        /// </summary>
        public double Azone { get; set; }

        /// <summary>
        /// accesseur en lecture / écriture de la valeur de l'surface en baie de la zone
        /// </summary>
        public double Af_zone
        {
            get { return m_Af_zone; }
            set { m_Af_zone = value; }
        }

        /// <summary>
        /// accesseur en lecture / écriture de la valeur de l'surface en baie de la zone
        /// </summary>
        public double At_zone
        {
            get { return m_At_zone; }
            set { m_At_zone = value; }
        }

        /// <summary>
        /// Accesseur en lecture / écriture de l'usage de la zone
        /// </summary>
        public RT_Usage Usage { get; set; }

        /// <summary>
        /// accesseur en lecture de la valeur de l'indice de ventilation de la zone à l'instant t
        /// </summary>
        public double Ind_Vent
        {
            get
            {
                // Reads the current step from the shared clock. m_Ind_Vent is null until
                // Transfert_Data runs, and T_Simul must be a valid index into it. The float stored
                // there is widened to double on return.
                int lTsimul = Cadenceur.T_Simul.Valeur;
                return (m_Ind_Vent[lTsimul]);
            }
        }

        /// <summary>
        /// accesseur en lecture de la surface totale des parois déperditives de la zone
        /// </summary>
        public double O_AT_z
        {
            // Value from the last Calcul_Surface_Parois_Dep_Zone call, not a live sum.
            get { return m_O_AT_z; }
        }

        /// <summary>
        /// accesseur en lecture de la surface des parois déperditives en plancher bas de la zone
        /// </summary>
        public double O_AT_Perm_z
        {
            // Value from the last Calcul_Surface_Parois_Dep_Plancher_Bas_Zone call, not a live
            // sum.
            get { return m_O_AT_Perm_z; }
        }
        #endregion
        #region Les Méthodes Publiques
        /// <summary>
        /// Copies three values only and leaves every collection untouched. Both constructors call
        /// it before the output record is attached.
        /// </summary>
        public void Copy(NORBEMEX_Zone aNORBEMEX_Zone)
        {
            // gh takes the source zone's Index.
            gh = aNORBEMEX_Zone.Index;
            m_Hauteur_Plafond = aNORBEMEX_Zone.Hauteur_Zone;
            // The typology stored here is the one handed to each group's Transfert_Data and read
            // for occupancy and furniture consumption during the run.
            m_Typologie = aNORBEMEX_Zone.Typologie;
        }

        /// <summary>
        /// Méthode de transfert des données d'un NORBEMEX_Zone vers cette instance de COMETH_Zone
        /// </summary>
        /// <param name="aNORBEMEX_Zone"></param>
        /// <param name="aMasque_Collection"></param>
        /// <param name="aCalcul"></param>
        /// <param name="aCOMETH_Gestion_Auto_PM_Collection"></param>
        public void Transfert_Data(NORBEMEX_Zone aNORBEMEX_Zone, COMETH_Masque_Collection aMasque_Collection, COMETH_Event_Raiser aCalcul, COMETH_Gestion_Auto_PM_Collection aCOMETH_Gestion_Auto_PM_Collection)
        {
            // m_Ind_Vent is an array, so this stores a reference. The same array is then passed to
            // every group, and to the Ivent of CTA DAC, CTA DAV and extension units in
            // Transfert_Data_Ven_Meca, so all of them read one shared hourly series.
            m_Ind_Vent = aNORBEMEX_Zone.Typologie.IndVentZone; // affectation baguette
            // Azone is also copied into the output record as Az. Bilan_Energies_Consommees later
            // uses that Az as the zone's weight when it shares parking consumption.
            Azone = aNORBEMEX_Zone.Azone;
            m_Data_Sortie_Zone.Az = Azone;
            Usage = aNORBEMEX_Zone.Usage;
            // Fresh collections on every call. A second call drops previously built groups and
            // mechanical units, while the output sub-collections on m_Data_Sortie_Zone are only
            // appended to.
            m_Groupe_Collection = new COMETH_Groupe_Collection();
            m_Ventilation_Mecanique_Collection = new COMETH_Ventilation_Mecanique_Collection();

            // création des groupes
            IEnumerator<NORBEMEX_Groupe> _GroupesIterator = aNORBEMEX_Zone.IGroupe_iterator;
            // A null enumerator means the source has no groups, and the group pass is skipped.
            if (_GroupesIterator != null)
            {
                while (_GroupesIterator.MoveNext())
                {
                    // Each group receives its own output record, which is stored both here and in
                    // the zone's output list. The two lists grow in the same order, so position n
                    // in one matches group n in the other.
                    COMETH_Data_Sortie_Groupe lData_Sortie_Groupe = new COMETH_Data_Sortie_Groupe();
                    var lGroupe = new COMETH_Groupe(_GroupesIterator.Current, lData_Sortie_Groupe, aCalcul, this);
                    // The output record's Index is taken from the constructed group rather than
                    // from the source item.
                    lData_Sortie_Groupe.Index = lGroupe.Index;
                    m_Data_Sortie_Zone.Data_Sortie_Groupe_Collection.Add(lData_Sortie_Groupe);
                    m_Groupe_Collection.Add(lGroupe);
                }
            }

            // Instanciation des Ventilations Naturelles Hybrides
            IEnumerator<NORBEMEX_Ventilation_Naturelle_Hybride> lVent_Nat_Hyb_iterator = aNORBEMEX_Zone.IVentilation_Naturelle_Hybride_Iterator;
            if (lVent_Nat_Hyb_iterator != null)
            {
                while (lVent_Nat_Hyb_iterator.MoveNext())
                {
                    // Natural hybrid ventilation outputs are stored in the zone's mechanical
                    // ventilation output collection, keyed by the source ventilation Index.
                    var lData_Sortie_Ventilation_Mecanique = new COMETH_Data_Sortie_Ventilation_Naturelle_Hybride();
                    lData_Sortie_Ventilation_Mecanique.Index = lVent_Nat_Hyb_iterator.Current.Index;
                    m_Data_Sortie_Zone.Data_Ventilation_Mecanique_Sortie_Collection.Add(lData_Sortie_Ventilation_Mecanique);
                    COMETH_Ventilation_Naturelle_Hybride lNouvelle_Vent_Nat_Hyb = new COMETH_Ventilation_Naturelle_Hybride(lVent_Nat_Hyb_iterator.Current, lData_Sortie_Ventilation_Mecanique);

                    // On rajoute aux groupes la conso des extracteurs de la ventilation naturelle hybride
                    IEnumerator<NORBEMEX_Conduit_Ventilation_Naturelle_Hybride> lIterator = lVent_Nat_Hyb_iterator.Current.IConduit_iterator;
                    // Each conduit places one extract and one supply specific-ventilation object
                    // into its own group. The groups therefore see the natural ventilation through
                    // their ordinary specific-ventilation lists.
                    while (lIterator.MoveNext())
                    {
                        // The conduit is built with the parent ventilation's id_type_vent, so
                        // every conduit of one ventilation shares that type.
                        var lConduit = new COMETH_Conduit_Ventilation_Naturelle_Hybride(lIterator.Current, lVent_Nat_Hyb_iterator.Current.id_type_vent);

                        // The result is used without a check, so each conduit's Groupe_Index must
                        // match the Index of a group created in the first pass.
                        var lGroupe = m_Groupe_Collection.Find(item => item.Index == lIterator.Current.Groupe_Index);

                        // The extract and supply objects get the same leak ratio from the conduit.
                        // For a Ratfuite_vc of 0.2, both store 0.2.
                        var lVentSpcRep = new COMETH_Ventil_Specifique_Repris_Ven_Nat();
                        lVentSpcRep.Ratfuitevc = lIterator.Current.Ratfuite_vc; // Alimentation du Ratio de Fuites
                        var lVentSpcInsu = new COMETH_Ventil_Specifique_Souffle_Ven_Nat();
                        lVentSpcInsu.Ratfuitevc = lIterator.Current.Ratfuite_vc; // Alimentation du Ratio de Fuites

                        // The same two instances are held by the group and by the conduit, so
                        // values written through one are seen through the other.
                        lGroupe.Ventil_Specifique_Repris_Collection.Add(lVentSpcRep);
                        lGroupe.Ventil_Specifique_Souffle_Collection.Add(lVentSpcInsu);

                        lConduit.Ventil_Specifique_Repris_Ven_Nat = lVentSpcRep;
                        lConduit.Ventil_Specifique_Souffle_Ven_Nat = lVentSpcInsu;

                        lNouvelle_Vent_Nat_Hyb.Conduit_Ventilation_Naturelle_Hybride_Collection.Add(lConduit);
                    }
                    // The ventilation is added only after all its conduits are attached.
                    m_Ventilation_Naturelle_Hybride_Collection.Add(lNouvelle_Vent_Nat_Hyb);
                }
            }

            // On vérifie l'existence d'un groupe HALL
            _GroupesIterator.Reset();
            // lCompteur pairs the nth source group with the nth group built in the first pass.
            // This works only because both passes read the source in the same order and nothing is
            // inserted before the virtual hall is appended.
            int lCompteur = 0;
            if (_GroupesIterator != null)
            {
                bool lIs_Hall = false;
                while (_GroupesIterator.MoveNext())
                {
                    // The full transfer runs only after every group and every natural ventilation
                    // conduit object exists. Each group receives the masks, the typology and the
                    // shared ventilation index array.
                    m_Groupe_Collection[lCompteur].Transfert_Data(_GroupesIterator.Current, aMasque_Collection, aCalcul, m_Typologie, m_Ind_Vent, aCOMETH_Gestion_Auto_PM_Collection);
                    // Accumulates with OR, so a single hall group among all the groups is enough
                    // to skip the virtual hall.
                    lIs_Hall |= m_Groupe_Collection[lCompteur].Is_Hall;
                    lCompteur++;
                }
                if (lIs_Hall == false)
                {
                    // When no source group is a hall, a virtual hall is appended at the end. The
                    // mechanical ventilation setup later relies on this position when it picks the
                    // group that carries the hourly subscriptions.
                    COMETH_Groupe lGroupeHallVirtuel = new COMETH_Groupe(aCalcul, this);
                    lGroupeHallVirtuel.ParentZone = this;
                    lGroupeHallVirtuel.Transfert_Data_Hall_Virtuel(aCalcul);
                    m_Groupe_Collection.Add(lGroupeHallVirtuel);
                    // The virtual hall must come out of its transfer with an RC network, otherwise
                    // the run stops here with a SimulationException.
                    if (lGroupeHallVirtuel.Croisement_Emetteur_Rc.Rc == null)
                    {
                        throw new RE2020.Core.Exceptions.SimulationException("Le réseau RC du groupe virtuel n'est pas instancié");
                    }
                }
            }

            // On récupère l'index du hall pour les futurs calculs de volumes soufflés
            for (int i = 0; i < m_Groupe_Collection.Count; i++)
            {
                // Scans every group, including the virtual hall. Each hall found overwrites
                // m_Hall_Index and calls Init_Echange_Air_Capacity, so with several halls the last
                // one is kept.
                if (m_Groupe_Collection[i].Is_Hall)
                {
                    m_Hall_Index = i;
                    // Capacity is other groups plus 3 plus the hall's own specific motors. With 4
                    // groups and 2 supply motors on the hall, the supply capacity is 4 - 1 + 3 + 2
                    // = 8.
                    int lHallEchangeArSouffleCapacity = m_Groupe_Collection.Count - 1 + 3 + Hall.Ventil_Specifique_Souffle_Collection.Count;
                    int lHallEchangeArReprisCapacity = m_Groupe_Collection.Count - 1 + 3 + Hall.Ventil_Specifique_Repris_Collection.Count;
                    Hall.Init_Echange_Air_Capacity(lHallEchangeArSouffleCapacity, lHallEchangeArReprisCapacity);
                }
                // Each non-virtual group sizes its output arrays from its current exchange
                // capacities and the simulation duration. For the hall this runs after
                // Init_Echange_Air_Capacity in the same iteration, so it uses the new capacities.
                if (!m_Groupe_Collection[i].Is_Hall_Virtuel)
                {
                    m_Groupe_Collection[i].Data_Sortie_Groupe.SetAirEchangeDim(m_Groupe_Collection[i].Echange_Air_Souffle.Capacity,
                                                                                m_Groupe_Collection[i].Echange_Air_Repris.Capacity, Cadenceur.Duree_Simul.Valeur);
                }
            }
            // Loads ventilation data only after the group list is final, the virtual hall
            // included.
            Calcul_Ventil.Load_Data_Ventil(this);
            // Each call to Transfert_Data adds one more handler to aCalcul's Pib event.
            aCalcul.Calcul_PibEvent += new COMETH_Event_Raiser.Calcul_PibEventHandler(aCalcul_PibEvent);
            // Surfaces are computed last, so the cached totals include any virtual hall.
            Calcul_Surfaces_Zone();
        }

        /// <summary>
        /// Instanciatation des entités de Ventilations Mecaniques
        /// </summary>
        /// <param name="aZone"></param>
        /// <param name="allGroupes_Collection"></param>
        public void Transfert_Data_Ven_Meca(NORBEMEX_Zone aZone, COMETH_Groupe_Collection allGroupes_Collection)
        {
            // Instanciation des entités de ventillations Mecaniques
            IEnumerator<NORBEMEX_Data_Ventilation_Mecanique> lVentilationBaseIterator = aZone.IVentilation_Mecanique_Iterator;
            // A null enumerator skips unit creation and also the hourly event subscriptions below.
            // The well passes that follow still run.
            if (lVentilationBaseIterator != null)
            {
                #region instanciation des ventillations Mecaniques
                while (lVentilationBaseIterator.MoveNext())
                {
                    // The three double-flux source types get the Lorvolia output subtype, because
                    // their engine constructors below cast the output record to it. Every other
                    // type gets the base record.
                    lData_Sortie_Ventilation = null;
                    if (lVentilationBaseIterator.Current is NORBEMEX_VMC_Double_Flux || lVentilationBaseIterator.Current is NORBEMEX_Centrale_Double_Flux_DAC || lVentilationBaseIterator.Current is NORBEMEX_Centrale_Double_Flux_DAV)
                    {
                        lData_Sortie_Ventilation = new COMETH_Data_Sortie_Ventilation_Mecanique_Lorvolia();
                    }
                    else
                    {
                        lData_Sortie_Ventilation = new COMETH_Data_Sortie_Ventilation_Mecanique();
                    }

                    // One output record per source unit, keyed by the source Index and appended to
                    // the zone's mechanical output list before the engine object exists.
                    lData_Sortie_Ventilation.Index = lVentilationBaseIterator.Current.Index;
                    m_Data_Sortie_Zone.Data_Ventilation_Mecanique_Sortie_Collection.Add(lData_Sortie_Ventilation);

                    // Echangeur BBIO
                    if (lVentilationBaseIterator.Current is NORBEMEX_Echangeur_BBIO)
                    {
                        // A BBIO exchanger is created for each non-virtual group of this zone
                        // only, and all of them share one output record. Each takes that group's
                        // specific motors whose Index_Systeme_Mecanique equals the source Index,
                        // and each is added even if it took none.
                        foreach (COMETH_Groupe lGroupe in m_Groupe_Collection)
                        {
                            if (!lGroupe.Is_Hall_Virtuel)
                            {
                                COMETH_Echangeur_BBIO lEchangeur_BBIO = new COMETH_Echangeur_BBIO((NORBEMEX_Echangeur_BBIO)lVentilationBaseIterator.Current, lData_Sortie_Ventilation);
                                foreach (IMoteur_Ventil_Specifique_Repris lMoteurVSREchBBio in lGroupe.Ventil_Specifique_Repris_Collection)
                                {
                                    if (lVentilationBaseIterator.Current.Index == lMoteurVSREchBBio.Index_Systeme_Mecanique)
                                    {
                                        lEchangeur_BBIO.Ventil_Specifique_Repris_Collection.Add(lMoteurVSREchBBio);
                                    }
                                }
                                foreach (IMoteur_Ventil_Specifique_Souffle lMoteurVSSEchBBio in lGroupe.Ventil_Specifique_Souffle_Collection)
                                {
                                    if (lVentilationBaseIterator.Current.Index == lMoteurVSSEchBBio.Index_Systeme_Mecanique)
                                    {
                                        lEchangeur_BBIO.Ventil_Specifique_Soufflage_Collection.Add(lMoteurVSSEchBBio);
                                    }
                                }
                                m_Ventilation_Mecanique_Collection.Add(lEchangeur_BBIO);
                            }
                        }
                    }
                    //VMC simple flux
                    else if (lVentilationBaseIterator.Current is NORBEMEX_VMC_Simple_Flux)
                    {
                        // Extraction and insufflation objects are created only at the first
                        // matching extract or supply motor, searched across allGroupes_Collection.
                        // With no matching motor of a given kind, that object is never added.
                        COMETH_VMC_Simple_Flux_Extraction lVMC_SF_Extraction = null;
                        COMETH_VMC_Simple_Flux_Insufflation lVMC_SF_Insufflation = null;
                        foreach (COMETH_Groupe lGroupe in allGroupes_Collection)
                        {
                            if (!lGroupe.Is_Hall_Virtuel)
                            {
                                foreach (IMoteur_Ventil_Specifique_Repris lMoteurVSRVMCSF in lGroupe.Ventil_Specifique_Repris_Collection)
                                {
                                    if (lVentilationBaseIterator.Current.Index == lMoteurVSRVMCSF.Index_Systeme_Mecanique)
                                    {
                                        if (lVMC_SF_Extraction == null)
                                        {
                                            lVMC_SF_Extraction = new COMETH_VMC_Simple_Flux_Extraction((NORBEMEX_VMC_Simple_Flux)lVentilationBaseIterator.Current, lData_Sortie_Ventilation);
                                        }
                                        lVMC_SF_Extraction.Ventil_Specifique_Repris_Collection.Add(lMoteurVSRVMCSF);
                                    }
                                }
                                foreach (IMoteur_Ventil_Specifique_Souffle lMoteurVSSVMCSF in lGroupe.Ventil_Specifique_Souffle_Collection)
                                {
                                    if (lVentilationBaseIterator.Current.Index == lMoteurVSSVMCSF.Index_Systeme_Mecanique)
                                    {
                                        if (lVMC_SF_Insufflation == null)
                                        {
                                            lVMC_SF_Insufflation = new COMETH_VMC_Simple_Flux_Insufflation((NORBEMEX_VMC_Simple_Flux)lVentilationBaseIterator.Current, lData_Sortie_Ventilation);
                                        }
                                        lVMC_SF_Insufflation.Ventil_Specifique_Soufflage_Collection.Add(lMoteurVSSVMCSF);
                                    }
                                }
                            }
                        }
                        if (lVMC_SF_Extraction != null)
                        {
                            m_Ventilation_Mecanique_Collection.Add(lVMC_SF_Extraction);
                        }
                        if (lVMC_SF_Insufflation != null)
                        {
                            m_Ventilation_Mecanique_Collection.Add(lVMC_SF_Insufflation);
                            // Alimentation classe vmcsfinsuflation
                            COMETH_Data_VMC_Simple_Flux lData_VMC_Simple_Flux = (COMETH_Data_VMC_Simple_Flux)lVentilationBaseIterator.Current;
                            lVMC_SF_Insufflation.Type_eff_echangeur = lData_VMC_Simple_Flux.Type_eff_echangeur;
                            lVMC_SF_Insufflation.Synchro_Surventil_Puits = lData_VMC_Simple_Flux.Synchro_Surventil_Puits;
                            lVMC_SF_Insufflation.Pch = lData_VMC_Simple_Flux.Pch; // Alimentation de la puissance de chauffage
                            lVMC_SF_Insufflation.Pfr = lData_VMC_Simple_Flux.Pfr; // Alimentation de la puissance de Rafraichissement
                        }
                    }
                    //VMC double flux
                    else if (lVentilationBaseIterator.Current is NORBEMEX_VMC_Double_Flux)
                    {
                        // One double-flux unit per source, created at the first matching motor of
                        // either kind. If no motor matches at all it stays null and the first
                        // exception fires, and a unit with no supply motors raises the second.
                        COMETH_VMC_Double_Flux lVMC_DF = null;
                        foreach (COMETH_Groupe lGroupe in allGroupes_Collection)
                        {
                            if (!lGroupe.Is_Hall_Virtuel)
                            {
                                foreach (IMoteur_Ventil_Specifique_Repris lMoteurVSRVMCDF in lGroupe.Ventil_Specifique_Repris_Collection)
                                {
                                    if (lVentilationBaseIterator.Current.Index == lMoteurVSRVMCDF.Index_Systeme_Mecanique)
                                    {
                                        if (lVMC_DF == null)
                                        {
                                            lVMC_DF = new COMETH_VMC_Double_Flux((NORBEMEX_VMC_Double_Flux)lVentilationBaseIterator.Current, (COMETH_Data_Sortie_Ventilation_Mecanique_Lorvolia)lData_Sortie_Ventilation);
                                            lVMC_DF.ParentZone = this;
                                        }
                                        lVMC_DF.Ventil_Specifique_Repris_Collection.Add(lMoteurVSRVMCDF);
                                    }
                                }
                                foreach (IMoteur_Ventil_Specifique_Souffle lMoteurVSSVMCDF in lGroupe.Ventil_Specifique_Souffle_Collection)
                                {
                                    if (lVentilationBaseIterator.Current.Index == lMoteurVSSVMCDF.Index_Systeme_Mecanique)
                                    {
                                        if (lVMC_DF == null)
                                        {
                                            lVMC_DF = new COMETH_VMC_Double_Flux((NORBEMEX_VMC_Double_Flux)lVentilationBaseIterator.Current, (COMETH_Data_Sortie_Ventilation_Mecanique_Lorvolia)lData_Sortie_Ventilation);
                                            lVMC_DF.ParentZone = this;
                                        }
                                        lVMC_DF.Ventil_Specifique_Soufflage_Collection.Add(lMoteurVSSVMCDF);
                                    }
                                }
                            }
                        }
                        if (lVMC_DF == null)
                        {
                            throw new RE2020.Core.Exceptions.SimulationException("Une double flux a été créé sans conduit + bouche de repris.");
                        }
                        else if (lVMC_DF.Ventil_Specifique_Soufflage_Collection.Count == 0)
                        {
                            throw new RE2020.Core.Exceptions.SimulationException("Une double flux a été créé sans conduit + bouche de soufflage.");
                        }
                        else
                        {
                            // Alimentation classe vmc double flux
                            COMETH_Data_VMC_Double_Flux lData_VMC_Double_Flux = (COMETH_Data_VMC_Double_Flux)lVentilationBaseIterator.Current;

                            // Settings are copied before Check_Coherence_Rafraichissement_Adiab,
                            // so the check sees the source's power and exchanger values.
                            lVMC_DF.Type_eff_echangeur = lData_VMC_Double_Flux.Type_eff_echangeur;
                            lVMC_DF.Pch = lData_VMC_Double_Flux.Pch; // Alimentation de la puissance de chauffage
                            lVMC_DF.Pfr = lData_VMC_Double_Flux.Pfr; // Alimentation de la puissance de Rafraichissement
                            lVMC_DF.Synchro_Surventil_Puits = lData_VMC_Double_Flux.Synchro_Surventil_Puits;
                            lVMC_DF.Check_Coherence_Rafraichissement_Adiab();
                            m_Ventilation_Mecanique_Collection.Add(lVMC_DF);
                        }
                    }
                    //CTA DAC hygro
                    else if (lVentilationBaseIterator.Current is NORBEMEX_Centrale_Double_Flux_DAC)
                    {
                        // Supply motors are gathered only once a matching extract motor has
                        // created the unit. In any group visited before that happens, matching
                        // supply motors are not taken, although the first matching group's own
                        // supply motors are.
                        COMETH_Centrale_Double_Flux_DAC lCentrale_Double_Flux_DAC = null;
                        var lDAVList = new COMETH_Groupe_Collection();
                        foreach (COMETH_Groupe lGroupe in allGroupes_Collection)
                        {
                            if (!lGroupe.Is_Hall_Virtuel)
                            {
                                foreach (IMoteur_Ventil_Specifique_Repris lMoteurVSRCTADAC in lGroupe.Ventil_Specifique_Repris_Collection)
                                {
                                    if (lVentilationBaseIterator.Current.Index == lMoteurVSRCTADAC.Index_Systeme_Mecanique)
                                    {
                                        if (lCentrale_Double_Flux_DAC == null)
                                        {
                                            lCentrale_Double_Flux_DAC = new COMETH_Centrale_Double_Flux_DAC((NORBEMEX_Centrale_Double_Flux_DAC)lVentilationBaseIterator.Current, (COMETH_Data_Sortie_Ventilation_Mecanique_Lorvolia)lData_Sortie_Ventilation);
                                            lCentrale_Double_Flux_DAC.ParentZone = this;
                                        }
                                        if (lMoteurVSRCTADAC is COMETH_Ventil_Specifique_Repris_DAV)
                                        {
                                            // A group is added once per DAV motor it owns, so a
                                            // group with both an extract and a supply DAV motor
                                            // appears twice in the list.
                                            lDAVList.Add(lGroupe);
                                        }
                                        lCentrale_Double_Flux_DAC.Ventil_Specifique_Repris_Collection.Add(lMoteurVSRCTADAC);
                                    }
                                }

                                if (lCentrale_Double_Flux_DAC != null)
                                {
                                    foreach (IMoteur_Ventil_Specifique_Souffle lMoteurVSSCTADAC in lGroupe.Ventil_Specifique_Souffle_Collection)
                                    {
                                        if (lVentilationBaseIterator.Current.Index == lMoteurVSSCTADAC.Index_Systeme_Mecanique)
                                        {
                                            if (lMoteurVSSCTADAC is COMETH_Ventil_Specifique_Souffle_DAV)
                                            {
                                                lDAVList.Add(lGroupe);
                                            }
                                            lCentrale_Double_Flux_DAC.Ventil_Specifique_Soufflage_Collection.Add(lMoteurVSSCTADAC);
                                        }
                                    }
                                }
                            }
                        }
                        if (lCentrale_Double_Flux_DAC == null)
                        {
                            throw new RE2020.Core.Exceptions.SimulationException("Une CTA DAC a été créé sans conduit + bouche de repris.");
                        }

                        // Every DAV motor of this unit receives the same list instance, so they
                        // all see the same groups.
                        foreach (IMoteur_Ventil_Specifique_Repris repris in lCentrale_Double_Flux_DAC.Ventil_Specifique_Repris_Collection)
                        {
                            if (repris is COMETH_Ventil_Specifique_Repris_DAV)
                            {
                                ((COMETH_Ventil_Specifique_Repris_DAV)repris).Groupe_List = lDAVList;
                            }
                        }

                        foreach (IMoteur_Ventil_Specifique_Souffle souffle in lCentrale_Double_Flux_DAC.Ventil_Specifique_Soufflage_Collection)
                        {
                            if (souffle is COMETH_Ventil_Specifique_Souffle_DAV)
                            {
                                ((COMETH_Ventil_Specifique_Souffle_DAV)souffle).Groupe_List = lDAVList;
                            }
                        }

                        // A unit that ended up with no supply motors stops the run with a
                        // SimulationException.
                        if (lCentrale_Double_Flux_DAC.Ventil_Specifique_Soufflage_Collection.Count == 0)
                        {
                            throw new RE2020.Core.Exceptions.SimulationException("Une CTA DAC a été créé sans conduit + bouche de soufflage.");
                        }
                        else
                        {
                            // Alimentation classe vmc double flux
                            COMETH_Data_Centrale_Double_Flux_DAC lData_Centrale_Double_Flux_DAC = (COMETH_Data_Centrale_Double_Flux_DAC)lVentilationBaseIterator.Current;

                            lCentrale_Double_Flux_DAC.Type_eff_echangeur = lData_Centrale_Double_Flux_DAC.Type_eff_echangeur;
                            lCentrale_Double_Flux_DAC.Pch = lData_Centrale_Double_Flux_DAC.Pch; // Alimentation de la puissance de chauffage
                            lCentrale_Double_Flux_DAC.Pfr = lData_Centrale_Double_Flux_DAC.Pfr; // Alimentation de la puissance de Rafraichissement
                            lCentrale_Double_Flux_DAC.Synchro_Surventil_Puits = lData_Centrale_Double_Flux_DAC.Synchro_Surventil_Puits;
                            lCentrale_Double_Flux_DAC.Check_Coherence_Rafraichissement_Adiab();
                            // Shares m_Ind_Vent, so Transfert_Data must have run on this zone
                            // first, or Ivent receives null.
                            lCentrale_Double_Flux_DAC.Ivent = m_Ind_Vent;
                            m_Ventilation_Mecanique_Collection.Add(lCentrale_Double_Flux_DAC);
                        }
                    }
                    //CTA DAV hygro
                    else if (lVentilationBaseIterator.Current is NORBEMEX_Centrale_Double_Flux_DAV)
                    {
                        // Same gathering as the DAC branch. Supply motors are collected only after
                        // an extract motor has created the unit, and groups are listed once per
                        // DAV motor.
                        COMETH_Centrale_Double_Flux_DAV lCentrale_Double_Flux_DAV = null;
                        var lDAVList = new COMETH_Groupe_Collection();
                        foreach (COMETH_Groupe lGroupe in allGroupes_Collection)
                        {
                            if (!lGroupe.Is_Hall_Virtuel)
                            {
                                foreach (IMoteur_Ventil_Specifique_Repris lMoteurVSRCTADAV in lGroupe.Ventil_Specifique_Repris_Collection)
                                {
                                    if (lVentilationBaseIterator.Current.Index == lMoteurVSRCTADAV.Index_Systeme_Mecanique)
                                    {
                                        if (lCentrale_Double_Flux_DAV == null)
                                        {
                                            lCentrale_Double_Flux_DAV = new COMETH_Centrale_Double_Flux_DAV((NORBEMEX_Centrale_Double_Flux_DAV)lVentilationBaseIterator.Current, (COMETH_Data_Sortie_Ventilation_Mecanique_Lorvolia)lData_Sortie_Ventilation);
                                            lCentrale_Double_Flux_DAV.ParentZone = this;
                                        }
                                        if (lMoteurVSRCTADAV is COMETH_Ventil_Specifique_Repris_DAV)
                                        {
                                            lDAVList.Add(lGroupe);
                                        }
                                        lCentrale_Double_Flux_DAV.Ventil_Specifique_Repris_Collection.Add(lMoteurVSRCTADAV);
                                    }
                                }

                                if (lCentrale_Double_Flux_DAV != null)
                                {
                                    foreach (IMoteur_Ventil_Specifique_Souffle lMoteurVSSCTADAV in lGroupe.Ventil_Specifique_Souffle_Collection)
                                    {
                                        if (lVentilationBaseIterator.Current.Index == lMoteurVSSCTADAV.Index_Systeme_Mecanique)
                                        {
                                            if (lMoteurVSSCTADAV is COMETH_Ventil_Specifique_Souffle_DAV)
                                            {
                                                lDAVList.Add(lGroupe);
                                            }
                                            lCentrale_Double_Flux_DAV.Ventil_Specifique_Soufflage_Collection.Add(lMoteurVSSCTADAV);
                                        }
                                    }
                                }
                            }
                        }
                        if (lCentrale_Double_Flux_DAV == null)
                        {
                            throw new RE2020.Core.Exceptions.SimulationException("Une CTA DAV a été créé sans conduit + bouche de repris.");
                        }

                        foreach (IMoteur_Ventil_Specifique_Repris repris in lCentrale_Double_Flux_DAV.Ventil_Specifique_Repris_Collection)
                        {
                            if (repris is COMETH_Ventil_Specifique_Repris_DAV)
                            {
                                ((COMETH_Ventil_Specifique_Repris_DAV)repris).Groupe_List = lDAVList;
                            }
                        }

                        foreach (IMoteur_Ventil_Specifique_Souffle souffle in lCentrale_Double_Flux_DAV.Ventil_Specifique_Soufflage_Collection)
                        {
                            if (souffle is COMETH_Ventil_Specifique_Souffle_DAV)
                            {
                                ((COMETH_Ventil_Specifique_Souffle_DAV)souffle).Groupe_List = lDAVList;
                            }
                        }

                        if (lCentrale_Double_Flux_DAV.Ventil_Specifique_Soufflage_Collection.Count == 0)
                        {
                            throw new RE2020.Core.Exceptions.SimulationException("Une CTA DAV a été créé sans conduit + bouche de soufflage.");
                        }
                        else
                        {
                            // Alimentation classe vmc double flux
                            COMETH_Data_Centrale_Double_Flux_DAV lData_Centrale_Double_Flux_DAV = (COMETH_Data_Centrale_Double_Flux_DAV)lVentilationBaseIterator.Current;

                            // Unlike the DAC branch, no coherence check is run before the unit is
                            // added.
                            lCentrale_Double_Flux_DAV.Type_eff_echangeur = lData_Centrale_Double_Flux_DAV.Type_eff_echangeur;
                            lCentrale_Double_Flux_DAV.Pch = lData_Centrale_Double_Flux_DAV.Pch; // Alimentation de la puissance de chauffage
                            lCentrale_Double_Flux_DAV.Pfr = lData_Centrale_Double_Flux_DAV.Pfr; // Alimentation de la puissance de Rafraichissement
                            lCentrale_Double_Flux_DAV.Synchro_Surventil_Puits = lData_Centrale_Double_Flux_DAV.Synchro_Surventil_Puits;
                            lCentrale_Double_Flux_DAV.Ivent = m_Ind_Vent;
                            m_Ventilation_Mecanique_Collection.Add(lCentrale_Double_Flux_DAV);
                        }
                    }
                    //Autres ventilation multifonctions
                    else if (lVentilationBaseIterator.Current is IData_Ventilation_Mecanique_Extension)
                    {
                        // Extension-based units are built by ExtensionsManager at the first
                        // matching motor. Here supply motors are searched in every non-virtual
                        // group whether or not an extract motor matched, and groups with Emetteur
                        // motors are collected for the list.
                        IMoteur_Ventilation_Mecanique lVentilation_Mecanique = null;
                        var lDAVList = new COMETH_Groupe_Collection();
                        foreach (COMETH_Groupe lGroupe in allGroupes_Collection)
                        {
                            if (!lGroupe.Is_Hall_Virtuel)
                            {
                                foreach (IMoteur_Ventil_Specifique_Repris lMoteurVSRVentil_Mecanique in lGroupe.Ventil_Specifique_Repris_Collection)
                                {
                                    if (lVentilationBaseIterator.Current.Index == lMoteurVSRVentil_Mecanique.Index_Systeme_Mecanique)
                                    {
                                        if (lVentilation_Mecanique == null)
                                        {
                                            // A T5_Lormevex double-flux engine is the only result
                                            // that receives a back reference to this zone.
                                            lVentilation_Mecanique = ExtensionsManager.AjouteVentilationMecaniqueAuMoteur(lVentilationBaseIterator.Current as IData_Ventilation_Mecanique_Extension, lData_Sortie_Ventilation);
                                            if (lVentilation_Mecanique is T5_Lormevex_Ventilation_Double_Flux_Moteur)
                                            {
                                                (lVentilation_Mecanique as T5_Lormevex_Ventilation_Double_Flux_Moteur).ParentZone = this;
                                            }
                                        }
                                        if (lMoteurVSRVentil_Mecanique is COMETH_Ventil_Specifique_Repris_Emetteur)
                                        {
                                            lDAVList.Add(lGroupe);
                                        }
                                        lVentilation_Mecanique.Ventil_Specifique_Repris_Collection.Add(lMoteurVSRVentil_Mecanique);
                                    }
                                }

                                foreach (IMoteur_Ventil_Specifique_Souffle lMoteurVSSVentil_Mecanique in lGroupe.Ventil_Specifique_Souffle_Collection)
                                {
                                    if (lVentilationBaseIterator.Current.Index == lMoteurVSSVentil_Mecanique.Index_Systeme_Mecanique)
                                    {
                                        if (lVentilation_Mecanique == null)
                                        {
                                            lVentilation_Mecanique = ExtensionsManager.AjouteVentilationMecaniqueAuMoteur(lVentilationBaseIterator.Current as IData_Ventilation_Mecanique_Extension, lData_Sortie_Ventilation);
                                            if (lVentilation_Mecanique is T5_Lormevex_Ventilation_Double_Flux_Moteur)
                                            {
                                                (lVentilation_Mecanique as T5_Lormevex_Ventilation_Double_Flux_Moteur).ParentZone = this;
                                            }
                                        }
                                        if (lMoteurVSSVentil_Mecanique is COMETH_Ventil_Specifique_Souffle_Emetteur)
                                        {
                                            lDAVList.Add(lGroupe);
                                        }
                                        lVentilation_Mecanique.Ventil_Specifique_Soufflage_Collection.Add(lMoteurVSSVentil_Mecanique);
                                    }
                                }
                            }
                        }
                        if (lVentilation_Mecanique == null)
                        {
                            throw new RE2020.Core.Exceptions.SimulationException("Une Ventilation mécanique (developpée en E.D) a été créé sans conduit + bouche de repris.");
                        }

                        // Every Emetteur motor of the unit gets the same group list before
                        // Initialise runs.
                        foreach (IMoteur_Ventil_Specifique_Repris repris in lVentilation_Mecanique.Ventil_Specifique_Repris_Collection)
                        {
                            if (repris is COMETH_Ventil_Specifique_Repris_Emetteur)
                            {
                                ((COMETH_Ventil_Specifique_Repris_Emetteur)repris).Groupe_List = lDAVList;
                            }
                        }

                        foreach (IMoteur_Ventil_Specifique_Souffle souffle in lVentilation_Mecanique.Ventil_Specifique_Soufflage_Collection)
                        {
                            if (souffle is COMETH_Ventil_Specifique_Souffle_Emetteur)
                            {
                                ((COMETH_Ventil_Specifique_Souffle_Emetteur)souffle).Groupe_List = lDAVList;
                            }
                        }

                        ((IMoteur_Extension)lVentilation_Mecanique).Initialise();
                        // The unit shares the zone's index array. A T5_Lormevex engine also
                        // receives the zone's whole group collection, virtual hall included.
                        lVentilation_Mecanique.Ivent = m_Ind_Vent;
                        if (lVentilation_Mecanique is T5_Lormevex_Ventilation_Double_Flux_Moteur)
                        {
                            ((T5_Lormevex_Ventilation_Double_Flux_Moteur)lVentilation_Mecanique).Groupe_Collection = m_Groupe_Collection;
                        }
                        // Dans le cas des choses : CTA doublé + VMC ?
                        if (lVentilationBaseIterator is IRT_Data_Ventil_Meca_Partie_I)
                        {
                            // When this branch is taken, the unit is built and initialised but not
                            // added to m_Ventilation_Mecanique_Collection. The hourly handlers and
                            // the well linking below therefore never see it.
                            continue;
                        }
                        m_Ventilation_Mecanique_Collection.Add(lVentilation_Mecanique);

                    }
                }

                #endregion

                // Toutes les ventilations mécaniques instanciées, les souscription du g t hour sont placées sur le dernier groupe s'il n'est pas virtuel
                // ainsi la zone s'occupe de lancer les calculs de ventilation méca au moment ad hoc
                // De toutes façons, on a besoin d'un groupe "entier" pour gérer le CTA
                if (!m_Groupe_Collection[m_Groupe_Collection.Count - 1].Is_Hall_Virtuel)
                {
                    // The zone's hourly mechanical-ventilation handlers hang on the last real
                    // group. For groups [A, B, virtual hall], they are attached to B, so there
                    // must be at least one non-virtual group.
                    m_Groupe_Collection[m_Groupe_Collection.Count - 1].OnNewHour_Zone_Ventil_Meca += new EventHandler(Zone_OnNewHour_Ven_Meca);
                    m_Groupe_Collection[m_Groupe_Collection.Count - 1].OnEndHour_Zone_Ventil_Meca += new EventHandler(Zone_OnEndHour_Ven_Meca);
                }
                else
                {
                    m_Groupe_Collection[m_Groupe_Collection.Count - 2].OnNewHour_Zone_Ventil_Meca += new EventHandler(Zone_OnNewHour_Ven_Meca);
                    m_Groupe_Collection[m_Groupe_Collection.Count - 2].OnEndHour_Zone_Ventil_Meca += new EventHandler(Zone_OnEndHour_Ven_Meca);
                }
            }

            // Instanciation des puits hydraulique et des VMC présentes sur chacun d'eux
            IEnumerator<COMETH_Data_Puits_Hydraulique> lBaseIterator = aZone.IPuits_Hydraulique_Iterator;
            // Every hydraulic well gets an output record, but only wells linked to at least one
            // unit join the collection run each hour. A well is linked to each simple-flux
            // insufflation, double-flux or CTA unit whose Id_Puits_Hydraulique equals its Index.
            while (lBaseIterator.MoveNext())
            {
                COMETH_Data_Sortie_Puits_Hydraulique lData_Sortie_Puits_Hydraulique = null;
                // The output record is added before the well is known to be linked, so unlinked
                // wells still have an entry.
                lData_Sortie_Puits_Hydraulique = new COMETH_Data_Sortie_Puits_Hydraulique();
                m_Data_Sortie_Zone.Data_Puits_Hydraulique_Sortie_Collection.Add(lData_Sortie_Puits_Hydraulique);
                COMETH_Puits_Hydraulique lPuits_Hydraulique = new COMETH_Puits_Hydraulique(lBaseIterator.Current, lData_Sortie_Puits_Hydraulique);
                bool lPuits_Hydraulique_Lie = false;
                foreach (IMoteur_Ventilation_Mecanique vMCIterator in m_Ventilation_Mecanique_Collection)
                {
                    if (vMCIterator is COMETH_VMC_Simple_Flux_Insufflation)
                    {
                        if (((COMETH_VMC_Simple_Flux_Insufflation)vMCIterator).Id_Puits_Hydraulique == lPuits_Hydraulique.Index)
                        {
                            ((COMETH_VMC_Simple_Flux_Insufflation)vMCIterator).Puits_Hydraulique = lPuits_Hydraulique;
                            lPuits_Hydraulique.Ventilation_Mecanique_Collection.Add((COMETH_Base_Ventilation_Mecanique)vMCIterator);
                            lPuits_Hydraulique_Lie = true;
                        }
                    }

                    else if (vMCIterator is COMETH_VMC_Double_Flux)
                    {
                        if (((COMETH_VMC_Double_Flux)vMCIterator).Id_Puits_Hydraulique == lPuits_Hydraulique.Index)
                        {
                            ((COMETH_VMC_Double_Flux)vMCIterator).Puits_Hydraulique = lPuits_Hydraulique;
                            lPuits_Hydraulique.Ventilation_Mecanique_Collection.Add((COMETH_Base_Ventilation_Mecanique)vMCIterator);
                            lPuits_Hydraulique_Lie = true;
                        }
                    }
                    else if (vMCIterator is COMETH_Centrale_Double_Flux_DAC)
                    {
                        if (((COMETH_Centrale_Double_Flux_DAC)vMCIterator).Id_Puits_Hydraulique == lPuits_Hydraulique.Index)
                        {
                            ((COMETH_Centrale_Double_Flux_DAC)vMCIterator).Puits_Hydraulique = lPuits_Hydraulique;
                            lPuits_Hydraulique.Ventilation_Mecanique_Collection.Add((COMETH_Base_Ventilation_Mecanique)vMCIterator);
                            lPuits_Hydraulique_Lie = true;
                        }
                    }
                    else if (vMCIterator is COMETH_Centrale_Double_Flux_DAV)
                    {
                        if (((COMETH_Centrale_Double_Flux_DAV)vMCIterator).Id_Puits_Hydraulique == lPuits_Hydraulique.Index)
                        {
                            ((COMETH_Centrale_Double_Flux_DAV)vMCIterator).Puits_Hydraulique = lPuits_Hydraulique;
                            lPuits_Hydraulique.Ventilation_Mecanique_Collection.Add((COMETH_Base_Ventilation_Mecanique)vMCIterator);
                            lPuits_Hydraulique_Lie = true;
                        }
                    }
                }
                if (lPuits_Hydraulique_Lie)
                {
                    m_Puits_Hydraulique_Collection.Add(lPuits_Hydraulique);
                }
                // These settings are assigned after the collection add. The collection holds the
                // same well object, so linked wells still see them.
                lPuits_Hydraulique.Theta_ext_arret_PH_hiver = lBaseIterator.Current.Theta_ext_arret_PH_hiver;
                lPuits_Hydraulique.Theta_ext_arret_PH_ete = lBaseIterator.Current.Theta_ext_arret_PH_ete;
                lPuits_Hydraulique.Type_gestion_PH = lBaseIterator.Current.Type_gestion_PH;
            }

            // Instanciation des puits climatique et des VMC présentes sur chacun d'eux
            IEnumerator<NORBEMEX_Puits_Climatique> lBaseIteratorClimatique = aZone.IPuits_Climatique_Iterator;
            // Climatic wells link the same way through Id_Puits_Climatique and also collect supply
            // motors. A simple-flux, double-flux or DAV unit contributes all its supply motors,
            // while a DAC unit contributes only its Ventil_Specifique_Soufflage_AN.
            while (lBaseIteratorClimatique.MoveNext())
            {
                COMETH_Data_Sortie_Puits_Climatique lData_Sortie_Puits_Climatique = null;
                lData_Sortie_Puits_Climatique = new COMETH_Data_Sortie_Puits_Climatique();
                m_Data_Sortie_Zone.Data_Puits_Climatique_Sortie_Collection.Add(lData_Sortie_Puits_Climatique);
                // Only wells with at least one matching unit are kept. BBIO, simple-flux
                // extraction and extension units are never tested for wells.
                COMETH_Puits_Climatique lPuits_Climatique = new COMETH_Puits_Climatique(lBaseIteratorClimatique.Current, lData_Sortie_Puits_Climatique);
                bool lPuits_Climatique_Lie = false;
                foreach (IMoteur_Ventilation_Mecanique vMCIterator in m_Ventilation_Mecanique_Collection)
                {
                    if (vMCIterator is COMETH_VMC_Simple_Flux_Insufflation)
                    {
                        if (((COMETH_VMC_Simple_Flux_Insufflation)vMCIterator).Id_Puits_Climatique == lPuits_Climatique.Index)
                        {
                            lPuits_Climatique.Ventilation_Mecanique_Collection.Add(vMCIterator);
                            ((COMETH_VMC_Simple_Flux_Insufflation)vMCIterator).Puits_Climatique = lPuits_Climatique;
                            foreach (IMoteur_Ventil_Specifique_Souffle lMoteurVSS in vMCIterator.Ventil_Specifique_Soufflage_Collection)
                            {
                                lPuits_Climatique.Ventil_Specifique_Souffle_Collection.Add(lMoteurVSS);
                            }
                            lPuits_Climatique_Lie = true;
                        }
                    }
                    else if (vMCIterator is COMETH_VMC_Double_Flux)
                    {
                        if (((COMETH_VMC_Double_Flux)vMCIterator).Id_Puits_Climatique == lPuits_Climatique.Index)
                        {
                            lPuits_Climatique.Ventilation_Mecanique_Collection.Add(vMCIterator);
                            ((COMETH_VMC_Double_Flux)vMCIterator).Puits_Climatique = lPuits_Climatique;
                            foreach (IMoteur_Ventil_Specifique_Souffle lMoteurVSS in vMCIterator.Ventil_Specifique_Soufflage_Collection)
                            {
                                lPuits_Climatique.Ventil_Specifique_Souffle_Collection.Add(lMoteurVSS);
                            }
                            lPuits_Climatique_Lie = true;
                        }
                    }
                    else if (vMCIterator is COMETH_Centrale_Double_Flux_DAC)
                    {
                        if (((COMETH_Centrale_Double_Flux_DAC)vMCIterator).Id_Puits_Climatique == lPuits_Climatique.Index)
                        {
                            lPuits_Climatique.Ventilation_Mecanique_Collection.Add(vMCIterator);
                            ((COMETH_Centrale_Double_Flux_DAC)vMCIterator).Puits_Climatique = lPuits_Climatique;
                            lPuits_Climatique.Ventil_Specifique_Souffle_Collection.Add(((COMETH_Centrale_Double_Flux_DAC)vMCIterator).Ventil_Specifique_Soufflage_AN);
                            lPuits_Climatique_Lie = true;
                        }
                    }
                    else if (vMCIterator is COMETH_Centrale_Double_Flux_DAV)
                    {
                        if (((COMETH_Centrale_Double_Flux_DAV)vMCIterator).Id_Puits_Climatique == lPuits_Climatique.Index)
                        {
                            lPuits_Climatique.Ventilation_Mecanique_Collection.Add(vMCIterator);
                            ((COMETH_Centrale_Double_Flux_DAV)vMCIterator).Puits_Climatique = lPuits_Climatique;
                            foreach (IMoteur_Ventil_Specifique_Souffle lMoteurVSS in vMCIterator.Ventil_Specifique_Soufflage_Collection)
                            {
                                lPuits_Climatique.Ventil_Specifique_Souffle_Collection.Add(lMoteurVSS);
                            }
                            lPuits_Climatique_Lie = true;
                        }
                    }
                }
                if (lPuits_Climatique_Lie)
                {
                    m_Puits_Climatique_Collection.Add(lPuits_Climatique);
                }
            }
        }

        /// <summary>
        /// METHODE DE CALCUL DU SURFACES
        /// </summary>
        public void Calcul_Surfaces_Zone()
        {
            // Refreshes both cached surface values from the current group list.
            Calcul_Surface_Parois_Dep_Zone();
            Calcul_Surface_Parois_Dep_Plancher_Bas_Zone();
        }

        /// <summary>
        /// Méthode de calcul de la surface totale des parois déperditives de la zone
        /// </summary>
        /// <returns>Surface totale des parois déperditives de la zone</returns>
        public double Calcul_Surface_Parois_Dep_Zone()
        {
            // Delegates to the group collection, stores the result for O_AT_z and returns the same
            // value.
            m_O_AT_z = m_Groupe_Collection.Calcul_Surface_Parois_Dep_Groupes();
            return m_O_AT_z;
        }

        /// <summary>
        /// Méthode de calcul de la surface des parois déperditives en plancher bas de la zone
        /// </summary>
        /// <returns>Surface des parois déperditives en plancher bas de la zone</returns>
        public double Calcul_Surface_Parois_Dep_Plancher_Bas_Zone()
        {
            // Delegates to the group collection, stores the result for O_AT_Perm_z and returns the
            // same value.
            m_O_AT_Perm_z = m_Groupe_Collection.Calcul_Surface_Parois_Dep_Plancher_Bas_Groupes();
            return m_O_AT_Perm_z;
        }

        /// <summary>
        /// Métode de calcul de la surface utile totale de la zone
        /// </summary>
        /// <returns>Surface utile totale de la zone</returns>
        public double Calcul_Surface_Utile_Zone()
        {
            // Computed on each call and not cached.
            return m_Groupe_Collection.Calcul_Surface_Utile_Groupes();
        }

        /// <summary>
        /// Méthode de calcul de la surface des baies Sud de la zone
        /// </summary>
        /// <returns>Surfaces des baies Sud de la Zone</returns>
        public double Calcul_Surface_Baies_Sud_Zone()
        {
            return m_Groupe_Collection.Calcul_Surface_Baies_Sud_Groupes();
        }

        /// <summary>
        /// Méthode de surface des baies vitré totale de la zone
        /// </summary>
        /// <returns>Surface totale de baie vitré de la zone</returns>
        public double Calcul_Total_Surface_Baies_Vitree_Zone()
        {
            // Sums every group's glazed area, the virtual hall included, and starts from 0, so an
            // empty zone returns 0.
            double lTotal_Surface_Vitree = 0;
            foreach (COMETH_Groupe lGroupe in m_Groupe_Collection)
            {
                lTotal_Surface_Vitree += lGroupe.Calcul_Total_Surface_Baies_Vitree();
            }
            return lTotal_Surface_Vitree;
        }

        /// <summary>
        /// Permet de mettre à jour la conso des groupes de la zone
        /// </summary>
        public void Init_Conso_Gr()
        {
            // Delegates to the group collection's Init_Conso for every group of this zone.
            Groupe_Collection.Init_Conso();
        }

        /// <summary>
        /// Méthode de surface des parois totales de la zone
        /// </summary>
        /// <returns>Surface totale des parois de la zone</returns>
        public double Calcul_Total_Surface_Parois_Zone()
        {
            return m_Groupe_Collection.Calcul_Total_Surface_Parois_Groupes();
        }

        /// <summary>
        /// calcul du longueur totale des parois de la zone
        /// </summary>
        /// <returns>Longueur Total de la zone</returns>
        public double Calcul_Longueur_Total_Zone()
        {
            return m_Groupe_Collection.Calcul_Longueur_Total_Groupes();
        }

        /// <summary>
        /// Natural hybrid ventilation runs with the Pib value held before this event. Calcul_Pib
        /// then runs, taking that same Pib value as its first argument.
        /// </summary>
        public void aCalcul_PibEvent(COMETH_Event_Raiser aSender)
        {
            // En principe je mets en C+Charge 1 seule ventillation naturelle in ventilation Naturelle
            // J'ai gardé la boucle à cause l'utilisation du pointeur de fonction mais je pense pas utile
            Calcul_Ventilation_Naturelle_Hybride();
            m_Calcul_Ventil.Calcul_Pib(m_Calcul_Ventil.Pib, aSender);
        }

        #endregion Fin des méthodes Publiques

        #region Les méthodes de ventillation mécanique

        /// <summary>
        /// Order per new hour: wells, then each unit's Init, then both well kinds again so they are
        /// evaluated after every Init, then each unit's Run. It is raised by the group chosen at
        /// the end of Transfert_Data_Ven_Meca.
        /// </summary>
        private void Zone_OnNewHour_Ven_Meca(object sender, EventArgs e)
        {
            // On lance les puits hydrauliques
            foreach (COMETH_Puits_Hydraulique lPuits_Hydraulique in m_Puits_Hydraulique_Collection)
            {
                lPuits_Hydraulique.Run_Puits_Hydraulique();
            }

            // appel du puits climatique
            foreach (COMETH_Puits_Climatique lPuits_Climatique in m_Puits_Climatique_Collection)
            {
                lPuits_Climatique.Run();
            }

            // On lance les init
            foreach (IMoteur_Ventilation_Mecanique lVentilation_Mecanique in m_Ventilation_Mecanique_Collection)
            {
                lVentilation_Mecanique.Init();
            }

            // On relance les puits hydrauliques
            foreach (COMETH_Puits_Hydraulique lPuits_Hydraulique in m_Puits_Hydraulique_Collection)
            {
                lPuits_Hydraulique.Run_Puits_Hydraulique();
            }

            // 2eme appel du puits climatique
            foreach (COMETH_Puits_Climatique lPuits_Climatique in m_Puits_Climatique_Collection)
            {
                lPuits_Climatique.Run();
            }

            // On lance les calculs de ventilation mécanique
            foreach (IMoteur_Ventilation_Mecanique lVentilation_Mecanique in m_Ventilation_Mecanique_Collection)
            {
                lVentilation_Mecanique.Run();
            }
        }

        /// <summary>
        /// Second half-hour step, raised by the same group. Every unit runs Run_PartieII_Init, then
        /// the climatic wells, then the hydraulic wells in the reverse order of the new-hour step,
        /// then every Run_PartieII_Run.
        /// </summary>
        private void Zone_OnEndHour_Ven_Meca(object sender, EventArgs e)
        {
            // On réinitialise partois des classes pour terminer les calculs CTA double DAC
            foreach (IMoteur_Ventilation_Mecanique lVentilation_Mecanique in m_Ventilation_Mecanique_Collection)
            {
                lVentilation_Mecanique.Run_PartieII_Init();
            }

            // On lance les puits climatiques
            foreach (COMETH_Puits_Climatique lPuits_Climatique in m_Puits_Climatique_Collection)
            {
                lPuits_Climatique.Run();
            }

            // On lance les puits hydrauliques
            foreach (COMETH_Puits_Hydraulique lPuits_Hydraulique in m_Puits_Hydraulique_Collection)
            {
                lPuits_Hydraulique.Run_Puits_Hydraulique();
            }

            // On poursuit les calculs CTA double DAC
            foreach (IMoteur_Ventilation_Mecanique lVentilation_Mecanique in m_Ventilation_Mecanique_Collection)
            {
                lVentilation_Mecanique.Run_PartieII_Run();
            }
        }

        /// <summary>
        /// Each natural hybrid ventilation runs with the calculator's current Pib.
        /// </summary>
        private void Calcul_Ventilation_Naturelle_Hybride()
        {
            foreach (COMETH_Ventilation_Naturelle_Hybride laVNI in m_Ventilation_Naturelle_Hybride_Collection)
            {
                laVNI.Run(m_Calcul_Ventil.Pib);
            }
        }

        #endregion Fin des méthodes de ventillation mécanique

        #region Les méthodes de calcul conso/énergie produite

        /// <summary>
        /// Per-step balance. Each group with an output record computes its own balance, then group
        /// results and parking shares are added into the zone's per-post electricity vector before
        /// the totals are formed.
        /// </summary>
        public void Bilan_Energies_Consommees(COMETH_Parking_Collection Parking_Collection)
        {
            int lTsimul = Cadenceur.T_Simul.Valeur;
            int lDureeSimul = Cadenceur.Duree_Simul.Valeur;

            foreach (COMETH_Groupe grp in Groupe_Collection)
            {
                if (grp.Data_Sortie_Groupe != null)
                {
                    grp.Bilan_Energies_Consommees();
                }
            }

            // Furniture consumption for the step comes straight from the typology series.
            Data_Sortie_Zone.O_W_usages_mobiliers[lTsimul] = m_Typologie.Consommation_autres_equipements[lTsimul];
            Data_Sortie_Zone.Data_Sortie_Groupe_Collection.ForEach(sortie_groupe =>
            {
                // AddTo accumulates each group's vectors into the zone's vectors, so the zone
                // values for this step add to whatever they held before.
                sortie_groupe.O_Q_Cef[lTsimul].AddTo(Data_Sortie_Zone.O_Q_Cef[lTsimul]);
                sortie_groupe.O_Welec_Cons[lTsimul].AddTo(Data_Sortie_Zone.O_Welec_Cons[lTsimul]);
                this.Data_Sortie_Zone.O_Eelec_Prod_Coge[lTsimul] += sortie_groupe.O_Eelec_Prod_Coge[lTsimul];
            });

            foreach (COMETH_Parking park in Parking_Collection)
            {
                // Parking consumption is shared by this zone's Az over the summed Abat of all
                // buildings in the project. With 100 for lighting, Az 500 and a sum of 2000, 25 is
                // added to Deplacement, and parking ventilation is shared the same way.
                double AbatSceneProjet = ParentProjet.Data_Sortie_Projet.Data_Sortie_Batiment_Collection.Sum(i => i.Abat);
                double Az = this.m_Data_Sortie_Zone.Az;
                Data_Sortie_Zone.O_Welec_Cons[lTsimul][RT_TypesPosteConsommation.Deplacement] += (park.m_Data_Sortie_Parking.O_Wecl_parking[lTsimul] * Az / AbatSceneProjet);
                Data_Sortie_Zone.O_Welec_Cons[lTsimul][RT_TypesPosteConsommation.Deplacement] += (park.m_Data_Sortie_Parking.O_Wvent_parking[lTsimul] * Az / AbatSceneProjet);
            }

            //eclairage
            Data_Sortie_Zone.O_Welec_Cons[lTsimul][RT_TypesPosteConsommation.Eclairage] += Data_Sortie_Zone.O_Wecl_parties_communes[lTsimul];
            //deplacement
            Data_Sortie_Zone.O_Welec_Cons[lTsimul][RT_TypesPosteConsommation.Deplacement] += Data_Sortie_Zone.O_Wascenseurs[lTsimul];
            // Lifts and escalators both count as Deplacement.
            Data_Sortie_Zone.O_Welec_Cons[lTsimul][RT_TypesPosteConsommation.Deplacement] += Data_Sortie_Zone.O_Wescalators[lTsimul];
            //mobiliers
            Data_Sortie_Zone.O_Welec_Cons[lTsimul][RT_TypesPosteConsommation.Mobilier] += Data_Sortie_Zone.O_W_usages_mobiliers[lTsimul];
            // Sums posts 0 to Taille - 2, leaving out the last index. The sum is added with +=, so
            // it builds on any value already stored for the step.
            for (int i = 0; i < Data_Sortie_Zone.O_Welec_Cons[lTsimul].Taille - 1; i++)
            {
                    Data_Sortie_Zone.O_Welec_hors_mobilier[lTsimul] += Data_Sortie_Zone.O_Welec_Cons[lTsimul][i];
            }

            // The all-uses total is the excluding-furniture sum plus the Mobilier post.
            Data_Sortie_Zone.O_Welec_tous_usages[lTsimul] = Data_Sortie_Zone.O_Welec_hors_mobilier[lTsimul] + Data_Sortie_Zone.O_Welec_Cons[lTsimul][RT_TypesPosteConsommation.Mobilier];
        }

        /// <summary>
        /// aTAC scales the zone's PV and cogeneration production. aTAP splits each post: with
        /// consumption 10 and aTAP 0.3, the first part is 3 and the imported part is 7.
        /// </summary>
        public void Bilan_Energies_Importees(double aTAP, double aTAC)
        {
            int lTsimul = Cadenceur.T_Simul.Valeur;
            //ENR ZONE
            Data_Sortie_Zone.O_Eelec_Prod_PV_AC[lTsimul] = aTAC * Data_Sortie_Zone.O_Eelec_Prod_PV[lTsimul];
            Data_Sortie_Zone.O_Eelec_Prod_Coge_AC[lTsimul] = aTAC * Data_Sortie_Zone.O_Eelec_Prod_Coge[lTsimul];
            //O_EF_PostElec_AP, O_Welec_Imp
            for (int i = 0; i < Data_Sortie_Zone.O_Welec_Cons[lTsimul].Taille; i++)
            {
                Data_Sortie_Zone.O_EF_Poste_Elec_AP[lTsimul][i] = Data_Sortie_Zone.O_Welec_Cons[lTsimul][i] * aTAP;
                Data_Sortie_Zone.O_W_elec_imp[lTsimul][i] = Data_Sortie_Zone.O_Welec_Cons[lTsimul][i] - Data_Sortie_Zone.O_EF_Poste_Elec_AP[lTsimul][i];
            }
            // Both totals accumulate with += over all posts, so they assume the step's values
            // start from zero.
            for (int i = 0; i < Data_Sortie_Zone.O_Welec_Cons[lTsimul].Taille; i++)
            {
                Data_Sortie_Zone.O_Welec_tous_usages_AP[lTsimul] += Data_Sortie_Zone.O_EF_Poste_Elec_AP[lTsimul][i];
                Data_Sortie_Zone.O_Welec_tous_usages_IMP[lTsimul] += Data_Sortie_Zone.O_W_elec_imp[lTsimul][i];
            }
        }
        #endregion

        /// <summary>
        /// Méthode déclenchée à chaque fin d'heure Appelle les méthodes d'injection des données de sorties dans les classe
        /// Data respectives pour chaque sortie graphique du fichier VB.C5, ces méthodes d'injection des données bénéficie
        /// du tableau O_Tsimul chargé à chaque fin d'heure Cette méthode appelle les méthodes de calcul des données de sortie
        /// suivantes: Projet-> Injection_Bat_Conso Batiment-> Calcul_Indicateur_Eq Calcul_Indicateur_Moyen Calcul_Indicateur
        /// Classement Calcul_Noteb_Basique_Th Injection_Bat_Energie_Produite Injection_Bat_Conso
        /// </summary>
        /// <param name="sender"> </param>
        /// <param name="e"> </param>
        private void Injecte_Data_Sortie(object sender, EventArgs e)
        {
            // Runs at every end of hour for each zone and records the step itself, the occupancy
            // index (truncated to int) and the current Pib.
            int lTsimul = Cadenceur.T_Simul.Valeur;

            m_Data_Sortie_Zone.O_Tsimul[lTsimul] = lTsimul;
            m_Data_Sortie_Zone.O_Iocc_zone[lTsimul] = (int)m_Typologie.IndOccZone[lTsimul];
            m_Data_Sortie_Zone.O_Pib[lTsimul] = m_Calcul_Ventil.Pib;

            //Récupération des coefficients des ventilation naturelles hybrides
            for (int lInd = 0; lInd < m_Ventilation_Naturelle_Hybride_Collection.Count; lInd++)
            {
                // C_Vent is indexed by the ventilation's position in the list, so it needs at
                // least one row per natural hybrid ventilation.
                m_Data_Sortie_Zone.C_Vent[lInd][lTsimul] = m_Ventilation_Naturelle_Hybride_Collection[lInd].C_vent_Qv;
            }

            // Heat-loss terms are recorded only in Th_B or Th_C mode and only for months whose
            // RT_Mois value is not above Fevrier.
            double lValeurA = 0;
            //Récupération des débits volumes provenant de la ventilation naturelle hybride.
            if (Climat.Mode.Valeur == E_Mode_de_calcul.Th_B || Climat.Mode.Valeur == E_Mode_de_calcul.Th_C)
            {
                if (Cadenceur.IMOIS.Valeur <= RT_Mois.Fevrier)
                {
                    foreach (IMoteur_Ventilation_Mecanique lVentilation_Mecanique in m_Ventilation_Mecanique_Collection)
                    {
                        m_Data_Sortie_Zone.H_vent[lTsimul] += lVentilation_Mecanique.H_vent;
                    }

                    foreach (COMETH_Groupe grp in m_Groupe_Collection)
                    {
                        // Each group's permeability terms are summed first and the absolute value
                        // is taken per group. Values -2 and 0.5 give -1.5, which adds 1.5.
                        lValeurA = 0;
                        foreach (I_COMETH_Transparence_Enveloppe lTransEnv in grp.Transparence_Enveloppe_Collection)
                        {
                            if (lTransEnv is COMETH_Permeabilite)
                            {
                                lValeurA = lValeurA + ((COMETH_Permeabilite)lTransEnv).H_v_def;
                            }
                        }

                        m_Data_Sortie_Zone.H_v_def[lTsimul] += Math.Abs(lValeurA);
                    }
                }
            }

            foreach (COMETH_Puits_Hydraulique lPuits_Hydraulique in Puits_Hydraulique_Collection)
            {
                // Adds the electric consumption of each linked hydraulic well for this step.
                m_Data_Sortie_Zone.O_Wcirc_PH[lTsimul] += lPuits_Hydraulique.W_PH_elec;
            }
        }
    }
}
