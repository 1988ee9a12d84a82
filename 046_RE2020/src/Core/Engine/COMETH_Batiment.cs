/*
 * Turns one building's input description into engine objects and drives its per-step energy
 * balances. The constructor records the parent project, picks the hour-end injection delegate from
 * the calculation mode and hooks two clock events: each new hour reruns the buffer spaces and
 * pushes their coefficients to connected elements, and each hour end calls the chosen delegate.
 * Transfert_Data must run next, since it creates every collection the handlers and balances read.
 * It builds masks, zones, lifts, escalators, PV installations and buffer spaces, pairs each with
 * an output record in Data_Sortie_Batiment, registers geometry with EnvironnementProcheDuProjet
 * and caches building-wide surfaces. At each time step, Bilan_Energies_Consommees gathers zone
 * consumption into the building output, and Bilan_Energies_Importees then shares PV and
 * cogeneration production out as self-consumption and import rates.
 */
#region Using Directives

using System;
using System.Linq;

using RE2020.Core.Exceptions;

#endregion
namespace RE2020.Core.Engine;

internal class COMETH_Batiment : COMETH_Objet
{
    #region Private Attributes

    /// <summary>
    /// Cached results of the six Calcul_* surface methods below; each stays 0 until its method runs
    /// and is overwritten, not accumulated, on every later call.
    /// </summary>
    private double m_O_AT_Bat;
    private double m_O_AT_Perm_Bat;
    private double m_O_Abaies_sud_Bat;
    private double m_O_Abaies_Bat;
    private double m_O_Aparoi_Bat;
    private double m_O_Ll_Bat;
    /// <summary>
    /// Chosen once in Copy by calculation mode and invoked by Injecte_Data_Sortie at each hour end.
    /// </summary>
    private D_Injection Injecte_Data;

    #endregion
    #region Public Properties 

    /// <summary>
    /// Read-only views of the cached surfaces; they report the last computed value, so they are
    /// meaningful only after Calcul_Surfaces_Batiment, which Transfert_Data calls at its end.
    /// </summary>
    public double O_AT_Bat
    {
        get
        {
            return m_O_AT_Bat;
        }
    }

    public double O_AT_Perm_Bat
    {
        get
        {
            return m_O_AT_Perm_Bat;
        }
    }

    public double O_Abaies_sud_Bat
    {
        get
        {
            return m_O_Abaies_sud_Bat;
        }
    }

    public double O_Abaies_Bat
    {
        get
        {
            return m_O_Abaies_Bat;
        }
    }

    public double O_Aparoi_Bat
    {
        get
        {
            return m_O_Aparoi_Bat;
        }
    }

    public double O_Ll_Bat
    {
        get
        {
            return m_O_Ll_Bat;
        }
    }

    /// <summary>
    /// Gets a value of EP_O_Pro_PV.
    /// </summary>                
    public double Ep_O_Pro_PV { get; private set; }

    /// <summary>
    /// Gets a value of Gestion_Auto_PM_Collection.
    /// </summary>                
    public COMETH_Gestion_Auto_PM_Collection Gestion_Auto_PM_Collection { get; private set; }

    /// <summary>
    /// Gets a value of PV_Install_Collection.
    /// </summary>                
    public COMETH_PV_install_Collection PV_Install_Collection { get; private set; }

    /// <summary>
    /// Gets a value of Masque_Collection.
    /// </summary>                
    public COMETH_Masque_Collection Masque_Collection { get; private set; }

    /// <summary>
    /// Gets a value of Zone_Collection.
    /// </summary>                
    public COMETH_Zone_Collection Zone_Collection { get; private set; }

    /// <summary>
    /// Gets a value of Ascenseur_Collection.
    /// </summary>                
    public COMETH_Ascenseur_Collection Ascenseur_Collection { get; private set; }

    /// <summary>
    /// Gets a value of Escalator_Collection.
    /// </summary>                
    public COMETH_Escalator_Collection Escalator_Collection { get; private set; }

    /// <summary>
    /// Gets a value of Espace_Tampon_Collection.
    /// </summary>                
    public COMETH_Espace_Tampon_Collection Espace_Tampon_Collection { get; private set; }

    /// <summary>
    /// Gets a value of Data_Sortie_Batiment.
    /// </summary>                
    public COMETH_Data_Sortie_Batiment Data_Sortie_Batiment { get; private set; }

    /// <summary>
    /// Receives every exterior wall of the solarised buffer spaces built in Transfert_Data; these
    /// are the same instances held by each buffer space's own wall collection.
    /// </summary>
    public IMoteur_Paroi_Ext_Espace_Tampon_Collection Paroi_Ext_Espace_Tampon_Collection { get; private set; }

    public IMoteur_Paroi_Ext_Espace_Tampon_Collection Global_Paroi_Ext_Espace_Tampon_Collection { get; private set; }

    #endregion
    #region Constructors

    /// <summary>
    /// Sets nothing and subscribes to no clock event; only the four-argument constructor wires the
    /// instance to Cadenceur.
    /// </summary>
    public COMETH_Batiment()
    {
    }

    /// <summary>
    /// COMETH_Batiment constructor
    /// </summary>
    public COMETH_Batiment(NORBEMEX_Batiment aBatiment, COMETH_Data_Sortie_Batiment aData_Sortie_Batiment, COMETH_Projet aCOMETH_Projet, Int32 managedThreadID)
    {
        ParentProjet = aCOMETH_Projet;
        Gestion_Auto_PM_Collection = new COMETH_Gestion_Auto_PM_Collection();
        Copy(aBatiment);
        // The hourly handler iterates Espace_Tampon_Collection, which only Transfert_Data creates,
        // so Transfert_Data must run before the clock raises its first OnNewHour.
        Cadenceur.OnNewHour += COMETH_Batiment_init_pas_en_cours;
        Data_Sortie_Batiment = aData_Sortie_Batiment;
        // At each hour end, Injecte_Data_Sortie calls whichever delegate Copy selected.
        Cadenceur.OnEndHour += Injecte_Data_Sortie;
    }

    #endregion
    #region Public Methods

    /// <summary>
    /// Forwards to the zones; Zone_Collection exists only after Transfert_Data.
    /// </summary>
    public void Init_Conso_Gr()
    {
        Zone_Collection.Init_Conso_Gr();
    }

    public void Copy(NORBEMEX_Batiment aBatiment)
    {
        gh = aBatiment.Index;
        // The Th_C mode selects Injecte_Data_C and every other mode selects Injecte_Data_Autre;
        // the choice reads the global climate mode at the moment Copy runs and is not revisited.
        if (Climat.Mode.Valeur == E_Mode_de_calcul.Th_C)
        {
            Injecte_Data = Injecte_Data_C;
        }
        else
        {
            Injecte_Data = Injecte_Data_Autre;
        }
    }

    /// <summary>
    /// Transfert_Data method
    /// </summary>
    public void Transfert_Data(NORBEMEX_Batiment aBatiment, COMETH_Event_Raiser aCalcul)
    {
        // Position of the buffer space just added to Espace_Tampon_Collection; each of the three
        // typed branches below adds one entry before the counter moves on, so the solarised branch
        // can address its own engine object by this index.
        Int32 index_Espace_Tampon = 0;
        System.Collections.Generic.IEnumerator<NORBEMEX_Data_Masque> NORBEMEX_Data_Masque = aBatiment.IMasque_iterator;
        System.Collections.Generic.IEnumerator<NORBEMEX_Ascenseur> NORBEMEX_Ascenseur = aBatiment.IAscenseur_iterator;
        System.Collections.Generic.IEnumerator<NORBEMEX_Escalator> NORBEMEX_Escalator = aBatiment.IEscalator_iterator;
        System.Collections.Generic.IEnumerator<NORBEMEX_Zone> NORBEMEX_Zone = aBatiment.IZone_iterator;
        System.Collections.Generic.IEnumerator<NORBEMEX_PV_install> NORBEMEX_PV_install = aBatiment.IPV_install_iterator;
        System.Collections.Generic.IEnumerator<NORBEMEX_Data_Espace_Tampon> NORBEMEX_Espace_tampon = aBatiment.IEspace_Tampon_iterator;
        System.Collections.Generic.IEnumerator<IData_Gestion_Auto_Protection_Mobile_Extension> Iterator = aBatiment.IGestion_Auto_PM_Iterator;

        // Automatic mobile-protection controls are built first because each zone's Transfert_Data
        // receives Gestion_Auto_PM_Collection and must find them already there.
        if (aBatiment.IGestion_Auto_PM_Iterator != null)
        {
            Iterator = aBatiment.IGestion_Auto_PM_Iterator;
            while (Iterator.MoveNext())
            {
                var gestionAutoProtectionMobile = ExtensionsManager.AjouteUneGestionAutoProtectionMobile(Iterator.Current);
                Gestion_Auto_PM_Collection.Add(gestionAutoProtectionMobile);
            }
        }

        // Masks are built before the zones for the same reason: every zone receives the completed
        // Masque_Collection.
        Masque_Collection = new COMETH_Masque_Collection();
        if (NORBEMEX_Data_Masque != null)
        {
            NORBEMEX_Data_Masque.Reset();
            while (NORBEMEX_Data_Masque.MoveNext())
            {
                // Each input is converted by its concrete type; the index list below follows every
                // input item, while the mask list holds only items of the five handled types.
                if (NORBEMEX_Data_Masque.Current is NORBEMEX_Masque_Horizontal)
                {
                    Masque_Collection.Add(new COMETH_Masque_Horizontal((NORBEMEX_Masque_Horizontal)NORBEMEX_Data_Masque.Current));
                }
                else if (NORBEMEX_Data_Masque.Current is NORBEMEX_Masque_Vert_Droite)
                {
                    Masque_Collection.Add(new COMETH_Masque_Vert_Droite((NORBEMEX_Masque_Vert_Droite)NORBEMEX_Data_Masque.Current));
                }
                else if (NORBEMEX_Data_Masque.Current is NORBEMEX_Masque_Vert_Gauche)
                {
                    Masque_Collection.Add(new COMETH_Masque_Vert_Gauche((NORBEMEX_Masque_Vert_Gauche)NORBEMEX_Data_Masque.Current));
                }
                else if (NORBEMEX_Data_Masque.Current is NORBEMEX_Masque_Lointain_Azimutal)
                {
                    Masque_Collection.Add(new COMETH_Masque_Lointain_Azimutal((NORBEMEX_Masque_Lointain_Azimutal)NORBEMEX_Data_Masque.Current));
                }
                else if (NORBEMEX_Data_Masque.Current is NORBEMEX_Masque_Lointain_Vertical)
                {
                    Masque_Collection.Add(new COMETH_Masque_Lointain_Vertical((NORBEMEX_Masque_Lointain_Vertical)NORBEMEX_Data_Masque.Current));
                }
                Masque_Collection.Mat_Mask_Data.Add(NORBEMEX_Data_Masque.Current.Index);
            }
        }
        Zone_Collection = new COMETH_Zone_Collection();
        if (NORBEMEX_Zone != null)
        {
            // Gathers the groups of every zone so that the second pass can give each zone the
            // groups of the whole building.
            COMETH_Groupe_Collection COMETH_Groupe_Collection = new COMETH_Groupe_Collection();
            while (NORBEMEX_Zone.MoveNext())
            {
                // Each zone gets its own output record, sized by the simulation duration; the zone
                // and its record are added to their collections together, so their positions
                // match.
                COMETH_Data_Sortie_Zone COMETH_Data_Sortie_Zone = new COMETH_Data_Sortie_Zone(Cadenceur.Duree_Simul.Valeur, Cadenceur.Index);
                COMETH_Zone COMETH_Zone = new COMETH_Zone(NORBEMEX_Zone.Current, COMETH_Data_Sortie_Zone, this, Cadenceur.Index);
                COMETH_Data_Sortie_Zone.Typologie = NORBEMEX_Zone.Current.Typologie;
                COMETH_Data_Sortie_Zone.Index = COMETH_Zone.Index;
                Zone_Collection.Add(COMETH_Zone);
                Data_Sortie_Batiment.Data_Sortie_Zone_Collection.Add(COMETH_Data_Sortie_Zone);
                COMETH_Zone.Transfert_Data(NORBEMEX_Zone.Current, Masque_Collection, aCalcul, Gestion_Auto_PM_Collection);
                // Sized only after the zone's Transfert_Data, because that call fills
                // Ventilation_Naturelle_Hybride_Collection.
                COMETH_Data_Sortie_Zone.InitVnatHybride(COMETH_Zone.Ventilation_Naturelle_Hybride_Collection.Count, Cadenceur.Duree_Simul.Valeur);
                foreach (COMETH_Groupe COMETH_Data_Groupe in COMETH_Zone.Groupe_Collection)
                {
                    COMETH_Groupe_Collection.Add(COMETH_Data_Groupe);
                }
                // Recomputed after every zone as the sum of Azone over the zones added so far; for
                // example, zones of 120 and 80 give 120 and then 200, and only the final value
                // covers the whole building.
                Data_Sortie_Batiment.Abat = Zone_Collection.Sum(i => i.Azone);
            }
            // Second pass over the same inputs: mechanical ventilation is wired only once
            // COMETH_Groupe_Collection holds the groups of all zones, including zones built after
            // the current one.
            NORBEMEX_Zone.Reset();
            while (NORBEMEX_Zone.MoveNext())
            {
                // Relies on each input Index having a matching zone built in the first pass, since
                // the zone is found by that Index.
                Zone_Collection.Find(COMETH_Search<COMETH_Zone>.AtIndex(NORBEMEX_Zone.Current.Index)).Transfert_Data_Ven_Meca(NORBEMEX_Zone.Current, COMETH_Groupe_Collection);
            }
        }
        Ascenseur_Collection = new COMETH_Ascenseur_Collection();
        if (NORBEMEX_Ascenseur != null)
        {
            while (NORBEMEX_Ascenseur.MoveNext())
            {
                // Each lift gets an output record carrying its index, and the record is added to
                // the building's lift outputs in the same order as the lift.
                COMETH_Data_Sortie_Ascenseur COMETH_Data_Sortie_Ascenseur = new COMETH_Data_Sortie_Ascenseur();
                COMETH_Ascenseur COMETH_Ascenseur = new COMETH_Ascenseur(NORBEMEX_Ascenseur.Current, COMETH_Data_Sortie_Ascenseur);
                COMETH_Data_Sortie_Ascenseur.Index = COMETH_Ascenseur.Index;
                Ascenseur_Collection.Add(COMETH_Ascenseur);
                Data_Sortie_Batiment.Data_Sortie_Ascenseur_Collection.Add(COMETH_Data_Sortie_Ascenseur);
            }
        }
        // Links each lift to the output record of every zone whose Index appears in its
        // ZonesConnect list; with zones 1, 2 and 3 and ZonesConnect {1, 3}, the lift gets the
        // records of zones 1 and 3, in zone-collection order.
        foreach (COMETH_Ascenseur COMETH_Data_Ascenseur in Ascenseur_Collection)
        {
            foreach (COMETH_Zone COMETH_Zone in Zone_Collection)
            {
                if (
                    COMETH_Data_Ascenseur.Data.ZonesConnect.Exists(
                        delegate (Zone_Connect n) { return n.Index == COMETH_Zone.Index; }))
                {
                    COMETH_Data_Ascenseur.Data_Sortie_Zone.Add(COMETH_Zone.Data_Sortie_Zone);
                }
            }
        }
        // Escalators follow the same pattern as lifts: build them with their output records, then
        // link them to the connected zones.
        Escalator_Collection = new COMETH_Escalator_Collection();
        if (NORBEMEX_Escalator != null)
        {
            while (NORBEMEX_Escalator.MoveNext())
            {
                COMETH_Data_Sortie_Escalator COMETH_Data_Sortie_Escalator = new COMETH_Data_Sortie_Escalator();
                COMETH_Escalator COMETH_Escalator = new COMETH_Escalator(NORBEMEX_Escalator.Current, COMETH_Data_Sortie_Escalator);
                COMETH_Data_Sortie_Escalator.Index = COMETH_Escalator.Index;
                Escalator_Collection.Add(COMETH_Escalator);
                Data_Sortie_Batiment.Data_Sortie_Escalator_Collection.Add(COMETH_Data_Sortie_Escalator);
            }
        }
        foreach (COMETH_Escalator COMETH_Data_Escalator in Escalator_Collection)
        {
            foreach (COMETH_Zone COMETH_Zone in Zone_Collection)
            {
                if (
                    COMETH_Data_Escalator.Data.ZonesConnect.Exists(
                        delegate (Zone_Connect n) { return n.Index == COMETH_Zone.Index; }))
                {
                    COMETH_Data_Escalator.Data_Sortie_Zone.Add(COMETH_Zone.Data_Sortie_Zone);
                }
            }
        }
        // PV data is nested as install, inverter and sensor; each child is attached to the last
        // element added one level up (Count - 1), so sensors land on the inverter just created,
        // which sits on the install just created.
        PV_Install_Collection = new COMETH_PV_install_Collection();
        if (NORBEMEX_PV_install != null)
        {
            while (NORBEMEX_PV_install.MoveNext())
            {
                PV_Install_Collection.Add(new COMETH_PV_install(NORBEMEX_PV_install.Current));
                System.Collections.Generic.IEnumerator<NORBEMEX_Onduleur_PV> NORBEMEX_Onduleur_PV = NORBEMEX_PV_install.Current.IOnduleur_PV_iterator;
                if (NORBEMEX_Onduleur_PV != null)
                {
                    while (NORBEMEX_Onduleur_PV.MoveNext())
                    {
                        // Each inverter gets its own statistics record in the building's inverter
                        // outputs.
                        COMETH_Data_Sortie_Onduleur COMETH_Statistiques_Onduleur = new COMETH_Data_Sortie_Onduleur();
                        Data_Sortie_Batiment.Data_Sortie_Onduleur_Collection.Add(COMETH_Statistiques_Onduleur);
                        PV_Install_Collection[PV_Install_Collection.Count - 1].OnduleurPV_Collection.Add(new COMETH_Onduleur_PV(NORBEMEX_Onduleur_PV.Current, COMETH_Statistiques_Onduleur));
                        System.Collections.Generic.IEnumerator<NORBEMEX_Capteur_PV> NORBEMEX_Capteur_PV = NORBEMEX_Onduleur_PV.Current.ICapteur_PV_iterator;
                        if (NORBEMEX_Capteur_PV != null)
                        {
                            while (NORBEMEX_Capteur_PV.MoveNext())
                            {
                                PV_Install_Collection[PV_Install_Collection.Count - 1].OnduleurPV_Collection[PV_Install_Collection[PV_Install_Collection.Count - 1].OnduleurPV_Collection.Count - 1].CapteursPV_Collection.Add(new COMETH_Capteur_PV(NORBEMEX_Capteur_PV.Current));
                            }
                        }
                    }
                }
            }
        }
        Espace_Tampon_Collection = new COMETH_Espace_Tampon_Collection();
        // A new output record is created and registered for every buffer-space input, whatever its
        // type.
        COMETH_Data_Sortie_Espace_Tampon Tampon = null;
        this.Global_Paroi_Ext_Espace_Tampon_Collection = new COMETH_Paroi_Ext_Espace_Tampon_Collection();
        this.Paroi_Ext_Espace_Tampon_Collection = new COMETH_Paroi_Ext_Espace_Tampon_Collection();
        if (NORBEMEX_Espace_tampon != null)
        {
            while (NORBEMEX_Espace_tampon.MoveNext())
            {
                Tampon = new COMETH_Data_Sortie_Espace_Tampon();
                Data_Sortie_Batiment.Data_Sortie_Espace_Tampon_Collection.Add(Tampon);
                // The built-in non-solarised and solarised data types are tested before the
                // extension interface, so data that matches a built-in type takes the built-in
                // branch.
                if (NORBEMEX_Espace_tampon.Current is COMETH_Data_Espace_Tampon_Non_Solarise)
                {
                    Espace_Tampon_Collection.Add(new COMETH_Espace_Tampon_Non_Solarise((COMETH_Data_Espace_Tampon_Non_Solarise)NORBEMEX_Espace_tampon.Current, Tampon));
                }
                else if (NORBEMEX_Espace_tampon.Current is COMETH_Data_Espace_Tampon_Solarise)
                {
                    Espace_Tampon_Collection.Add(new COMETH_Espace_Tampon_Solarise((COMETH_Data_Espace_Tampon_Solarise)NORBEMEX_Espace_tampon.Current, Tampon));
                    // Walls are read from the input viewed as its NORBEMEX solarised type; each
                    // wall object is shared by the buffer space and the building-level wall
                    // collection.
                    var Paroi_Ext_Espace_Tampon_Array = (((COMETH_Data_Espace_Tampon_Solarise)NORBEMEX_Espace_tampon.Current) as NORBEMEX_Data_Espace_Tampon_Solarise).Paroi_Ext_Espace_Tampon_Collection;
                    foreach (NORBEMEX_Data_Paroi_Ext_Espace_Tampon COMETH_Paroi_Extension in Paroi_Ext_Espace_Tampon_Array)
                    {
                        COMETH_Paroi_Ext_Espace_Tampon Paroi_Ext_Espace_Tampon = new COMETH_Paroi_Ext_Espace_Tampon(COMETH_Paroi_Extension);
                        ((IMoteur_Espace_Tampon_Solarise)Espace_Tampon_Collection[index_Espace_Tampon]).Paroi_Ext_Espace_Tampon_Collection
                            .Add(Paroi_Ext_Espace_Tampon);
                        this.Paroi_Ext_Espace_Tampon_Collection.Add(Paroi_Ext_Espace_Tampon);
                    }
                }
                else if (NORBEMEX_Espace_tampon.Current is IData_Espace_Tampon_Extension)
                {
                    // Extension buffer spaces come from ExtensionsManager; the created engine
                    // object must match the input's solarised or non-solarised kind, or a
                    // SimulationException stops the transfer.
                    IMoteur_Espace_Tampon espace_tampon_extention;
                    if (NORBEMEX_Espace_tampon.Current is NORBEMEX_Data_Espace_Tampon_Solarise)
                    {
                        espace_tampon_extention = ExtensionsManager.AjouteEspaceTamponAuMoteur((IData_Espace_Tampon_Extension)NORBEMEX_Espace_tampon.Current);
                        if (!(espace_tampon_extention is IMoteur_Espace_Tampon_Solarise))
                        {
                            throw new SimulationException("Incohérence entre le type de l'espace de tampon dans le jeu donnée d'entrée de l'E.D (solarise) et celui dans le composant moteur de cette dernière (non solarise)");
                        }
                        // The connected-element lists start empty here;
                        // Transmet_Coef_Espace_Tampon later writes coefficients to whatever they
                        // hold.
                        espace_tampon_extention.Elements_Enveloppe_Connectes_Collection = new System.Collections.Generic.List<IMoteur_Element_Enveloppe_Connecte_EspaceTampon>();
                        espace_tampon_extention.Elements_Systeme_Connectes_Collection = new System.Collections.Generic.List<IMoteur_Element_Systeme_Connecte_Espace_Tampon>();
                        ((IMoteur_Espace_Tampon_Solarise)espace_tampon_extention).Paroi_Ext_Espace_Tampon_Collection = new COMETH_Paroi_Ext_Espace_Tampon_Collection();
                        foreach (NORBEMEX_Data_Paroi_Ext_Espace_Tampon COMETH_Paroi_Extension in (NORBEMEX_Espace_tampon.Current as NORBEMEX_Data_Espace_Tampon_Solarise).Paroi_Ext_Espace_Tampon_Collection)
                        {
                            COMETH_Paroi_Ext_Espace_Tampon Paroi_Ext_Espace_Tampon = new COMETH_Paroi_Ext_Espace_Tampon(COMETH_Paroi_Extension);
                            (espace_tampon_extention as IMoteur_Espace_Tampon_Solarise).Paroi_Ext_Espace_Tampon_Collection.Add(Paroi_Ext_Espace_Tampon);
                            this.Paroi_Ext_Espace_Tampon_Collection.Add(Paroi_Ext_Espace_Tampon);
                        }
                        ((IMoteur_Extension)espace_tampon_extention).Initialise();
                        Espace_Tampon_Collection.Add(espace_tampon_extention);
                    }
                    else
                    {
                        espace_tampon_extention = ExtensionsManager.AjouteEspaceTamponAuMoteur((IData_Espace_Tampon_Extension)NORBEMEX_Espace_tampon.Current);
                        if (espace_tampon_extention is IMoteur_Espace_Tampon_Solarise)
                        {
                            throw new SimulationException("Incohérence entre le type de l'espace de tampon dans le jeu donnée d'entrée de l'E.D (non solarise) et celui dans le composant moteur de cette dernière (solarise)");
                        }
                        espace_tampon_extention.Elements_Enveloppe_Connectes_Collection = new System.Collections.Generic.List<IMoteur_Element_Enveloppe_Connecte_EspaceTampon>();
                        espace_tampon_extention.Elements_Systeme_Connectes_Collection = new System.Collections.Generic.List<IMoteur_Element_Systeme_Connecte_Espace_Tampon>();
                        ((IMoteur_Extension)espace_tampon_extention).Initialise();
                        Espace_Tampon_Collection.Add(espace_tampon_extention);
                    }
                }
                index_Espace_Tampon++;
            }
        }
        // Geometry is registered with the near environment, then surfaces are totalled; both steps
        // need the zones, masks, PV and buffer spaces built above.
        Connexion_Batiment_Env_Proche(aBatiment);
        Calcul_Surfaces_Batiment();
    }

    /// <summary>
    /// Connexion_Batiment_Env_Proche method
    /// </summary>
    public void Connexion_Batiment_Env_Proche(NORBEMEX_Batiment aBatiment)
    {
        // Adds each baie from the Zone_Collection in each group to the Baie_Collection in the COMETH_Env_Proche_Batiment.
        // Adds each masque from the Masque_Collection in the Batiment to the COMETH_Env_Proche_Batiment.
        // Adds each capteurPV from the PV_Install_Collection in the Batiment to the COMETH_Env_Proche_Batiment.
        foreach (COMETH_Zone COMETH_Zone in Zone_Collection)
        {
            foreach (COMETH_Groupe COMETH_Groupe in COMETH_Zone.Groupe_Collection)
            {
                foreach (COMETH_Baie COMETH_Baie in COMETH_Groupe.Baie_Collection)
                {
                    EnvironnementProcheDuProjet.Baie_Collection.Add(COMETH_Baie);
                }
                // Opaque walls go into IdOriParoiOpaques with the wall as key and its Id_Ori as
                // value, and linear junctions go into Lineare_Collection alongside the baies.
                foreach (COMETH_Paroi_Opaque COMETH_Paroi_Opaque in COMETH_Groupe.Paroi_Opaque_Collection)
                {
                    EnvironnementProcheDuProjet.IdOriParoiOpaques.Add(COMETH_Paroi_Opaque, COMETH_Paroi_Opaque.Id_Ori);
                }
                foreach (COMETH_Lineaire COMETH_Lineaire in COMETH_Groupe.Lineaire_Collection)
                {
                    EnvironnementProcheDuProjet.Lineare_Collection.Add(COMETH_Lineaire);
                }
            }
        }
        // The mask index list is handed over before the mask objects themselves.
        EnvironnementProcheDuProjet.Masque_Collection.Add_Mat_Masque(Masque_Collection.Mat_Mask_Data);
        foreach (IMoteur_Masque COMETH_Masque in Masque_Collection)
        {
            EnvironnementProcheDuProjet.Masque_Collection.Add(COMETH_Masque);
        }
        foreach (COMETH_PV_install COMETH_PV_install in PV_Install_Collection)
        {
            foreach (COMETH_Onduleur_PV COMETH_Onduleur_PV in COMETH_PV_install.OnduleurPV_Collection)
            {
                foreach (COMETH_Capteur_PV COMETH_Capteur_PV in COMETH_Onduleur_PV.CapteursPV_Collection)
                {
                    EnvironnementProcheDuProjet.CapteurPV_Collection.Add(COMETH_Capteur_PV);
                }
            }
        }
        // Only solarised buffer spaces carry exterior walls to register; the others are skipped.
        foreach (IMoteur_Espace_Tampon IMoteur_Espace_Tampon in Espace_Tampon_Collection)
        {
            if (IMoteur_Espace_Tampon is IMoteur_Espace_Tampon_Solarise)
            {
                foreach (IMoteur_Paroi_Ext_Espace_Tampon Paroi_Ext_Espace_Tampon in ((IMoteur_Espace_Tampon_Solarise)IMoteur_Espace_Tampon).Paroi_Ext_Espace_Tampon_Collection)
                {
                    EnvironnementProcheDuProjet.Paroi_Ext_Espace_Tampon_Collection.Add(Paroi_Ext_Espace_Tampon);
                }
            }
        }
    }

    /// <summary>
    /// COMETH_Batiment_init_pas_en_cours method
    /// </summary>
    /// <param name="sender"></param>
    /// <param name="e"></param>
    private void COMETH_Batiment_init_pas_en_cours(object sender, EventArgs e)
    {
        // Runs at each new simulated hour through the OnNewHour subscription.
        Calcul_Espace_Tampon();
    }

    /// <summary>
    /// Calcul_Surface_Parois_Dep_Batiment method
    /// </summary>
    public double Calcul_Surface_Parois_Dep_Batiment()
    {
        // Stored in the cache behind O_AT_Bat before being returned, as are the results of the
        // five methods that follow.
        m_O_AT_Bat = Zone_Collection.Calcul_Surface_Parois_Dep_Zones();
        return m_O_AT_Bat;
    }

    /// <summary>
    /// Calcul_Surface_Parois_Dep_Plancher_Bas_Batiment method
    /// </summary>
    public double Calcul_Surface_Parois_Dep_Plancher_Bas_Batiment()
    {
        m_O_AT_Perm_Bat = Zone_Collection.Calcul_Surface_Parois_Dep_Plancher_Bas_Zones();
        return m_O_AT_Perm_Bat;
    }

    /// <summary>
    /// Calcul_Surface_Baies_Sud_Batiment method
    /// </summary>
    public double Calcul_Surface_Baies_Sud_Batiment()
    {
        // A sum over the zones; an empty Zone_Collection gives 0.
        m_O_Abaies_sud_Bat = Zone_Collection.Sum(lZone => lZone.Calcul_Surface_Baies_Sud_Zone());
        return m_O_Abaies_sud_Bat;
    }

    /// <summary>
    /// Calcul_Total_Surface_Baies_Vitree_Batiment method
    /// </summary>
    public double Calcul_Total_Surface_Baies_Vitree_Batiment()
    {
        m_O_Abaies_Bat = Zone_Collection.Sum(lZone => lZone.Calcul_Total_Surface_Baies_Vitree_Zone());
        return m_O_Abaies_Bat;
    }

    /// <summary>
    /// Calcul_Total_Surface_Parois_Batiment method
    /// </summary>
    public double Calcul_Total_Surface_Parois_Batiment()
    {
        m_O_Aparoi_Bat = Zone_Collection.Sum(lZone => lZone.Calcul_Total_Surface_Parois_Zone());
        return m_O_Aparoi_Bat;
    }

    /// <summary>
    /// Calcul_Longueur_Total_Batiment method
    /// </summary>
    public double Calcul_Longueur_Total_Batiment()
    {
        m_O_Ll_Bat = Zone_Collection.Sum(lZone => lZone.Calcul_Longueur_Total_Zone());
        return m_O_Ll_Bat;
    }

    /// <summary>
    /// Refreshes all six cached surfaces and is called once at the end of Transfert_Data.
    /// </summary>
    public void Calcul_Surfaces_Batiment()
    {
        Calcul_Surface_Parois_Dep_Batiment();
        Calcul_Surface_Parois_Dep_Plancher_Bas_Batiment();
        Calcul_Surface_Baies_Sud_Batiment();
        Calcul_Total_Surface_Baies_Vitree_Batiment();
        Calcul_Total_Surface_Parois_Batiment();
        Calcul_Longueur_Total_Batiment();
    }

    /// <summary>
    /// Each buffer space runs and then pushes its coefficients straight away, so connected elements
    /// receive the values from this hour's Run.
    /// </summary>
    public void Calcul_Espace_Tampon()
    {
        foreach (IMoteur_Espace_Tampon Espace_Tampon in this.Espace_Tampon_Collection)
        {
            Espace_Tampon.Run();
            Transmet_Coef_Espace_Tampon(Espace_Tampon);
        }
    }
    
    /// <summary>
    /// b_therm feeds both Bther of the envelope elements and B2nd of the system elements, while
    /// b_solaire and b_ecl go only to the envelope elements.
    /// </summary>
    private void Transmet_Coef_Espace_Tampon(IMoteur_Espace_Tampon aEspace_Tampon)
    {
        foreach(IMoteur_Element_Enveloppe_Connecte_EspaceTampon Element_Enveloppe_Connecte_EspaceTampon in aEspace_Tampon.Elements_Enveloppe_Connectes_Collection)
        {
            Element_Enveloppe_Connecte_EspaceTampon.Bther = aEspace_Tampon.b_therm;
            Element_Enveloppe_Connecte_EspaceTampon.Bsol = aEspace_Tampon.b_solaire;
            Element_Enveloppe_Connecte_EspaceTampon.Becl = aEspace_Tampon.b_ecl;
        }
        foreach (IMoteur_Element_Systeme_Connecte_Espace_Tampon Element_Systeme_Connecte_Espace_Tampon in aEspace_Tampon.Elements_Systeme_Connectes_Collection)
        {
            Element_Systeme_Connecte_Espace_Tampon.B2nd = aEspace_Tampon.b_therm;
        }
    }

    /// <summary>
    /// Calcul_Photovoltaique method
    /// </summary>
    private Double Calcul_Photovoltaique()
    {
        // Reset before summing so the value reflects only this call; for example, installs with
        // Pond 1.5 and 2.0 give 3.5, and no installs give 0.
        Ep_O_Pro_PV = 0.0;
        foreach (COMETH_PV_install COMETH_PV_install in this.PV_Install_Collection)
        {
            Ep_O_Pro_PV += COMETH_PV_install.Pond;
        }
        return Ep_O_Pro_PV;
    }

    /// <summary>
    /// Injecte_Data_Sortie method
    /// </summary>
    /// <param name="sender"></param>
    /// <param name="e"></param>
    private void Injecte_Data_Sortie(object sender, EventArgs e)
    {
        Injecte_Data();
    }

    private void Injecte_Data_Autre()
    {
    }

    private void Injecte_Data_C()
    {
    }

    /// <summary>
    /// Bilan_Energies_Consommees method
    /// </summary>
    public void Bilan_Energies_Consommees(COMETH_Parking_Collection Parking_Collection)
    {
        // Index of the current simulation step; every array read or written below uses it.
        var i_T_Simul = Cadenceur.T_Simul.Valeur;
        // Lifts and escalators run before the zone balances in each step.
        foreach (COMETH_Ascenseur COMETH_Ascenseur in Ascenseur_Collection)
        {
            COMETH_Ascenseur.Run();
        }
        foreach (COMETH_Escalator COMETH_Escalator in Escalator_Collection)
        {
            COMETH_Escalator.Run();
        }
        foreach (COMETH_Zone COMETH_Zone in Zone_Collection)
        {
            COMETH_Zone.Bilan_Energies_Consommees(Parking_Collection);
            // The zone's per-use vectors are added onto the building's entry for this step, and
            // the all-uses total is accumulated with +=; none of these building values is cleared
            // here.
            COMETH_Zone.Data_Sortie_Zone.O_Q_Cef[i_T_Simul].AddTo(Data_Sortie_Batiment.O_Q_Cef[i_T_Simul]);
            COMETH_Zone.Data_Sortie_Zone.O_Welec_Cons[i_T_Simul].AddTo(Data_Sortie_Batiment.O_Welec_Cons[i_T_Simul]);
            Data_Sortie_Batiment.O_Welec_tous_usages[i_T_Simul] += COMETH_Zone.Data_Sortie_Zone.O_Welec_tous_usages[i_T_Simul];
        }
        // The escalator power is reset to 0 and then rebuilt as the sum over every escalator
        // output record.
        Data_Sortie_Batiment.O_Pesc_h[i_T_Simul] = 0;
        foreach (COMETH_Data_Sortie_Escalator COMETH_Data_Sortie_Escalator in Data_Sortie_Batiment.Data_Sortie_Escalator_Collection)
        {
            Data_Sortie_Batiment.O_Pesc_h[i_T_Simul] += COMETH_Data_Sortie_Escalator.O_Pesc_h[i_T_Simul];
        }
    }

    /// <summary>
    /// Reads the building and zone all-uses electricity totals, so Bilan_Energies_Consommees must
    /// have run for this step first.
    /// </summary>
    public void Bilan_Energies_Importees()
    {
        var i_T_Simul = Cadenceur.T_Simul.Valeur;
        // Building-integrated PV from the installs' Pond sum, plus the PV attributed to the plot,
        // gives the total PV.
        Data_Sortie_Batiment.O_Eelec_Prod_PV_integre[i_T_Simul] = Calcul_Photovoltaique();
        Data_Sortie_Batiment.O_Eelec_Prod_PV[i_T_Simul] = Data_Sortie_Batiment.O_Eelec_Prod_PV_integre[i_T_Simul] + Data_Sortie_Batiment.O_Eelec_Prod_PV_parcelle[i_T_Simul];
        foreach (COMETH_Data_Sortie_Zone COMETH_Data_Sortie_Zone_init in Data_Sortie_Batiment.Data_Sortie_Zone_Collection)
        {
            // Looks the record up by its own Index in the same collection, which yields the record
            // itself when indices are unique.
            COMETH_Data_Sortie_Zone COMETH_Data_Statistiques_Zone = Data_Sortie_Batiment.Data_Sortie_Zone_Collection.Find(delegate (COMETH_Data_Sortie_Zone i) { return i.Index == COMETH_Data_Sortie_Zone_init.Index; });
            // Ventilation propotionnelle à la consommation electrique
            if (Data_Sortie_Batiment.O_Welec_tous_usages[i_T_Simul] > 0)
            {
                // For example, building PV of 10, building consumption of 40 and zone consumption
                // of 10 give 2.5 for the zone; a zero building consumption sets 0 instead of
                // dividing by it.
                COMETH_Data_Statistiques_Zone.O_Eelec_Prod_PV[i_T_Simul] = Data_Sortie_Batiment.O_Eelec_Prod_PV[i_T_Simul] * COMETH_Data_Sortie_Zone_init.O_Welec_tous_usages[i_T_Simul] / Data_Sortie_Batiment.O_Welec_tous_usages[i_T_Simul];
            }
            else
            {
                COMETH_Data_Statistiques_Zone.O_Eelec_Prod_PV[i_T_Simul] = 0.0;
            }
            // Cogeneration output is accumulated with += onto the step's building value.
            Data_Sortie_Batiment.O_Eelec_Prod_Coge[i_T_Simul] += COMETH_Data_Sortie_Zone_init.O_Eelec_Prod_Coge[i_T_Simul];
        }
        // Worked case: PV of 9 and cogeneration of 3 make 12; with consumption of 20, the
        // self-consumed amount is min(12, 20) = 12, TAP = 12/20 = 0.6, TAC = 12/12 = 1, and
        // imports are 8.
        Data_Sortie_Batiment.O_Eelec_prod_Tot[i_T_Simul] = Data_Sortie_Batiment.O_Eelec_Prod_Coge[i_T_Simul] + Data_Sortie_Batiment.O_Eelec_Prod_PV[i_T_Simul];
        Data_Sortie_Batiment.O_Eelec_prod_AC[i_T_Simul] = Math.Min(Data_Sortie_Batiment.O_Eelec_prod_Tot[i_T_Simul], Data_Sortie_Batiment.O_Welec_tous_usages[i_T_Simul]);
        // TAP is the share of consumption covered on site; it is 0 when there is no consumption.
        if (Data_Sortie_Batiment.O_Welec_tous_usages[i_T_Simul] > 0)
        {
            Data_Sortie_Batiment.O_TAP[i_T_Simul] = Data_Sortie_Batiment.O_Eelec_prod_AC[i_T_Simul] / Data_Sortie_Batiment.O_Welec_tous_usages[i_T_Simul];
        }
        else
        {
            Data_Sortie_Batiment.O_TAP[i_T_Simul] = 0;
        }
        // TAC is the share of production consumed on site; it is 0 when nothing is produced. With
        // production of 30 and consumption of 20, TAC = 20/30.
        if (Data_Sortie_Batiment.O_Eelec_prod_Tot[i_T_Simul] > 0)
        {
            Data_Sortie_Batiment.O_TAC[i_T_Simul] = Data_Sortie_Batiment.O_Eelec_prod_AC[i_T_Simul] / Data_Sortie_Batiment.O_Eelec_prod_Tot[i_T_Simul];
        }
        else
        {
            Data_Sortie_Batiment.O_TAC[i_T_Simul] = 0;
        }
        // Self-consumed PV and cogeneration are each scaled by TAC, so together they equal the
        // self-consumed total.
        Data_Sortie_Batiment.O_Eelec_Prod_PV_AC[i_T_Simul] = Data_Sortie_Batiment.O_TAC[i_T_Simul] * Data_Sortie_Batiment.O_Eelec_Prod_PV[i_T_Simul];
        Data_Sortie_Batiment.O_Eelec_Prod_Coge_AC[i_T_Simul] = Data_Sortie_Batiment.O_TAC[i_T_Simul] * Data_Sortie_Batiment.O_Eelec_Prod_Coge[i_T_Simul];
        Data_Sortie_Batiment.O_Welec_tous_usages_IMP[i_T_Simul] = Data_Sortie_Batiment.O_Welec_tous_usages[i_T_Simul] - Data_Sortie_Batiment.O_Eelec_prod_AC[i_T_Simul];
        // Each electrical use is split the same way: with TAP at 0.6, a use of 5 gives 3
        // self-supplied and 2 imported.
        for (int i_postes = 0; i_postes < Data_Sortie_Batiment.O_Welec_Cons[i_T_Simul].Taille; i_postes++)
        {
            Data_Sortie_Batiment.O_EF_Poste_Elec_AP[i_T_Simul][i_postes] = Data_Sortie_Batiment.O_Welec_Cons[i_T_Simul][i_postes] * Data_Sortie_Batiment.O_TAP[i_T_Simul];
            Data_Sortie_Batiment.O_EF_Poste_Elec_IMP[i_T_Simul][i_postes] = Data_Sortie_Batiment.O_Welec_Cons[i_T_Simul][i_postes] - Data_Sortie_Batiment.O_EF_Poste_Elec_AP[i_T_Simul][i_postes];
        }
        // Zones receive the building's TAP and TAC to split their own figures.
        foreach (COMETH_Zone COMETH_Zone in Zone_Collection)
        {
            COMETH_Zone.Bilan_Energies_Importees(Data_Sortie_Batiment.O_TAP[i_T_Simul], Data_Sortie_Batiment.O_TAC[i_T_Simul]);
        }
    }

    #endregion
    /// <summary>
    /// Parameterless action type used for the hour-end injection handler.
    /// </summary>
    private delegate void D_Injection();
}
