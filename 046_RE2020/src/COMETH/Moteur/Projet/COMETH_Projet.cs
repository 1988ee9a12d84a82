/*
 * Builds a simulation project from input data and drives its hourly calculation. Transfert_Data
 * creates buildings, far masks, PV installations, generations, PCADs and parkings. It then ties
 * each real group to the generation and PCAD distributions that serve it, by subscribing group
 * handlers to their broadcasts and seeding per-group dictionaries. It also links grey-water
 * exchangers and buffer spaces, normalises served surfaces and picks the consumption delegate from
 * the climate mode. Initialize runs that transfer, loads emitter data and initialises the
 * Cadenceur, so it must precede DoStep. CompletedIntegratorStep repeats DoStep until the Cadenceur
 * reports EOF.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Xml.Serialization;
using COMETH.Moteur.Bat.Batiment;
using COMETH.Moteur.Gen.Generateur;
using COMETH.Moteur.Event_Raiser;
using COMETH.Data.Entree;
using COMETH.Moteur.Bat.Groupe;
using COMETH.Data.Entree.Data_Groupe;
using COMETH.Moteur.Bat.Lineaire;
using COMETH.Data.Entree.Data_Lineaire;
using COMETH.Moteur.Ven.Ventilation_Mecanique;
using COMETH.Data.Entree.Data_Ventilation_Mecanique;
using COMETH.Moteur.Sto.PCAD;
using COMETH.Data.Entree.Data_PCAD;
using COMETH.Moteur.Gen.Parking;
using COMETH.Data.Entree.Data_Parking;
using COMETH.Moteur.Dis.Distribution_Groupe;
using COMETH.Data.Entree.Dis.Data_Distribution_Groupe;
using COMETH.Moteur.Dis.Distribution_Intergroupe;
using COMETH.Data.Entree.Dis.Data_Distribution_Intergroupe;
using COMETH.Moteur.Dis.Gestion_Regulation_Distribution_Groupe;
using COMETH.Moteur.Dis.Distribution_CTA;
using COMETH.Moteur.Dis.Gestion_Regulation_Distribution_CTA;
using COMETH.Data.Sortie.Bat.Data_Batiment;
using COMETH.Data.Sortie.Bat.Data_Projet;
using COMETH.Data.Entree.Data_Equipement;
using COMETH.Exceptions;
using COMETH.Moteur.Sto.Eau_Chaude;
using COMETH.Moteur.Emi.Emetteur_ECS;
using COMETH.Data.Entree.Emi.Data_Emetteur_ECS;
using COMETH.Data.Entree.Dis;
using COMETH.Data.Entree.Dis.Data_Distribution_Evacuation_EG_Intergroupe;
using COMETH.Moteur.Dis;
using COMETH.Data.Sortie.Emi.Data_Echangeur_EG;
using RE2020.Extensions;
using RE2020.Extensions.Distribution_Groupe_ECS;
using RE2020.Extensions.Distribution_Intergroupe_ECS;
using RE2020.Extensions.Distribution_Groupe_Chaud;
using RE2020.Extensions.Distribution_Groupe_Froid;
using RE2020.Extensions.Distribution_Intergroupe_Chaud;
using RE2020.Extensions.Distribution_Intergroupe_Froid;
using RE2020.Extensions.Ventilation_Mecanique;
using RE2020.Extensions.Distribution_CTA_Chaud;
using RE2020.Extensions.Distribution_CTA_Froid;
using RE2020.Extensions.Center_Params;
using RE2020.Extensions.Enums;
using RE2020.Extensions.PlugOut;
using RE2020.Extensions.EspaceTampon;
using COMETH.Moteur.Bat.Espace_Tampon;
using COMETH.Moteur.Bat.Espace_Tampon.Solarise;

namespace COMETH.Moteur.Projet
{
    /// <summary>
    /// The project passes itself to each building and generation constructor. Group handlers are
    /// subscribed to generation, PCAD and distribution broadcasts during the transfer, so the
    /// objects built here stay connected for every later hour.
    /// </summary>
    public class COMETH_Projet : COMETH_Objet
    {
        /// <summary>
        /// Set at the end of Transfert_Data from Climat.Mode. The four ACS_IDENTIQUE_EFS and
        /// ACS_DIFFERENTE_CH_FR modes, with or without NON_VALIDATION_CLIENT, select
        /// Calcul_Consommations_B. The three ACS_DIFFERENTE_FROID and DOUBLE_RECTANGLE modes select
        /// Calcul_Consommations_C. DoStep invokes it with no null test, so it cannot run until
        /// Initialize has been called.
        /// </summary>
        private Delegate_Calcul_Consommations D_Calcul_Consommations;

        /// <summary>
        /// Transfert_Data subscribes Pertes_Recuperable.Run of each real group during the wiring
        /// pass. Calcul_Consommations_C raises it through CalculPertes, after
        /// Generation_Collection.Run and PCAD_Collection.Run for the hour.
        /// </summary>
        private event EventHandler OnCalculPertes;

        /// <summary>
        /// Raises OnCalculPertes with this project as sender. A multicast delegate calls its
        /// handlers in subscription order, which here follows the building, zone and group order of
        /// the wiring loop.
        /// </summary>
        internal virtual void CalculPertes(EventArgs e)
        {
            // A field-like event with no subscriber is null, which happens when the project has no
            // real group. The test turns that case into a no-op.
            if (OnCalculPertes != null)
            {
                OnCalculPertes(this, e);
            }
        }

        //Constructeur du projet//
        //----------------------//
        public COMETH_Projet()
        {
            // Empty collections make the object usable before the transfer. Transfert_Data later
            // replaces Batiment_Collection and Parking_Collection with new ones. It keeps
            // Generation_Collection, Event_Raiser, the ventilation collection and PCAD_Collection
            // and appends to them.
            this.Batiment_Collection = new COMETH_Batiment_Collection();
            this.Generation_Collection = new COMETH_Generation_Collection();
            this.Event_Raiser = new COMETH_Event_Raiser();
            this.Ventilation_Mecanique_Projet_Collection = new COMETH_Ventilation_Mecanique_Collection();
            this.PCAD_Collection = new COMETH_PCAD_Collection();
            this.Parking_Collection = new COMETH_Parking_Collection();
        }

        public string Output_Directory { get; private set; }
        #region Collection
        /// <summary>
        /// Buildings are held in input iterator order. Every later wiring pass walks building, then
        /// zone, then group in this order, which fixes the order of event subscriptions and of
        /// OnCalculPertes handlers.
        /// </summary>
        internal COMETH_Batiment_Collection Batiment_Collection { get; private set; }

        /// <summary>
        /// Null until Transfert_Data creates it. Connexion_Projet_Env_Proche and
        /// Attribution_PVprojet_Batiments both enumerate it, so both depend on the transfer having
        /// run.
        /// </summary>
        internal Pv.Photovoltaique.COMETH_PV_install_Collection PV_Install_Collection { get; private set; }
        /// <summary>
        /// Rebuilt in Transfert_Data. Its Mat_Mask_Data receives the input index of every mask the
        /// iterator yields, including masks whose type matches none of the five handled cases. It
        /// can therefore hold more entries than the collection itself.
        /// </summary>
        internal Eex.Masque.COMETH_Masque_Collection Masque_Collection { get; private set; }
        /// <summary>
        /// Output tree handed to Initialize. Transfert_Data adds records for buildings, inverters,
        /// generations, PCADs, parkings and grey-water exchangers. Attribution_PVprojet_Batiments
        /// writes PV shares into the building records it holds.
        /// </summary>
        public COMETH_Data_Sortie_Projet Data_Sortie_Projet { get; private set; }

        /// <summary>
        /// Shared with every building through the building's Transfert_Data. DoStep raises its Pib,
        /// lighting and group-calculation events in that order each hour.
        /// </summary>
        internal COMETH_Event_Raiser Event_Raiser { get; private set; }
        /// <summary>
        /// Filled in input order by Transfert_Data. The season regulation of each generation calls
        /// back into this collection's Calcul_Final_Autorisations_Ch and
        /// Calcul_Final_Autorisations_Fr.
        /// </summary>
        internal COMETH_Generation_Collection Generation_Collection { get; private set; }
        /// <summary>
        /// Holds PCADs of type CESCI or CESCAI only. In Calcul_Consommations_C it runs after the
        /// generations and before the loss event.
        /// </summary>
        internal COMETH_PCAD_Collection PCAD_Collection { get; private set; }
        /// <summary>
        /// Flat list of the mechanical ventilation units of every zone of every building. It is
        /// built before the generations, because Generation.Transfert_Data receives it and the CTA
        /// matching in the wiring loop searches it.
        /// </summary>
        internal COMETH_Ventilation_Mecanique_Collection Ventilation_Mecanique_Projet_Collection { get; private set; }
        /// <summary>
        /// Grey-water evacuation intergroups built from aProjet. Each one must have an Echangeur
        /// once its own Transfert_Data has run. Emitters without their own exchanger are attached
        /// to one of them by index.
        /// </summary>
        internal COMETH_Distribution_Evacuation_EG_Intergroupe_Collection Distribution_Intergroupe_Evacuation_EG_Collection { get; private set; }
        #endregion

        /// <summary>
        /// Replaced with a new collection during the transfer. Calcul_Consommations_C runs its
        /// parkings before the generations and passes it to the building energy balance.
        /// </summary>
        internal COMETH_Parking_Collection Parking_Collection { get; private set; }
        
        /// <summary>
        /// Builds and wires the engine in a fixed order: buildings, masks, PV, environment
        /// connection, flattened ventilation, generations, PCADs, parkings, then the per-group
        /// wiring, grey-water links, buffer spaces, surface normalisation and the consumption
        /// delegate. Later stages read what earlier ones created, so moving a stage earlier can
        /// leave its inputs empty. An unknown PCAD type, unlinked grey-water element, unconnected
        /// buffer space, missing Id_Bat or unsupported mode stops the transfer with an exception.
        /// </summary>
        private void Transfert_Data(COMETH_Data_Projet aProjet,
                                    COMETH_Data_Sortie_Projet aData_Sortie_Projet)
        {
            // Stored first because the building, inverter, generation, PCAD, parking and exchanger
            // stages below add records to its collections.
            this.Data_Sortie_Projet = aData_Sortie_Projet;
            // A fresh collection means a repeated call does not keep earlier buildings. The other
            // collections created by the constructor are not reset here.
            this.Batiment_Collection = new COMETH_Batiment_Collection();
            this.Data_Sortie_Projet.Index = aProjet.Index;
            this.Data_Sortie_Projet.Name = aProjet.Name;
            // The altitude output comes from Climat.CorrAlt, not from aProjet.
            this.Data_Sortie_Projet.Altitude = this.Climat.CorrAlt;

            // Création des bâtiments du projet
            var ibat = aProjet.IBatiment_iterator;

            // Liste des azimuts autour du projet
            EnvironnementProcheDuProjet.Alpha = aProjet.Ori_Alpha.ToArray();
            // The azimuth lists are copied into arrays and the near environment is reset before
            // any building is constructed.
            EnvironnementProcheDuProjet.Beta = aProjet.Ori_Beta.ToArray();
            EnvironnementProcheDuProjet.Reset();

            // Rewinds the building iterator so enumeration starts from the first building.
            ibat.Reset();
            if (ibat != null)
            {
                // For each building, the output record is created first and handed to the
                // constructor together with this project and Cadenceur.Index. The record then
                // takes the building's Index and Name.
                while (ibat.MoveNext())
                {
                    var data_Sortie = new COMETH_Data_Sortie_Batiment();
                    var Batiment = new COMETH_Batiment(ibat.Current, data_Sortie, this, this.Cadenceur.Index);
                    data_Sortie.Index = Batiment.Index;
                    data_Sortie.Name = Batiment.Name;
                    // The building and its record are added to their collections before the
                    // building's own Transfert_Data runs with the shared Event_Raiser.
                    this.Batiment_Collection.Add(Batiment);
                    this.Data_Sortie_Projet.Data_Sortie_Batiment_Collection.Add(data_Sortie);
                    Batiment.Transfert_Data(ibat.Current, this.Event_Raiser);
                }
            }

            // Masques lointains
            this.Masque_Collection = new Eex.Masque.COMETH_Masque_Collection();
            var i_Masque_iterator = aProjet.IMasque_iterator;
            // Rewound like the building iterator before enumeration.
            i_Masque_iterator.Reset();

            if (i_Masque_iterator != null)
            {
                while (i_Masque_iterator.MoveNext())
                {
                    // Each input mask type is mapped to its engine counterpart by a type test. The
                    // tests form an else-if chain, so a mask gets at most one engine object and an
                    // unlisted type gets none.
                    if (i_Masque_iterator.Current is Eex.Masque.NORBEMEX_Masque_Horizontal)
                    {
                        this.Masque_Collection.Add(new Eex.Masque.COMETH_Masque_Horizontal((Eex.Masque.NORBEMEX_Masque_Horizontal)i_Masque_iterator.Current));
                    }
                    else if (i_Masque_iterator.Current is Eex.Masque.NORBEMEX_Masque_Vert_Droite)
                    {
                        this.Masque_Collection.Add(new Eex.Masque.COMETH_Masque_Vert_Droite((Eex.Masque.NORBEMEX_Masque_Vert_Droite)i_Masque_iterator.Current));
                    }
                    else if (i_Masque_iterator.Current is Eex.Masque.NORBEMEX_Masque_Vert_Gauche)
                    {
                        this.Masque_Collection.Add(new Eex.Masque.COMETH_Masque_Vert_Gauche((Eex.Masque.NORBEMEX_Masque_Vert_Gauche)i_Masque_iterator.Current));
                    }
                    else if (i_Masque_iterator.Current is Eex.Masque.NORBEMEX_Masque_Lointain_Azimutal)
                    {
                        this.Masque_Collection.Add(new Eex.Masque.COMETH_Masque_Lointain_Azimutal((Eex.Masque.NORBEMEX_Masque_Lointain_Azimutal)i_Masque_iterator.Current));
                    }
                    else if (i_Masque_iterator.Current is Eex.Masque.NORBEMEX_Masque_Lointain_Vertical)
                    {
                        this.Masque_Collection.Add(new Eex.Masque.COMETH_Masque_Lointain_Vertical((Eex.Masque.NORBEMEX_Masque_Lointain_Vertical)i_Masque_iterator.Current));
                    }
                    // Recorded for every yielded mask, matched or not, in iterator order.
                    this.Masque_Collection.Mat_Mask_Data.Add(i_Masque_iterator.Current.Index);
                }
            }

            // PV
            int index_pv = 0;
            // A new PV collection is created for each transfer. The nested loops below append
            // inverters and sensors to the install or inverter added last.
            this.PV_Install_Collection = new Pv.Photovoltaique.COMETH_PV_install_Collection();
            var iPV = aProjet.IPV_install_iterator;
            if (iPV != null)
            {
                while (iPV.MoveNext())
                {
                    // The install is appended before its inverters are read, so index Count - 1
                    // below refers to it for the whole inner loop.
                    this.PV_Install_Collection.Add(new Pv.Photovoltaique.COMETH_PV_install(iPV.Current));
                    var iOnduleurPV = iPV.Current.IOnduleur_PV_iterator;
                    if (iOnduleurPV != null)
                    {
                        while (iOnduleurPV.MoveNext())
                        {
                            // Each inverter gets its own output record. It is added to the project
                            // inverter collection in install-then-inverter order and passed to the
                            // inverter constructor.
                            var Data_Sortie_pv = new Data.Sortie.Pv.Data_Onduleur.COMETH_Data_Sortie_Onduleur();
                            this.Data_Sortie_Projet.Data_Sortie_Onduleur_Collection.Add(Data_Sortie_pv);
                            this.PV_Install_Collection[this.PV_Install_Collection.Count - 1].OnduleurPV_Collection.Add(new Pv.Photovoltaique.COMETH_Onduleur_PV(iOnduleurPV.Current, Data_Sortie_pv));
                            index_pv++;
                            var iCapteurPV = iOnduleurPV.Current.ICapteur_PV_iterator;
                            if (iCapteurPV != null)
                            {
                                while (iCapteurPV.MoveNext())
                                {
                                    // Sensors go to the last inverter of the last install, which
                                    // is the inverter created just above.
                                    this.PV_Install_Collection[this.PV_Install_Collection.Count - 1].OnduleurPV_Collection[this.PV_Install_Collection[this.PV_Install_Collection.Count - 1].OnduleurPV_Collection.Count - 1].CapteursPV_Collection.Add(new Pv.Photovoltaique.COMETH_Capteur_PV(iCapteurPV.Current));
                                }
                            }
                        }
                    }
                }
            }

            // Propagation des caractéristiques propres au projet dans les bâtiments
            this.Connexion_Projet_Env_Proche(aProjet);

            // Propagation de la liste des entrées de ventilation du bâtiment
            // dans celle du projet
            foreach (COMETH_Batiment b in this.Batiment_Collection)
            {
                // Ventilation units of each zone are copied into the project list in building,
                // then zone, order.
                foreach (COMETH.Moteur.Bat.Zone.COMETH_Zone z in b.Zone_Collection)
                {
                    foreach (IMoteur_Ventilation_Mecanique v in z.Ventilation_Mecanique_Collection)
                    {
                        this.Ventilation_Mecanique_Projet_Collection.Add(v);
                    }
                }
            }

            // Création des générateurs du projet
            var iGeneration = aProjet.IGeneration_Iterator;
            // Generations are created after the buildings and the flattened ventilation list,
            // because Generation.Transfert_Data receives both.
            while (iGeneration.MoveNext())
            {
                // The output record takes the input Index and Name. It is added to the project
                // before the generation is constructed with it.
                var Data_Sortie_Generation = new Data.Sortie.Gen.Data_Generation.COMETH_Data_Sortie_Generation();
                Data_Sortie_Generation.Index = iGeneration.Current.Index;
                Data_Sortie_Generation.Name = iGeneration.Current.Name;
                this.Data_Sortie_Projet.Data_Sortie_Generation_Collection.Add(Data_Sortie_Generation);
                var Generation = new COMETH_Generation(iGeneration.Current, Data_Sortie_Generation, this);
                this.Generation_Collection.Add(Generation);
                Generation.Transfert_Data(iGeneration.Current, this.Ventilation_Mecanique_Projet_Collection, this.Batiment_Collection);
                //Event Saisons
                Generation.Gestion_Regulation_Generation.Saison_Generation.OnFinCalculAutorisationChaud += Generation_Collection.Calcul_Final_Autorisations_Ch;
                Generation.Gestion_Regulation_Generation.Saison_Generation.OnFinCalculAutorisationFroid += Generation_Collection.Calcul_Final_Autorisations_Fr;
            }

            // Création des PCADs du projet
            var iPCAD = aProjet.IPCAD_Iterator;
            // For each PCAD, its output record is created and added first, then the engine object
            // matching Type_PCAD.
            while (iPCAD.MoveNext())
            {
                //Datasortie_PCAD
                var Data_Sortie_PCAD = new Data.Sortie.Sto.Data_PCAD.COMETH_Data_Sortie_PCAD();
                Data_Sortie_PCAD.Index = iPCAD.Current.Index;
                Data_Sortie_PCAD.Name = iPCAD.Current.Name;
                this.Data_Sortie_Projet.Data_Sortie_PCAD_Collection.Add(Data_Sortie_PCAD);
                COMETH_PCAD PCAD = null;

                // Only CESCI and CESCAI are handled. Any other Type_PCAD aborts the whole transfer
                // before the PCAD is added.
                if (iPCAD.Current.Type_PCAD == E_Type_PCAD.CESCI)
                {
                    PCAD = new COMETH_PCAD_CESCI(iPCAD.Current, Data_Sortie_PCAD, 0);
                }
                else if (iPCAD.Current.Type_PCAD == E_Type_PCAD.CESCAI)
                {
                    PCAD = new COMETH_PCAD_CESCAI(iPCAD.Current, Data_Sortie_PCAD, 0);
                }
                else
                {
                    throw new SimulationException("Le montage PCAD n'est pas connu au niveau du moteur de calcul!");
                }

                // The PCAD loads its own data after construction and is added to the collection
                // only once that call returns.
                PCAD.Transfert_Data(iPCAD.Current, 1);
                this.PCAD_Collection.Add(PCAD);
            }

            // Création des parkings du projet
            this.Parking_Collection = new COMETH_Parking_Collection();
            // For parkings, the output record takes the parking's Index after construction; no
            // name is copied.
            var iParking = aProjet.IParking_Iterator;
            while (iParking.MoveNext())
            {
                var Data_Sortie_Parking = new Data.Sortie.Data_Parking.COMETH_Data_Sortie_Parking();
                var Parking = new COMETH_Parking(iParking.Current, Data_Sortie_Parking);
                Data_Sortie_Parking.Index = Parking.Index;
                this.Parking_Collection.Add(Parking);
                this.Data_Sortie_Projet.Data_Sortie_Parking_Collection.Add(Data_Sortie_Parking);

            }

            //Création distributions et raccord au niveau des groupes des bâtiments
            double sum_Aw_Em_Ch = 0;
            double sum_Aw_Em_Fr = 0;
            // Tracks centralised ECS primaries of CESCAI PCADs that already received cloned group
            // distributions. HashSet.Add returns false for a primary seen before, so cloning
            // happens once per primary even though this loop visits it once per real group.
            HashSet<IMoteur_Distribution_Intergroupe_ECS> primaires_ECS_clonees = new HashSet<IMoteur_Distribution_Intergroupe_ECS>();
            // Per-group wiring pass. For every real group G, it scans each generation's ECS, hot
            // and cold primaries and each PCAD's balls for secondary distributions serving G. For
            // each hit it subscribes G's handlers to the owner's broadcasts and seeds per-group
            // entries. List_Gr sets and small dictionaries keep subscriptions to one per group per
            // owner, even when several distributions of one owner serve G.
            foreach (COMETH_Batiment Bat in this.Batiment_Collection)
            {
                foreach (COMETH.Moteur.Bat.Zone.COMETH_Zone Z in Bat.Zone_Collection)
                {
                    foreach (COMETH_Groupe G in Z.Groupe_Collection)
                    {
                        // Groups flagged Is_Hall_Virtuel are skipped entirely. They get no
                        // OnCalculPertes handler, no generation or PCAD link and no Rat_Surf_Gen
                        // entry.
                        if (!G.Is_Hall_Virtuel)
                        {
                            //Uniquement groupes réels
                            #region Attribution des diverses distributions aux générateurs    
                                   
                            //------Calcul des récupérateurs physiques quel que soit les distributions activées
                            this.OnCalculPertes += G.Pertes_Recuperable.Run;

                            // Guards keyed by group index. add_G_Gen_Ch and add_G_Gen_Fr stop G
                            // subscribing twice to one generation's season and request events.
                            // list_G_ep stops a double subscription to its Cef and Qprelec
                            // broadcasts when ECS, hot and cold distributions of the same
                            // generation all serve G. They are recreated for each generation,
                            // since every generation needs its own subscriptions.
                            Dictionary<int, bool> add_G_Gen_Ch;
                            Dictionary<int, bool> add_G_Gen_Fr;
                            Dictionary<int, bool> list_G_ep;
                            // Boucle sur les générateurs
                            foreach (COMETH_Generation Gen in this.Generation_Collection)
                            {
                                add_G_Gen_Ch = new Dictionary<int, bool>();
                                add_G_Gen_Fr = new Dictionary<int, bool>();
                                list_G_ep = new Dictionary<int, bool>();

                                // Every generation gets a zero Rat_Surf_Gen entry for every real
                                // group, connected or not. The value is overwritten later only for
                                // generations whose Pos_Gen is 1. Dictionary.Add throws
                                // ArgumentException if two real groups share an Index.
                                Gen.Gestion_Regulation_Generation.Rat_Surf_Gen.Add(G.Index, 0);

                                //-----------ecs---------------//
                                // Boucle sur les distributions primaires d'eau chaude sanitaire
                                foreach (IMoteur_Distribution_Intergroupe_ECS Dist_Primaire in Gen.Gestion_Regulation_Generation.Dist_Primaire_ECS_Collection)                         
                                {
                                    #region assignation des raccords ecs
                                    // Parcours des groupes reliés à la distribution primaire
                                    foreach (IMoteur_Distribution_Groupe_ECS Dist_Second in Dist_Primaire.Dist_Second_ECS_Collection)
                                    {
                                        // A secondary ECS distribution serves G when its Id_Gr
                                        // equals G.Index.
                                        if (Dist_Second.Id_Gr == G.Index)
                                        {
                                            // Assignation des pertes du groupe comme bilans récupérables du générateur
                                            // A chaque appel de la fonction, le groupe rajoute ses pertes récupérables
                                            // au bilan des pertes récupérables du générateur
                                            if (!Gen.List_Gr.Contains(G.Index))
                                            {
                                                // Liste des groupes connectés au générateur
                                                Gen.List_Gr.Add(G.Index);
                                                // Gen.List_Gr is shared by the ECS, hot and cold
                                                // branches. G is therefore subscribed to the
                                                // generation's ambient-loss broadcast only on its
                                                // first match with that generation, whatever the
                                                // usage.
                                                Gen.Broadcast_Pertes_Gen_amb += G.Pertes_Recuperable.Receive_Pertes_Gen_amb;
                                            }
                                            // Liste des groupes desservis par une distribution de type ECS
                                            if (!Gen.Gestion_Regulation_Generation.List_Gr_ECS.Contains(G.Index))
                                            {
                                                // List_Gr_ECS records the groups this generation
                                                // feeds through ECS. The Contains test avoids
                                                // duplicates when several secondaries of the
                                                // generation serve G.
                                                Gen.Gestion_Regulation_Generation.List_Gr_ECS.Add(G.Index);
                                            }

                                            // Création des canaux de communication entre les unités
                                            // de distribution et les groupes
                                            if (!Dist_Primaire.List_Gr.Contains(G.Index))
                                            {
                                                // On the first meeting of G with this primary, G is
                                                // listed on the primary and on its secondary
                                                // collection. It is subscribed to the
                                                // per-primary-index lists for primary losses and
                                                // auxiliary consumption and given zero need and
                                                // surface ratios, and its Agr is added to Sum_Agr_e.
                                                // Example: groups of Agr 200 and 300 on one primary
                                                // add 500 to Sum_Agr_e.
                                                Dist_Primaire.List_Gr.Add(G.Index);
                                                Dist_Primaire.Dist_Second_ECS_Collection.List_Gr.Add(G.Index);
                                                Gen.Gestion_Regulation_Generation.Dist_Primaire_ECS_Collection.Broadcast_Pertes_vc_Prim_Collection[Dist_Primaire.Index].Add(G.Pertes_Recuperable.Receive_Pertes_vc_Prim_e);
                                                Gen.Gestion_Regulation_Generation.Dist_Primaire_ECS_Collection.Broadcast_Conso_Prim_Collection[Dist_Primaire.Index].Add(G.Receive_Q_cef_aux_dp);

                                                // Initialisation des dictionnaires de surfaces chauffées
                                                // et de charges de chaque groupe
                                                Dist_Primaire.Rat_Bes_Gr_Ecs.Add(G.Index, 0);
                                                Dist_Primaire.Rat_Surf_Gr_Ecs.Add(G.Index, 0);

                                                // Somme des surfaces chauffées à alimenter par la requête
                                                Dist_Primaire.Sum_Agr_e += G.Agr;
                                            }

                                            // Création du lien entre la distribution de groupe et le groupe
                                            Dist_Second.Groupe = G;

                                            // Assignation de la matrice de consommations du groupe
                                            // au bilan absolu des consommations du générateur
                                            if (!list_G_ep.ContainsKey(G.Index))
                                            {
                                                // The Cef and Qprelec handlers are attached only if
                                                // no earlier ECS, hot or cold match in this
                                                // generation already attached them for G.
                                                Gen.Gestion_Regulation_Generation.Broadcast_Cef += G.Receive_Cef;
                                                Gen.Gestion_Regulation_Generation.Broadcast_Qprelec_Groupes += G.Receive_Qprelec;
                                                list_G_ep[G.Index] = true;
                                            }

                                            // Recherche de l'indice du premier emetteur de la distribution
                                            // au sein du groupe
                                            foreach (COMETH.Moteur.Emi.Emetteur_ECS.COMETH_Emetteur_ECS e in G.Emetteur_ECS_Collection)
                                            {
                                                // The emitter whose Index equals Id_Em is stored on
                                                // the secondary. The loop does not stop at a hit, so
                                                // with duplicate indexes the last one is kept; with
                                                // no match the secondary's emitter is left
                                                // unchanged.
                                                if (Dist_Second.Id_Em == e.Index)
                                                {
                                                    Dist_Second.Emetteur_ECS = e;
                                                }
                                            }
                                        }
                                    }
                                    #endregion
                                }

                                #region Distribution  eau chaude
                                // Boucle sur les distributions primaires d'eau chaude
                                foreach (IMoteur_Distribution_Intergroupe_Chaud Dist_Primaire in Gen.Gestion_Regulation_Generation.Dist_Primaire_Chaud_Collection)
                                {
                                    #region assignation des raccords chauffage et ventilation

                                    //Variable pour déterminer si le groupe est desservi par la ventilation ou non
                                    bool is_G_ep = false;
                                    // Weight reset for each hot primary. Group-type secondaries
                                    // serving G add their emitter's Rat_eff, and a CTA match sets
                                    // it to 1. After the scan it scales G.Agr into Adess.
                                    sum_Aw_Em_Ch = 0;

                                    // Parcours des groupes reliés à la distribution primaire
                                    foreach (IMoteur_Distribution_Groupe_Chaud Dist_Second in Dist_Primaire.Ges_Reg_Primaire_Chaud.Dist_Second_Chaud_Collection)
                                    {
                                        // Cas des distributions de type Groupe
                                        if (Dist_Second is COMETH_Distribution_Groupe_Chaud)
                                        {
                                            // A group-type hot secondary identifies its group by
                                            // Id_Gr. The cast matches the type test just above.
                                            if (((COMETH_Distribution_Groupe_Chaud)Dist_Second).Id_Gr == G.Index)
                                            {
                                                // Marks G as served by this primary, which enables
                                                // the Adess update after the scan.
                                                is_G_ep = true;

                                                // Liste des groupes desservis par une distribution de type chaud
                                                if (!Gen.Gestion_Regulation_Generation.List_Gr_Ch.Contains(G.Index))
                                                {
                                                    // List_Gr_Ch collects the groups this generation
                                                    // heats, without duplicates.
                                                    Gen.Gestion_Regulation_Generation.List_Gr_Ch.Add(G.Index);
                                                }

                                                // Assignation des pertes du groupe comme bilans récupérables du générateur
                                                // A chaque appel de la fonction, le groupe rajoute ses pertes récupérables
                                                // au bilan des pertes récupérables du générateur
                                                if (!Gen.List_Gr.Contains(G.Index))
                                                {
                                                    //Liste des groupes connectés au générateur
                                                    Gen.List_Gr.Add(G.Index);
                                                    // Same shared List_Gr guard as in the ECS branch, so
                                                    // a group already met through ECS is not subscribed
                                                    // again.
                                                    Gen.Broadcast_Pertes_Gen_amb += G.Pertes_Recuperable.Receive_Pertes_Gen_amb;
                                                }

                                                // Création des canaux de communication entre les unités
                                                // de distribution et les groupes
                                                if (!Dist_Primaire.List_Gr.Contains(G.Index))
                                                {
                                                    // On the first meeting of G with this hot primary, G
                                                    // is subscribed to the primary loss, circulation
                                                    // loss and auxiliary consumption lists at
                                                    // Dist_Primaire.Index. Its Agr is added to
                                                    // Sum_Agr_Prim and zero need, surface and
                                                    // served-surface ratios are seeded. The List_Gr test
                                                    // prevents the duplicate keys that would make those
                                                    // Add calls throw.
                                                    Dist_Primaire.List_Gr.Add(G.Index);
                                                    Gen.Gestion_Regulation_Generation.Dist_Primaire_Chaud_Collection.Broadcast_Pertes_vc_Prim_Collection[Dist_Primaire.Index].Add(G.Pertes_Recuperable.Receive_Pertes_vc_Prim);
                                                    Gen.Gestion_Regulation_Generation.Dist_Primaire_Chaud_Collection.Broadcast_Pertes_vc_Circ_Prim_Collection[Dist_Primaire.Index].Add(G.Pertes_Recuperable.Receive_Pertes_vc_Circ_Prim);
                                                    Gen.Gestion_Regulation_Generation.Dist_Primaire_Chaud_Collection.Broadcast_Conso_Prim_Collection[Dist_Primaire.Index].Add(G.Receive_Q_cef_aux_dp);

                                                    // Somme des surfaces chauffées à alimenter par la requête
                                                    Dist_Primaire.Ges_Reg_Primaire_Chaud.Sum_Agr_Prim += G.Agr;

                                                    // Initialisation des dictionnaires de surfaces chauffées
                                                    // et de charges de chaque groupe
                                                    Dist_Primaire.Ges_Reg_Primaire_Chaud.Rat_Bes_Gr.Add(G.Index, 0);
                                                    Dist_Primaire.Ges_Reg_Primaire_Chaud.Rat_Surf_Gr.Add(G.Index, 0);
                                                    Dist_Primaire.Ges_Reg_Primaire_Chaud.Rat_Surf_Dess_Gr.Add(G.Index, 0);
                                                }
                                                
                                                // Max_Id_Raccord_Reseau keeps the largest
                                                // Idraccord_Reseau_Gen among the generations serving
                                                // G. Example: a group fed by generations with values
                                                // 1 and 3 ends at 3, whatever their order.
                                                G.Max_Id_Raccord_Reseau = Math.Max(G.Max_Id_Raccord_Reseau, Gen.Gestion_Regulation_Generation.Saison_Generation.Idraccord_Reseau_Gen);

                                                // Abonnement du groupe aux autorisations de saison et aux requêtes chaud du générateur
                                                if (!add_G_Gen_Ch.ContainsKey(G.Index))
                                                {
                                                    // Season authorisation, hot request and Qrep
                                                    // subscriptions are made once per group per
                                                    // generation. The cold branch subscribes to season
                                                    // and cold requests but not to Qrep.
                                                    add_G_Gen_Ch[G.Index] = true;
                                                    G.Saison_Groupe.OnCalculSaison_Chaud += Gen.Gestion_Regulation_Generation.Saison_Generation.Get_Autorisations_Chaud;
                                                    Gen.Gestion_Regulation_Generation.Broadcast_Qreq_Ch += G.Receive_Qreq_Ch;
                                                    Gen.Gestion_Regulation_Generation.Broadcast_Qrep += G.Receive_Qrep;
                                                }

                                                //Boucle sur les générateurs pour assigner la consommation
                                                if (!list_G_ep.ContainsKey(G.Index))
                                                {
                                                    // Same list_G_ep guard as in the ECS branch.
                                                    Gen.Gestion_Regulation_Generation.Broadcast_Cef += G.Receive_Cef;
                                                    Gen.Gestion_Regulation_Generation.Broadcast_Qprelec_Groupes += G.Receive_Qprelec;
                                                    list_G_ep[G.Index] = true;
                                                }

                                                // Recherche de l'emetteur de la distribution
                                                // au sein du groupe
                                                COMETH.Moteur.Emi.Emetteur.COMETH_Emetteur_Chaud Ed = G.Emetteur_chaud_Collection.Find(COMETH_Search<COMETH.Moteur.Emi.Emetteur.COMETH_Emetteur_Chaud>.AtIndex(((COMETH_Distribution_Groupe_Chaud)Dist_Second).Id_Em));
                                                ((Moteur.Dis.Gestion_Regulation_Distribution_Groupe.COMETH_Gestion_Regulation_Chaud)Dist_Second.Gestion_Regulation_Chaud).Emetteur = Ed;
                                                ((Moteur.Dis.Gestion_Regulation_Distribution_Groupe.COMETH_Gestion_Regulation_Chaud)Dist_Second.Gestion_Regulation_Chaud).Groupe = G;
                                                // The emitter found by Id_Em is set on the
                                                // secondary's regulation together with G. Its
                                                // Rat_eff is then read without a null test, so G
                                                // must own a hot emitter with that index. Example:
                                                // two secondaries of one primary serving G, with
                                                // Rat_eff 0.7 and 0.3, give a weight of 1.0.
                                                sum_Aw_Em_Ch += Ed.Rat_eff;
                                            }
                                        }
                                        // Cas des distributions CTA
                                        else if (Dist_Second is COMETH_Distribution_CTA_Chaud)
                                        {
                                            // A CTA hot secondary is matched through the project
                                            // ventilation units. Only double-flux VMC units, DAC
                                            // or DAV double-flux central units and extension units
                                            // are considered.
                                            foreach (IMoteur_Ventilation_Mecanique Vem in this.Ventilation_Mecanique_Projet_Collection)
                                            {
                                                //Ventilation de simple ou double flux linkée
                                                if (Vem is Moteur.Ven.Ventilation_Mecanique.COMETH_VMC_Double_Flux ||
                                                    Vem is Moteur.Ven.Ventilation_Mecanique.COMETH_Centrale_Double_Flux_DAC ||
                                                    Vem is Moteur.Ven.Ventilation_Mecanique.COMETH_Centrale_Double_Flux_DAV ||
                                                    Vem is IMoteur_Ventilation_Mecanique_Extension)
                                                {
                                                    // Compares every supply-specific ventilation element
                                                    // of the unit with every such element of G.
                                                    foreach(IMoteur_Ventil_Specifique_Souffle Ventil_Spec_Souffle in Vem.Ventil_Specifique_Soufflage_Collection)
                                                    {
                                                        foreach( IMoteur_Ventil_Specifique_Souffle Ventil_Spec_Souffle_Gr in G.Ventil_Specifique_Souffle_Collection)
                                                        {   
                                                            System.Collections.Generic.List<System.Tuple<int, int>> _List_Id_Gr_Ven = ((COMETH_Distribution_CTA_Chaud)Dist_Second).List_Id_Gr_Ven;

                                                            // A match needs the two elements to be equal by
                                                            // Equals and the CTA's List_Id_Gr_Ven to hold the
                                                            // pair (G.Index, Vem.Index). Tuple<int,int> compares
                                                            // by value, so a newly built tuple finds a stored
                                                            // one with the same numbers.
                                                            if (Ventil_Spec_Souffle.Equals(Ventil_Spec_Souffle_Gr) 
                                                                && _List_Id_Gr_Ven.Contains(new Tuple<int,int>(G.Index, Vem.Index)))
                                                            {
                                                                // CTA matches repeat the group-branch bookkeeping:
                                                                // List_Gr_Ch, the shared List_Gr, per-primary
                                                                // subscriptions and ratios, Max_Id_Raccord_Reseau,
                                                                // season and request subscriptions and the Cef
                                                                // guard. A group served by both a group and a CTA
                                                                // secondary of one generation is therefore
                                                                // subscribed once.
                                                                is_G_ep = true;

                                                                //Liste des groupes desservis par une distribution de type chaud
                                                                if (!Gen.Gestion_Regulation_Generation.List_Gr_Ch.Contains(G.Index))
                                                                {
                                                                    Gen.Gestion_Regulation_Generation.List_Gr_Ch.Add(G.Index);
                                                                }

                                                                // Assignation des pertes du groupe comme bilans récupérables du générateur
                                                                // A chaque appel de la fonction, le groupe rajoute ses pertes récupérables
                                                                // au bilan des pertes récupérables du générateur
                                                                if (!Gen.List_Gr.Contains(G.Index))
                                                                {
                                                                    //Liste des groupes connectés au générateur
                                                                    Gen.List_Gr.Add(G.Index);
                                                                    Gen.Broadcast_Pertes_Gen_amb += G.Pertes_Recuperable.Receive_Pertes_Gen_amb;
                                                                }

                                                                // Création des canaux de communication entre les unités
                                                                // de distribution et les groupes
                                                                if (!Dist_Primaire.List_Gr.Contains(G.Index))
                                                                {
                                                                    Dist_Primaire.List_Gr.Add(G.Index);
                                                                    Gen.Gestion_Regulation_Generation.Dist_Primaire_Chaud_Collection.Broadcast_Pertes_vc_Prim_Collection[Dist_Primaire.Index].Add(G.Pertes_Recuperable.Receive_Pertes_vc_Prim);
                                                                    Gen.Gestion_Regulation_Generation.Dist_Primaire_Chaud_Collection.Broadcast_Pertes_vc_Circ_Prim_Collection[Dist_Primaire.Index].Add(G.Pertes_Recuperable.Receive_Pertes_vc_Circ_Prim);
                                                                    Gen.Gestion_Regulation_Generation.Dist_Primaire_Chaud_Collection.Broadcast_Conso_Prim_Collection[Dist_Primaire.Index].Add(G.Receive_Q_cef_aux_dp);
                                                                    
                                                                    // Somme des surfaces chauffées à alimenter par la requête
                                                                    Dist_Primaire.Ges_Reg_Primaire_Chaud.Sum_Agr_Prim += G.Agr;

                                                                    // Initialisation des dictionnaires de surfaces chauffées
                                                                    // et de charges de chaque groupe
                                                                    Dist_Primaire.Ges_Reg_Primaire_Chaud.Rat_Bes_Gr.Add(G.Index, 0);
                                                                    Dist_Primaire.Ges_Reg_Primaire_Chaud.Rat_Surf_Gr.Add(G.Index, 0);
                                                                    Dist_Primaire.Ges_Reg_Primaire_Chaud.Rat_Surf_Dess_Gr.Add(G.Index, 0);
                                                                }

                                                                G.Max_Id_Raccord_Reseau = Math.Max(G.Max_Id_Raccord_Reseau, Gen.Gestion_Regulation_Generation.Saison_Generation.Idraccord_Reseau_Gen);

                                                                // Abonnement du groupe aux autorisations de saison et aux requêtes chaud du générateur
                                                                if (!add_G_Gen_Ch.ContainsKey(G.Index))
                                                                {
                                                                    add_G_Gen_Ch[G.Index] = true;
                                                                    G.Saison_Groupe.OnCalculSaison_Chaud += Gen.Gestion_Regulation_Generation.Saison_Generation.Get_Autorisations_Chaud;
                                                                    Gen.Gestion_Regulation_Generation.Broadcast_Qreq_Ch += G.Receive_Qreq_Ch;
                                                                    Gen.Gestion_Regulation_Generation.Broadcast_Qrep += G.Receive_Qrep;
                                                                }

                                                                //Boucle sur les générateurs pour assigner la consommation
                                                                if (!list_G_ep.ContainsKey(G.Index))
                                                                {
                                                                    Gen.Gestion_Regulation_Generation.Broadcast_Cef += G.Receive_Cef;
                                                                    Gen.Gestion_Regulation_Generation.Broadcast_Qprelec_Groupes += G.Receive_Qprelec;
                                                                    list_G_ep[G.Index] = true;
                                                                }

                                                                // Création du lien entre la distribution de groupe et le groupe
                                                                if(!((COMETH_Gestion_Regulation_CTA_Chaud)Dist_Second.Gestion_Regulation_Chaud).Groupe_Collection.Contains(G))
                                                                {
                                                                    ((COMETH_Gestion_Regulation_CTA_Chaud)Dist_Second.Gestion_Regulation_Chaud).Groupe_Collection.Add(G);
                                                                }

                                                                ((COMETH_Gestion_Regulation_CTA_Chaud)Dist_Second.Gestion_Regulation_Chaud).Ventilation_Mecanique = Vem;

                                                                // Replaces any Rat_eff sum gathered so far with 1,
                                                                // so G counts with its full Agr. A group-type match
                                                                // later in the same scan still adds its Rat_eff on
                                                                // top. Example: Agr 150 with a CTA match adds 150 to
                                                                // Adess.
                                                                sum_Aw_Em_Ch = 1;
                                                            }
                                                        }
                                                    }
                                                }
                                            }
                                        }
                                    }

                                    //Ponderation de la surface chauffée avec la valeur psidivlNr
                                    if (is_G_ep)
                                    {
                                        // Adess grows by weight times Agr for each served group.
                                        // Example: Agr 80 with one emitter of Rat_eff 0.5 adds 40.
                                        // The served-surface ratio of G is then set to zero, and
                                        // the indexer creates the entry if it is missing.
                                        Dist_Primaire.Ges_Reg_Primaire_Chaud.Adess += sum_Aw_Em_Ch * G.Agr;
                                        Dist_Primaire.Ges_Reg_Primaire_Chaud.Rat_Surf_Dess_Gr[G.Index] = 0; 
                                    }
                                    #endregion
                                    // Rat_Bes_Gen_Ch and Rat_Surf_Dess_Ch get one zero entry per
                                    // hot primary index of this generation. The test is needed
                                    // because this code runs again for every real group.
                                    if (!Gen.Gestion_Regulation_Generation.Rat_Bes_Gen_Ch.ContainsKey(Dist_Primaire.Index))
                                    {
                                        Gen.Gestion_Regulation_Generation.Rat_Bes_Gen_Ch.Add(Dist_Primaire.Index, 0.0);
                                        Gen.Gestion_Regulation_Generation.Rat_Surf_Dess_Ch.Add(Dist_Primaire.Index, 0.0);
                                    }
                                }
                                #endregion

                                #region Distribution froid
                                // Boucle sur les distributions primaires d'eau froide
                                foreach (COMETH_Distribution_Intergroupe_Froid Dist_Primaire in Gen.Gestion_Regulation_Generation.Dist_Primaire_Froid_Collection)
                                {
                                    // Variable pour déterminer si le groupe est desservi par la centrale ou non
                                    bool is_G_ep = false;
                                    // Weight reset for each cold primary, with the same rules as
                                    // the hot weight.
                                    sum_Aw_Em_Fr = 0;

                                    #region assignation des raccords froid et ventilation
                                    // Parcours des groupes reliés à la distribution primaire
                                    foreach (IMoteur_Distribution_Groupe_Froid Dist_Second in Dist_Primaire.Ges_Reg_Primaire_Froid.Dist_Second_Froid_Collection)
                                    {
                                        // Cas des distributions de type Groupe
                                        if (Dist_Second is COMETH_Distribution_Groupe_Froid)
                                        {
                                            // A group-type cold secondary serves G when its Id_Gr
                                            // equals G.Index.
                                            if (((COMETH_Distribution_Groupe_Froid)Dist_Second).Id_Gr == G.Index)
                                            {
                                                is_G_ep = true;

                                                // Assignation des pertes du groupe comme bilans récupérables du générateur
                                                // A chaque appel de la fonction, le groupe rajoute ses pertes récupérables
                                                // au bilan des pertes récupérables du générateur
                                                if (!Gen.List_Gr.Contains(G.Index))
                                                {
                                                    // Liste des groupes connectés au générateur
                                                    Gen.List_Gr.Add(G.Index);
                                                    // Shared List_Gr guard, so G receives the
                                                    // generation's ambient losses once, even if ECS or
                                                    // hot distributions matched first.
                                                    Gen.Broadcast_Pertes_Gen_amb += G.Pertes_Recuperable.Receive_Pertes_Gen_amb;
                                                }
                                                // Création des canaux de communication entre les unités
                                                // de distribution et les groupes
                                                if (!Dist_Primaire.List_Gr.Contains(G.Index))
                                                {
                                                    // On the first meeting of G with this cold primary,
                                                    // G is subscribed to its loss and consumption lists,
                                                    // its Agr is added to Sum_Agr_Prim, and zero cold
                                                    // ratios are seeded.
                                                    Dist_Primaire.List_Gr.Add(G.Index);
                                                    Gen.Gestion_Regulation_Generation.Dist_Primaire_Froid_Collection.Broadcast_Pertes_vc_Prim_Collection[Dist_Primaire.Index].Add(G.Pertes_Recuperable.Receive_Pertes_vc_Prim);
                                                    Gen.Gestion_Regulation_Generation.Dist_Primaire_Froid_Collection.Broadcast_Pertes_vc_Circ_Prim_Collection[Dist_Primaire.Index].Add(G.Pertes_Recuperable.Receive_Pertes_vc_Circ_Prim);
                                                    Gen.Gestion_Regulation_Generation.Dist_Primaire_Froid_Collection.Broadcast_Conso_Prim_Collection[Dist_Primaire.Index].Add(G.Receive_Q_cef_aux_dp);

                                                    // Somme des surfaces à alimenter par la requête
                                                    Dist_Primaire.Ges_Reg_Primaire_Froid.Sum_Agr_Prim += G.Agr;

                                                    // Initialisation des dictionnaires de surfaces froides
                                                    // et de charges de chaque groupe
                                                    Dist_Primaire.Ges_Reg_Primaire_Froid.Rat_Bes_Gr.Add(G.Index, 0);
                                                    Dist_Primaire.Ges_Reg_Primaire_Froid.Rat_Surf_Gr.Add(G.Index, 0);
                                                    Dist_Primaire.Ges_Reg_Primaire_Froid.Rat_Surf_Dess_Gr.Add(G.Index, 0);
                                                }
                                                
                                                // Same maximum rule as in the hot branch, so hot and
                                                // cold matches of several generations all feed one
                                                // maximum.
                                                G.Max_Id_Raccord_Reseau = Math.Max(G.Max_Id_Raccord_Reseau, Gen.Gestion_Regulation_Generation.Saison_Generation.Idraccord_Reseau_Gen);

                                                // Liste des groupes desservis par une distribution de type thermodynamique
                                                if (!Gen.Gestion_Regulation_Generation.List_Gr_Fr.Contains(G.Index))
                                                {
                                                    // List_Gr_Fr collects the groups this generation
                                                    // cools, without duplicates.
                                                    Gen.Gestion_Regulation_Generation.List_Gr_Fr.Add(G.Index);
                                                }

                                                // Abonnement du groupe aux autorisations de saison et aux requêtes froid du générateur
                                                if (!add_G_Gen_Fr.ContainsKey(G.Index))
                                                {
                                                    // Cold subscriptions cover the season cold
                                                    // authorisation and the cold request only.
                                                    add_G_Gen_Fr[G.Index] = true;
                                                    G.Saison_Groupe.OnCalculSaison_Froid += Gen.Gestion_Regulation_Generation.Saison_Generation.Get_Autorisations_Froid;
                                                    Gen.Gestion_Regulation_Generation.Broadcast_Qreq_Fr += G.Receive_Qreq_Fr;
                                                }

                                                // Assignation de la matrice de consommations du groupe
                                                // au bilan absolu des consommations du générateur
                                                if (!list_G_ep.ContainsKey(G.Index))
                                                {
                                                    // Same list_G_ep guard, shared with the ECS and hot
                                                    // branches of this generation.
                                                    Gen.Gestion_Regulation_Generation.Broadcast_Cef += G.Receive_Cef;
                                                    Gen.Gestion_Regulation_Generation.Broadcast_Qprelec_Groupes += G.Receive_Qprelec;
                                                    list_G_ep[G.Index] = true;
                                                }

                                                // Recherche de l'indice du premier emetteur de la distribution
                                                // au sein du groupe
                                                COMETH.Moteur.Emi.Emetteur.COMETH_Emetteur_Froid Ed = G.Emetteur_froid_Collection.Find(COMETH_Search<COMETH.Moteur.Emi.Emetteur.COMETH_Emetteur_Froid>.AtIndex(((COMETH_Distribution_Groupe_Froid)Dist_Second).Id_Em));
                                                ((Moteur.Dis.Gestion_Regulation_Distribution_Groupe.COMETH_Gestion_Regulation_Groupe_Froid)Dist_Second.Gestion_Regulation_Froid).Emetteur = Ed;
                                                ((Moteur.Dis.Gestion_Regulation_Distribution_Groupe.COMETH_Gestion_Regulation_Groupe_Froid)Dist_Second.Gestion_Regulation_Froid).Groupe = G;
                                                // The cold emitter found by Id_Em goes onto the cold
                                                // regulation with G, and its Rat_eff feeds the cold
                                                // weight. G must own a cold emitter with that index.
                                                sum_Aw_Em_Fr += Ed.Rat_eff;
                                            }
                                        }
                                        // Cas des distributions CTA
                                        else if (Dist_Second is COMETH_Distribution_CTA_Froid)
                                        {
                                            // CTA cold secondaries use the same ventilation-unit
                                            // types and the same element and tuple matching as CTA
                                            // hot ones.
                                            foreach (IMoteur_Ventilation_Mecanique Vem in this.Ventilation_Mecanique_Projet_Collection)
                                            {
                                                //Ventilation de simple ou double flux linkée
                                                if (Vem is Moteur.Ven.Ventilation_Mecanique.COMETH_VMC_Double_Flux ||
                                                    Vem is Moteur.Ven.Ventilation_Mecanique.COMETH_Centrale_Double_Flux_DAC ||
                                                    Vem is Moteur.Ven.Ventilation_Mecanique.COMETH_Centrale_Double_Flux_DAV ||
                                                    Vem is IMoteur_Ventilation_Mecanique_Extension)
                                                {
                                                    foreach(IMoteur_Ventil_Specifique_Souffle Ventil_Spec_Souffle in Vem.Ventil_Specifique_Soufflage_Collection)
                                                    {
                                                        foreach( IMoteur_Ventil_Specifique_Souffle Ventil_Spec_Souffle_Gr in G.Ventil_Specifique_Souffle_Collection)
                                                        {   
                                                            System.Collections.Generic.List<System.Tuple<int, int>> _List_Id_Gr_Ven = ((COMETH_Distribution_CTA_Froid)Dist_Second).List_Id_Gr_Ven;

                                                            // Same two conditions as in the hot CTA case: equal
                                                            // supply elements and the (G.Index, Vem.Index) pair
                                                            // listed on the distribution.
                                                            if (Ventil_Spec_Souffle.Equals(Ventil_Spec_Souffle_Gr) && _List_Id_Gr_Ven.Contains(new Tuple<int,int>(G.Index, Vem.Index)))
                                                            {
                                                                // Bookkeeping matches the cold group branch, so a
                                                                // group served by both kinds of cold secondary of
                                                                // one generation is subscribed once.
                                                                is_G_ep = true;

                                                                // Assignation des pertes du groupe comme bilans récupérables du générateur
                                                                // A chaque appel de la fonction, le groupe rajoute ses pertes récupérables
                                                                // au bilan des pertes récupérables du générateur
                                                                if (!Gen.List_Gr.Contains(G.Index))
                                                                {
                                                                    // Liste des groupes connectés au générateur
                                                                    Gen.List_Gr.Add(G.Index);
                                                                    Gen.Broadcast_Pertes_Gen_amb += G.Pertes_Recuperable.Receive_Pertes_Gen_amb;
                                                                }
                                                                // Création des canaux de communication entre les unités
                                                                // de distribution et les groupes
                                                                if (!Dist_Primaire.List_Gr.Contains(G.Index))
                                                                {
                                                                    Dist_Primaire.List_Gr.Add(G.Index);
                                                                    Gen.Gestion_Regulation_Generation.Dist_Primaire_Froid_Collection.Broadcast_Pertes_vc_Prim_Collection[Dist_Primaire.Index].Add(G.Pertes_Recuperable.Receive_Pertes_vc_Prim);
                                                                    Gen.Gestion_Regulation_Generation.Dist_Primaire_Froid_Collection.Broadcast_Pertes_vc_Circ_Prim_Collection[Dist_Primaire.Index].Add(G.Pertes_Recuperable.Receive_Pertes_vc_Circ_Prim);
                                                                    Gen.Gestion_Regulation_Generation.Dist_Primaire_Froid_Collection.Broadcast_Conso_Prim_Collection[Dist_Primaire.Index].Add(G.Receive_Q_cef_aux_dp);

                                                                    // Somme des surfaces à alimenter par la requête
                                                                    Dist_Primaire.Ges_Reg_Primaire_Froid.Sum_Agr_Prim += G.Agr;

                                                                    // Initialisation des dictionnaires de surfaces froides
                                                                    // et de charges de chaque groupe
                                                                    Dist_Primaire.Ges_Reg_Primaire_Froid.Rat_Bes_Gr.Add(G.Index, 0);
                                                                    Dist_Primaire.Ges_Reg_Primaire_Froid.Rat_Surf_Gr.Add(G.Index, 0);
                                                                    Dist_Primaire.Ges_Reg_Primaire_Froid.Rat_Surf_Dess_Gr.Add(G.Index, 0);
                                                                }

                                                                G.Max_Id_Raccord_Reseau = Math.Max(G.Max_Id_Raccord_Reseau, Gen.Gestion_Regulation_Generation.Saison_Generation.Idraccord_Reseau_Gen);

                                                                // Liste des groupes desservis par une distribution de type froid
                                                                if (!Gen.Gestion_Regulation_Generation.List_Gr_Fr.Contains(G.Index))
                                                                {
                                                                    Gen.Gestion_Regulation_Generation.List_Gr_Fr.Add(G.Index);
                                                                }   
                                                                       
                                                                // Abonnement du groupe aux autorisations de saison et aux requêtes froid du générateur
                                                                if (!add_G_Gen_Fr.ContainsKey(G.Index))
                                                                {
                                                                    add_G_Gen_Fr[G.Index] = true;
                                                                    G.Saison_Groupe.OnCalculSaison_Froid += Gen.Gestion_Regulation_Generation.Saison_Generation.Get_Autorisations_Froid;
                                                                    Gen.Gestion_Regulation_Generation.Broadcast_Qreq_Fr += G.Receive_Qreq_Fr;
                                                                }

                                                                //Boucle sur les générateurs pour assigner la consommation
                                                                if (!list_G_ep.ContainsKey(G.Index))
                                                                {
                                                                    Gen.Gestion_Regulation_Generation.Broadcast_Cef += G.Receive_Cef;
                                                                    Gen.Gestion_Regulation_Generation.Broadcast_Qprelec_Groupes += G.Receive_Qprelec;
                                                                    list_G_ep[G.Index] = true;
                                                                }

                                                                // Création du lien entre la distribution de groupe et le groupe
                                                                if(!((COMETH_Gestion_Regulation_CTA_Froid)Dist_Second.Gestion_Regulation_Froid).Groupe_Collection.Contains(G))
                                                                {
                                                                    ((COMETH_Gestion_Regulation_CTA_Froid)Dist_Second.Gestion_Regulation_Froid).Groupe_Collection.Add(G);
                                                                }

                                                                ((COMETH_Gestion_Regulation_CTA_Froid)Dist_Second.Gestion_Regulation_Froid).Ventilation_Mecanique = Vem;

                                                                // As in the hot case, the weight becomes 1 so the
                                                                // full Agr of G is counted.
                                                                sum_Aw_Em_Fr = 1;
                                                            }
                                                        }
                                                    }
                                                }
                                            }
                                        }
                                    }

                                    // Ponderation de la surface avec la valeur psidivlNr
                                    if (is_G_ep)
                                    {
                                        // Cold Adess grows by weight times Agr for served groups
                                        // only. Example: Agr 50 with weight 1 adds 50.
                                        Dist_Primaire.Ges_Reg_Primaire_Froid.Adess += sum_Aw_Em_Fr * G.Agr;
                                        Dist_Primaire.Ges_Reg_Primaire_Froid.Rat_Surf_Dess_Gr[G.Index] = 0; 
                                    }
                                    #endregion

                                    // One zero Rat_Bes_Gen_Fr and Rat_Surf_Dess_Fr entry per cold
                                    // primary index, added on the first real group that reaches
                                    // it.
                                    if (!Gen.Gestion_Regulation_Generation.Rat_Bes_Gen_Fr.ContainsKey(Dist_Primaire.Index))
                                    {
                                        Gen.Gestion_Regulation_Generation.Rat_Bes_Gen_Fr.Add(Dist_Primaire.Index, 0.0);
                                        Gen.Gestion_Regulation_Generation.Rat_Surf_Dess_Fr.Add(Dist_Primaire.Index, 0.0);
                                    }
                                }
                                #endregion
                            }
                            #endregion

                            #region Attribution des diverses distributions aux PCAD                           
                            // Boucle sur les pcad
                            foreach (COMETH_PCAD PCAD in this.PCAD_Collection)
                            {
                                // Boucle sur les ballons décentralisés
                                foreach (COMETH_Ballon_Decentralise_PCAD Bldcd in PCAD.Ballon_Decentralise_PCAD_Collection)
                                {
                                    #region assignation des raccords ecs

                                    // Boucle sur les distributions primaires d'eau chaude sanitaire
                                    foreach (IMoteur_Distribution_Intergroupe_ECS Dist_Primaire in Bldcd.Distribution_Intergroupe_ECS_Collection)
                                    {
                                        // Parcours des groupes reliés à la distribution primaire
                                        foreach (IMoteur_Distribution_Groupe_ECS Dist_Second in Dist_Primaire.Dist_Second_ECS_Collection)
                                        {
                                            // In a decentralised ball, a secondary ECS
                                            // distribution with Id_Gr equal to G.Index links G to
                                            // the PCAD.
                                            if (Dist_Second.Id_Gr == G.Index)
                                            {
                                                // Création du lien entre la distribution de groupe et le groupe
                                                Dist_Second.Groupe = G;

                                                // Assignation des pertes du groupe comme bilans récupérables du PCAD
                                                // A chaque appel de la fonction, le groupe rajoute ses pertes récupérables
                                                // au bilan des pertes récupérables du PCAD
                                                if (!PCAD.List_Gr_ECS.Contains(G.Index))
                                                {
                                                    // Liste des groupes connectés au PCAD
                                                    PCAD.List_Gr_ECS.Add(G.Index);
                                                    // PCAD.List_Gr_ECS guard: G subscribes once per PCAD
                                                    // to its ambient-loss and consumption broadcasts.
                                                    // The consumption goes to G.Receive_Cef, the handler
                                                    // also used by generations.
                                                    PCAD.Broadcast_Pertes_PCAD_amb += G.Pertes_Recuperable.Receive_Pertes_PCAD_amb;
                                                    PCAD.Broadcast_Conso_PCAD += G.Receive_Cef;
                                                }

                                                // Création des canaux de communication entre les unités
                                                // de distribution et les groupes
                                                if (Bldcd.List_Gr.Contains(G.Index) == false)
                                                {
                                                    // The ball keeps its own group list and ambient-loss
                                                    // broadcast, separate from the PCAD's. The hot
                                                    // branch below adds G to this list without
                                                    // subscribing.
                                                    Bldcd.List_Gr.Add(G.Index);
                                                    Bldcd.Broadcast_Pertes_PCAD_amb += G.Pertes_Recuperable.Receive_Pertes_PCAD_amb;
                                                }

                                                if (Dist_Primaire.List_Gr.Contains(G.Index) == false)
                                                {
                                                    // On the first meeting of G with this primary, G is
                                                    // subscribed both to the ball's own primary loss and
                                                    // consumption broadcasts and to the per-primary
                                                    // lists of the ball's ECS collection. Zero ratios
                                                    // and its Agr are then added as for generation
                                                    // primaries.
                                                    Dist_Primaire.List_Gr.Add(G.Index);
                                                    Dist_Primaire.Dist_Second_ECS_Collection.List_Gr.Add(G.Index);
                                                    Bldcd.Broadcast_Pertes_vc_Prim_distri_ecs += G.Pertes_Recuperable.Receive_Pertes_vc_Prim_e;
                                                    Bldcd.Broadcast_Conso_Prim_distri_ecs += G.Receive_Q_cef_aux_dp;
                                                    Bldcd.Distribution_Intergroupe_ECS_Collection.Broadcast_Pertes_vc_Prim_Collection[Dist_Primaire.Index].Add(G.Pertes_Recuperable.Receive_Pertes_vc_Prim_e);
                                                    Bldcd.Distribution_Intergroupe_ECS_Collection.Broadcast_Conso_Prim_Collection[Dist_Primaire.Index].Add(G.Receive_Q_cef_aux_dp);

                                                    // Initialisation des dictionnaires de surfaces chauffées
                                                    // et de charges de chaque groupe
                                                    Dist_Primaire.Rat_Bes_Gr_Ecs.Add(G.Index, 0);
                                                    Dist_Primaire.Rat_Surf_Gr_Ecs.Add(G.Index, 0);

                                                    // Somme des surfaces chauffées à alimenter par la requête
                                                    Dist_Primaire.Sum_Agr_e += G.Agr;
                                                }
                                            }

                                            // Recherche de l'indice du premier emetteur de la distribution
                                            // au sein du groupe
                                            foreach (COMETH_Emetteur_ECS e in G.Emetteur_ECS_Collection)
                                            {
                                                if (Dist_Second.Id_Em == e.Index)
                                                {
                                                    Dist_Second.Emetteur_ECS = e;
                                                }
                                            }
                                        }
                                    }
                                    #endregion
            
                                    #region assignation des raccords chauffage

                                    // Boucle sur les distributions primaires d'eau chaude
                                    foreach (IMoteur_Distribution_Intergroupe_Chaud Dist_Primaire in Bldcd.Distribution_Intergroupe_Chaud_Collection)
                                    {
                                        // Weight reset for each hot primary of the ball.
                                        sum_Aw_Em_Ch = 0;
                                        // Parcours des groupes reliés à la distribution primaire
                                        foreach (IMoteur_Distribution_Groupe_Chaud Dist_Second in Dist_Primaire.Ges_Reg_Primaire_Chaud.Dist_Second_Chaud_Collection)
                                        {
                                            // Cas des distributions de type Groupe
                                            if (Dist_Second is Moteur.Dis.Distribution_Groupe.COMETH_Distribution_Groupe_Chaud)
                                            {
                                                // A group-type hot secondary of the ball serves G
                                                // when its Id_Gr equals G.Index.
                                                if (((COMETH.Moteur.Dis.Distribution_Groupe.COMETH_Distribution_Groupe_Chaud)Dist_Second).Id_Gr == G.Index)
                                                {
                                                    // Création du lien entre la distribution de groupe et le groupe
                                                    ((Moteur.Dis.Gestion_Regulation_Distribution_Groupe.COMETH_Gestion_Regulation_Chaud)Dist_Second.Gestion_Regulation_Chaud).Groupe = G;

                                                    // PCAD.List_Gr_Chaud records the groups the PCAD
                                                    // heats, without duplicates.
                                                    if (!PCAD.List_Gr_Chaud.Contains(G.Index))
                                                    {
                                                        PCAD.List_Gr_Chaud.Add(G.Index);
                                                    }

                                                    if (Bldcd.List_Gr.Contains(G.Index) == false)
                                                    {
                                                        Bldcd.List_Gr.Add(G.Index);
                                                    }

                                                    // Création des canaux de communication entre les unités
                                                    // de distribution et les groupes
                                                    if (Dist_Primaire.List_Gr.Contains(G.Index) == false)
                                                    {
                                                        // On the first meeting with this primary, G is
                                                        // subscribed to the ball's hot loss and consumption
                                                        // broadcasts and to the collection's per-primary
                                                        // lists, its ratios are seeded and Sum_Agr_Prim
                                                        // grows by its Agr. No season or request
                                                        // subscription is made for PCAD hot distributions.
                                                        Dist_Primaire.List_Gr.Add(G.Index);
                                                        Bldcd.Broadcast_Pertes_vc_Prim_distri_chaud += G.Pertes_Recuperable.Receive_Pertes_vc_Prim;
                                                        Bldcd.Broadcast_Conso_Prim_distri_chaud += G.Receive_Q_cef_aux_dp;
                                                        Bldcd.Distribution_Intergroupe_Chaud_Collection.Broadcast_Pertes_vc_Prim_Collection[Dist_Primaire.Index].Add(G.Pertes_Recuperable.Receive_Pertes_vc_Prim);
                                                        Bldcd.Distribution_Intergroupe_Chaud_Collection.Broadcast_Pertes_vc_Circ_Prim_Collection[Dist_Primaire.Index].Add(G.Pertes_Recuperable.Receive_Pertes_vc_Circ_Prim);
                                                        Bldcd.Distribution_Intergroupe_Chaud_Collection.Broadcast_Conso_Prim_Collection[Dist_Primaire.Index].Add(G.Receive_Q_cef_aux_dp);

                                                        // Initialisation des dictionnaires de surfaces chauffées
                                                        // et de charges de chaque groupe
                                                        Dist_Primaire.Ges_Reg_Primaire_Chaud.Rat_Bes_Gr.Add(G.Index, 0);
                                                        Dist_Primaire.Ges_Reg_Primaire_Chaud.Rat_Surf_Gr.Add(G.Index, 0);
                                                        Dist_Primaire.Ges_Reg_Primaire_Chaud.Rat_Surf_Dess_Gr.Add(G.Index, 0);
                                                        
                                                        // Somme des surfaces chauffées à alimenter par la requête
                                                        Dist_Primaire.Ges_Reg_Primaire_Chaud.Sum_Agr_Prim += G.Agr;
                                                    }

                                                    // Recherche de l'indice du premier emetteur de la distribution
                                                    // au sein du groupe
                                                    COMETH.Moteur.Emi.Emetteur.COMETH_Emetteur_Chaud Ed = G.Emetteur_chaud_Collection.Find(COMETH_Search<COMETH.Moteur.Emi.Emetteur.COMETH_Emetteur_Chaud>.AtIndex(((COMETH_Distribution_Groupe_Chaud)Dist_Second).Id_Em));
                                                    ((Moteur.Dis.Gestion_Regulation_Distribution_Groupe.COMETH_Gestion_Regulation_Chaud)Dist_Second.Gestion_Regulation_Chaud).Emetteur = Ed;
                                                    ((Moteur.Dis.Gestion_Regulation_Distribution_Groupe.COMETH_Gestion_Regulation_Chaud)Dist_Second.Gestion_Regulation_Chaud).Groupe = G;
                                                    // The emitter found by Id_Em feeds the weight, so G
                                                    // must own a hot emitter with that index.
                                                    sum_Aw_Em_Ch += Ed.Rat_eff;
                                                }
                                            }
                                        }

                                        // Ponderation de la surface chauffée
                                        Dist_Primaire.Ges_Reg_Primaire_Chaud.Adess += sum_Aw_Em_Ch * G.Agr;
                                        // There is no served flag in this branch. The Adess update
                                        // just before runs for every real group, adding zero for
                                        // unserved ones, and this indexer assignment creates a
                                        // zero entry for G whether it is served or not.
                                        Dist_Primaire.Ges_Reg_Primaire_Chaud.Rat_Surf_Dess_Gr[G.Index] = 0;
                                    }
                                    #endregion                                
                                }
                                
                                // Only CESCAI PCADs have a centralised ball whose ECS primaries
                                // are wired here.
                                if (PCAD.Type_PCAD == E_Type_PCAD.CESCAI)
                                {
                                    //Boucle sur les distributions intergroupes du ballon centralisé
                                    foreach (IMoteur_Distribution_Intergroupe_ECS Dist_Primaire in PCAD.Ballon_Centralise_PCAD.Distribution_Intergroupe_ECS_Collection)
                                    {
                                        // Boucle sur les décentralisés pour récupérer toutes les distributions groupes connectées verticalement au niveau de 
                                        // chaque primaire valable pour les réseaux DAV
                                        if (primaires_ECS_clonees.Add(Dist_Primaire))
                                        foreach(COMETH_Ballon_Decentralise_PCAD Bal in PCAD.Ballon_Decentralise_PCAD_Collection)
                                        {
                                            // On the first visit of a centralised primary, every
                                            // group ECS secondary of every decentralised ball of
                                            // this PCAD is cloned into it.
                                            foreach (IMoteur_Distribution_Intergroupe_ECS Dist_Inter in Bal.Distribution_Intergroupe_ECS_Collection)
                                            {
                                                foreach (IMoteur_Distribution_Groupe_ECS Dist_Group in Dist_Inter.Dist_Second_ECS_Collection)
                                                {
                                                    // The clone gets l_hvc_2nd_e and l_vc_2nd_e set to
                                                    // zero before it is appended.
                                                    COMETH.Moteur.Dis.Distribution_Groupe_ECS.COMETH_Distribution_Groupe_ECS cloned_Dist = (Dist_Group as COMETH.Moteur.Dis.Distribution_Groupe_ECS.COMETH_Distribution_Groupe_ECS).Clone();
                                                    cloned_Dist.l_hvc_2nd_e = 0;
                                                    cloned_Dist.l_vc_2nd_e = 0;
                                                    // Appended to the centralised primary. The loop
                                                    // below, and the visits for later groups, find these
                                                    // clones and match them by Id_Gr.
                                                    Dist_Primaire.Dist_Second_ECS_Collection.Add(cloned_Dist);
                                                }
                                            }
                                        }

                                        // Boucle sur les distributions groupes filles
                                        foreach (IMoteur_Distribution_Groupe_ECS Dist_Second in Dist_Primaire.Dist_Second_ECS_Collection)
                                        {
                                            // A secondary of the centralised primary, original or
                                            // cloned, serves G when its Id_Gr equals G.Index.
                                            if (Dist_Second.Id_Gr == G.Index)
                                            {
                                                // Création du lien entre la distribution de groupe et le groupe
                                                Dist_Second.Groupe = G;

                                                // Assignation des pertes du groupe comme bilans récupérables du PCAD
                                                // A chaque appel de la fonction, le groupe rajoute ses pertes récupérables
                                                // au bilan des pertes récupérables du PCAD
                                                if (!PCAD.List_Gr_ECS.Contains(G.Index))
                                                {
                                                    // Liste des groupes connectés au PCAD
                                                    PCAD.List_Gr_ECS.Add(G.Index);
                                                    // Uses the same List_Gr_ECS guard as the
                                                    // decentralised branch, so a group reached through
                                                    // both balls subscribes once per PCAD.
                                                    PCAD.Broadcast_Pertes_PCAD_amb += G.Pertes_Recuperable.Receive_Pertes_PCAD_amb;
                                                    PCAD.Broadcast_Conso_PCAD += G.Receive_Cef;
                                                }
                                                if (!PCAD.Ballon_Centralise_PCAD.List_Gr.Contains(G.Index))
                                                {
                                                    // The centralised ball keeps its own group list and
                                                    // ambient-loss broadcast.
                                                    PCAD.Ballon_Centralise_PCAD.List_Gr.Add(G.Index);
                                                    PCAD.Ballon_Centralise_PCAD.Broadcast_Pertes_PCAD_amb += G.Pertes_Recuperable.Receive_Pertes_PCAD_amb;
                                                }

                                                // Création des canaux de communication entre les unités
                                                // de distribution et les groupes    
                                                if (!Dist_Primaire.List_Gr.Contains(G.Index))
                                                {
                                                    // On the first meeting with this centralised
                                                    // primary, G is subscribed to the per-primary lists
                                                    // of the centralised ball's ECS collection, and zero
                                                    // ratios and its Agr are added.
                                                    Dist_Primaire.List_Gr.Add(G.Index);
                                                    Dist_Primaire.Dist_Second_ECS_Collection.List_Gr.Add(G.Index);
                                                    PCAD.Ballon_Centralise_PCAD.Distribution_Intergroupe_ECS_Collection.Broadcast_Pertes_vc_Prim_Collection[Dist_Primaire.Index].Add(G.Pertes_Recuperable.Receive_Pertes_vc_Prim_e);
                                                    PCAD.Ballon_Centralise_PCAD.Distribution_Intergroupe_ECS_Collection.Broadcast_Conso_Prim_Collection[Dist_Primaire.Index].Add(G.Receive_Q_cef_aux_dp);

                                                    // Initialisation des dictionnaires de surfaces chauffées
                                                    // et de charges de chaque groupe
                                                    Dist_Primaire.Rat_Bes_Gr_Ecs.Add(G.Index, 0);
                                                    Dist_Primaire.Rat_Surf_Gr_Ecs.Add(G.Index, 0);

                                                    // Somme des surfaces chauffées à alimenter par la requête
                                                    Dist_Primaire.Sum_Agr_e += G.Agr;
                                                }
                                            }

                                            // Recherche de l'indice du premier emetteur de la distribution
                                            // au sein du groupe
                                            foreach (COMETH_Emetteur_ECS e in G.Emetteur_ECS_Collection)
                                            {
                                                if (Dist_Second.Id_Em == e.Index)
                                                {
                                                    Dist_Second.Emetteur_ECS = e;
                                                }
                                            }
                                        }
                                    }
                                }
                            } 
                            #endregion
                        }
                    }
                }
            }

            // Attribution des intergroupes d'évacuation des eaux grises au sein du projet dans la liste propre au projet
            this.Distribution_Intergroupe_Evacuation_EG_Collection = new Dis.COMETH_Distribution_Evacuation_EG_Intergroupe_Collection();
            // Intergroups are built in input order. The Echangeur test runs after their
            // Transfert_Data and after they are added, and a missing exchanger aborts the
            // transfer.
            foreach (COMETH_Data_Distribution_Evacuation_EG_Intergroupe data_inter in aProjet.Distribution_Intergroupe_Evacuation_EG_Collection)
            {
                var intergroupe = new COMETH_Distribution_Evacuation_EG_Intergroupe();
                intergroupe.Transfert_Data(data_inter);
                this.Distribution_Intergroupe_Evacuation_EG_Collection.Add(intergroupe);

                if (intergroupe.Echangeur == null)
                {
                    throw new SimulationException("Une distribution intergroupe d'évacuation des eaux grises n'est pas reliée à un échangeur");
                }
            }

            // Attribution des échangeurs et intergroupes aux émetteur ecs (si plusieurs groupes sont connectés à un générateur, il faut tout de même
            // que l'échangeur associé le soit)
            // Dans le cas d'un ballon assemblé générique : assignation des propriétés evac_eg, V40_h et corr_em_e
            foreach (COMETH_Batiment b in this.Batiment_Collection)
            {
                foreach (COMETH.Moteur.Bat.Zone.COMETH_Zone z in b.Zone_Collection)
                {
                    foreach (COMETH_Groupe g in z.Groupe_Collection)
                    {
                        foreach (COMETH_Emetteur_ECS em in g.Emetteur_ECS_Collection)
                        {
                            // Emitters without a grey-water element are ignored in this pass and
                            // in the two passes that follow.
                            if (em.Evacuation_eg != null)
                            {
                                if (em.Evacuation_eg.Echangeur == null)
                                {
                                    // An element without its own exchanger is attached through
                                    // Id_distribution_inter. The intergroup exchanger gets a new
                                    // output record listing G's index and the element's puisage
                                    // time, the group records the exchanger index, and the element
                                    // joins the intergroup's recuperators.
                                    int id_inter = em.Evacuation_eg.Id_distribution_inter;
                                    try
                                    {
                                        COMETH_Distribution_Evacuation_EG_Intergroupe inter = this.Distribution_Intergroupe_Evacuation_EG_Collection.GetElementAtIndex(id_inter);
                                        inter.Echangeur.Data_Sortie_Echangeur = new COMETH_Data_Sortie_Echangeur_EG();
                                        inter.Echangeur.Data_Sortie_Echangeur.Liste_Index_Groupes_Connectes.Add(g.Index);
                                        inter.Echangeur.Data_Sortie_Echangeur.Temps_moyen_puisage_par_heure_relies = em.Evacuation_eg.Temps_moyen_puisage_par_heure_relies;
                                        g.Data_Sortie_Groupe.Liste_Index_Echangeur_EG_connectes.Add(inter.Echangeur.Index);
                                        inter.Recuperateur_Collection.Add(em.Evacuation_eg);
                                    }
                                    catch
                                    {
                                        // Any exception in the block, including a failed lookup by
                                        // index, is turned into a SimulationException.
                                        throw new SimulationException("Un récupérateur d'eau grise n'est relié ni à un échangeur ni à une distribution intergroupe");
                                    }
                                }
                                // An element with both an exchanger and a non-zero
                                // Id_distribution_inter is rejected; zero is treated as no
                                // intergroup.
                                if (em.Evacuation_eg.Echangeur != null && em.Evacuation_eg.Id_distribution_inter != 0)
                                {
                                    throw new SimulationException("Un récupérateur d'eau grise ne peut pas être relié à la fois à un échangeur et à une distribution intergroupe d'évacuation");
                                }
                            }
                        }
                    }
                }
            }

            // Second pass, run once the grey-water links are fixed, that pushes generation data
            // into emitters and generic balls.
            foreach (COMETH_Batiment b in this.Batiment_Collection)
            {
                foreach (COMETH.Moteur.Bat.Zone.COMETH_Zone z in b.Zone_Collection)
                {
                    foreach (COMETH_Groupe g in z.Groupe_Collection)
                    {
                        foreach (COMETH_Emetteur_ECS em in g.Emetteur_ECS_Collection)
                        {
                            if (em.Evacuation_eg != null)
                            {
                                if (em.Evacuation_eg.Echangeur != null)
                                {
                                    // For a direct exchanger, the generation whose Index equals
                                    // its Id_Gen is processed generator by generator. An
                                    // Assemblage_Ballon has its generic ball flagged for
                                    // grey-water evacuation and given the emitter's V40_h and
                                    // Corr_em_e, and the emitter points back to that ball. Any
                                    // other generator copies the generation's Theta_Wm_Ecs onto
                                    // the emitter.
                                    int id_generation = em.Evacuation_eg.Echangeur.Id_Gen;
                                    foreach (COMETH_Generation gen in this.Generation_Collection)
                                    {
                                        if (gen.Index.Equals(id_generation))
                                        {
                                            foreach (COMETH_Generateur generateur in gen.Gestion_Regulation_Generation.Generateur_Collection)
                                            {
                                                if (generateur is COMETH_Assemblage_Ballon)
                                                {
                                                    COMETH_Assemblage_Ballon_Generique ballon_generique = (generateur as COMETH_Assemblage_Ballon).Assemblage_Ballon_Generique;
                                                    ballon_generique.Evacuation_Eaux_Grise = true;
                                                    ballon_generique.V40_h = em.V40_h;
                                                    ballon_generique.Corr_em_e = em.Corr_em_e;
                                                    em.Assemblage_Ballon_Generique = ballon_generique;
                                                }
                                                else
                                                {
                                                    em.Theta_Wm_Ecs = gen.Gestion_Regulation_Generation.Theta_Wm_Ecs;
                                                }
                                            }
                                        }
                                    }
                                }
                                else
                                {
                                    // Without a direct exchanger, the emitter is checked against
                                    // every intergroup that has an exchanger, with the same
                                    // per-generator rules, and the intergroup is also stored on
                                    // the emitter. The loops do not stop at a match, so the values
                                    // set last remain.
                                    foreach (COMETH_Distribution_Evacuation_EG_Intergroupe inter_evac in this.Distribution_Intergroupe_Evacuation_EG_Collection)
                                    {
                                        if (inter_evac.Echangeur != null)
                                        {
                                            int id_generation = inter_evac.Echangeur.Id_Gen;
                                            foreach (COMETH_Generation gen in this.Generation_Collection)
                                            {
                                                if (gen.Index.Equals(id_generation))
                                                {
                                                    foreach (COMETH_Generateur generateur in gen.Gestion_Regulation_Generation.Generateur_Collection)
                                                    {
                                                        if (generateur is COMETH_Assemblage_Ballon)
                                                        {
                                                            COMETH_Assemblage_Ballon_Generique ballon_generique = (generateur as COMETH_Assemblage_Ballon).Assemblage_Ballon_Generique;
                                                            ballon_generique.Evacuation_Eaux_Grise = true;
                                                            ballon_generique.V40_h = em.V40_h;
                                                            ballon_generique.Corr_em_e = em.Corr_em_e;
                                                            em.Assemblage_Ballon_Generique = ballon_generique;
                                                            em.Distribution_Evacuation_EG_Intergroupe = inter_evac;
                                                        }
                                                        else
                                                        {
                                                            em.Distribution_Evacuation_EG_Intergroupe = inter_evac;
                                                            em.Theta_Wm_Ecs = gen.Gestion_Regulation_Generation.Theta_Wm_Ecs;
                                                        }
                                                    }
                                                }
                                            }
                                        }
                                    }
                                }
                            }
                        }
                    }
                }
            }

            // Ajout des échangeurs dans les data outupt de projet ainsi que des indices des émetteurs ecs au niveau du data_groupe ou boucle sur émetteurs pour y ajouter l'index de l'échangeur associé
            List<COMETH_Echangeur_EG> liste_echangeurs = new List<COMETH_Echangeur_EG>();
            // liste_echangeurs holds each direct exchanger once. Every ECS emitter index is also
            // added to its group's output, whether or not it has a grey-water element.
            foreach (COMETH_Batiment b in this.Batiment_Collection)
            {
                foreach (COMETH.Moteur.Bat.Zone.COMETH_Zone z in b.Zone_Collection)
                {
                    foreach (COMETH_Groupe g in z.Groupe_Collection)
                    {
                        foreach (COMETH_Emetteur_ECS em in g.Emetteur_ECS_Collection)
                        {
                            // 1ère boucle indice emetteurs
                            g.Data_Sortie_Groupe.Liste_Index_Emetteur_ECS_connectes.Add(em.Index);
                            if (em.Evacuation_eg != null)
                            {
                                if (em.Evacuation_eg.Echangeur != null)
                                {
                                    // The first time an exchanger is met it gets a new output
                                    // record; later emitters reuse it.
                                    if (!liste_echangeurs.Contains(em.Evacuation_eg.Echangeur))
                                    {
                                        em.Evacuation_eg.Echangeur.Data_Sortie_Echangeur = new COMETH_Data_Sortie_Echangeur_EG();
                                        liste_echangeurs.Add(em.Evacuation_eg.Echangeur);
                                    }
                                    // The group index is appended once per emitter, so a group
                                    // with two emitters on one exchanger is listed twice. The
                                    // puisage time is overwritten by the last emitter processed.
                                    em.Evacuation_eg.Echangeur.Data_Sortie_Echangeur.Liste_Index_Groupes_Connectes.Add(g.Index);
                                    em.Evacuation_eg.Echangeur.Data_Sortie_Echangeur.Temps_moyen_puisage_par_heure_relies = em.Evacuation_eg.Temps_moyen_puisage_par_heure_relies;
                                    g.Data_Sortie_Groupe.Liste_Index_Echangeur_EG_connectes.Add(em.Evacuation_eg.Echangeur.Index);
                                }
                            }
                        }
                    }
                }
            }
            // Récupération des générateurs dans les distributions intergroupe
            // 2ème boucle récupération des données output échangeurs
            foreach (COMETH_Distribution_Evacuation_EG_Intergroupe d in this.Distribution_Intergroupe_Evacuation_EG_Collection)
            {
                // Intergroup exchangers are added after the direct ones, without a duplicate test.
                liste_echangeurs.Add(d.Echangeur);
            }
            // Each listed exchanger's Broadcast_ThetaCW gets the SetThetaCW of the generation
            // whose Index equals its Id_Gen, so values that the generation updates each hour reach
            // the exchanger.
            foreach (COMETH_Echangeur_EG e in liste_echangeurs)
            {
                foreach (COMETH_Generation g in this.Generation_Collection)
                {
                    if (g.Index == e.Id_Gen)
                    {
                        // On associe la fonction broadcast dont les arguments sont actulisés dans les générateurs à chaque heure 
                        e.Broadcast_ThetaCW += g.SetThetaCW;
                    }
                }
            }

            // Connexion des générations d'EDC à l'échangeur eg
            foreach (COMETH_Generation g_g in this.Generation_Collection)
            {
                // Every Assemblage_Ballon generator broadcasts ThetaEC to the emitters of all
                // group secondaries of its generation's ECS primaries. The typed foreach and the
                // cast throw InvalidCastException if a secondary or its emitter is of another
                // class.
                foreach (IMoteur_Generateur g_g_r in g_g.Gestion_Regulation_Generation.Generateur_Collection)
                {
                    if (g_g_r is COMETH_Assemblage_Ballon)
                    {
                        foreach (IMoteur_Distribution_Intergroupe_ECS inter in g_g.Gestion_Regulation_Generation.Dist_Primaire_ECS_Collection)
                        {
                            foreach (Moteur.Dis.Distribution_Groupe_ECS.COMETH_Distribution_Groupe_ECS d_s_e in inter.Dist_Second_ECS_Collection)
                            {
                                COMETH_Emetteur_ECS em = (COMETH_Emetteur_ECS)d_s_e.Emetteur_ECS;
                                (g_g_r as COMETH_Assemblage_Ballon).Broadcast_ThetaEC += em.SetThetaEC;
                            }
                        }
                    }
                }
            }

            // Ajout échangeurs à la liste des datas outputs de projets
            foreach (COMETH_Echangeur_EG e in liste_echangeurs)
            {
                // Output records of the listed exchangers are added to the project in list order:
                // direct ones first, then those of intergroups.
                this.Data_Sortie_Projet.Data_Sortie_Echangeur_EG_Collection.Add(e.Data_Sortie_Echangeur);
            }

            // Création des espaces tampons
            foreach (COMETH_Batiment bat in this.Batiment_Collection)
            {
                // Only buildings with at least one buffer space are processed.
                if(bat.Espace_Tampon_Collection.Count != 0)
                {
                    foreach (IMoteur_Espace_Tampon et in bat.Espace_Tampon_Collection)
                    {
                        // Becomes true once a group of the building has a bay, linear or opaque
                        // wall pointing to this space.
                        bool is_et_connected = false;

                        #region ZONE_TAMPON

                        // Connexion des éléments relatifs à la position 
                        // dans la gestion de régulation des générations
                        foreach (COMETH_Generation g in this.Generation_Collection)
                        {
                            // Bien faire la différence entre les zones tampon des générateurs et les
                            // espaces tampons renseignés au niveau d'un bâtiment
                            // C'est deux éléments différents avec un identifiant distinct
                            if (g.Gestion_Regulation_Generation.Id_Et == et.Index && g.Gestion_Regulation_Generation.Pos_Gen == 0)
                            {
                                // A generation regulation attaches to the space when its Id_Et
                                // matches and Pos_Gen is 0. The explicit cast throws
                                // InvalidCastException if the regulation does not implement the
                                // connected-element interface.
                                et.Elements_Systeme_Connectes_Collection.Add((IMoteur_Element_Systeme_Connecte_Espace_Tampon)g.Gestion_Regulation_Generation);
                            }

                            //Sondes mixte boiler et chaudière air	
                            foreach (IMoteur_Source_Amont sm in g.Gestion_Regulation_Generation.Source_Amont_Collection)
                            {
                                // Combine boiler 
                                if (sm.Id_Fl_Amont == 2 && sm.Idamont_Air_Type == RT_Types_Source_Amont_Air.CHAUDIERE_AIR_TYPE)
                                {
                                    // Recherche de la zone tampon
                                     if (sm.Id_Et == et.Index )
                                    {
                                        // An upstream source attaches when Id_Fl_Amont is 2, its
                                        // air type is CHAUDIERE_AIR_TYPE and its Id_Et matches.
                                        et.Elements_Systeme_Connectes_Collection.Add((IMoteur_Element_Systeme_Connecte_Espace_Tampon)sm);
                                    }
                                }
                            }

                            // Connexion des distributions primaires EP (intergroupe)
                            // au niveau des espaces tampons dans la gestion de régulation des générations
                            // Chauffage
                            foreach (IMoteur_Distribution_Intergroupe_Chaud d_i in g.Gestion_Regulation_Generation.Dist_Primaire_Chaud_Collection)
                            {
                                // Hot primaries and their secondaries attach when their own Id_Et
                                // matches. A secondary is checked even when its primary does not
                                // match.
                                if (d_i.Id_Et == et.Index)
                                {
                                    et.Elements_Systeme_Connectes_Collection.Add((IMoteur_Element_Systeme_Connecte_Espace_Tampon)d_i);
                                }

                                // Connexion des distributions secondaires
                                foreach (IMoteur_Distribution_Groupe_Chaud d_g in d_i.Ges_Reg_Primaire_Chaud.Dist_Second_Chaud_Collection)
                                {
                                    if (d_g.Id_Et == et.Index)
                                    {
                                        et.Elements_Systeme_Connectes_Collection.Add((IMoteur_Element_Systeme_Connecte_Espace_Tampon)d_g);
                                    }
                                }
                            }

                            // Connexion des distributions primaires EP (intergroupe)
                            // au niveau des espaces tampons dans la gestion de régulation des générations
                            // Froid
                            foreach (COMETH.Moteur.Dis.Distribution_Intergroupe.COMETH_Distribution_Intergroupe_Froid d_i in g.Gestion_Regulation_Generation.Dist_Primaire_Froid_Collection)
                            {
                                // Cold primaries and secondaries follow the same Id_Et rule, each
                                // checked independently.
                                if (d_i.Id_Et == et.Index)
                                {
                                    et.Elements_Systeme_Connectes_Collection.Add((IMoteur_Element_Systeme_Connecte_Espace_Tampon)d_i);
                                }
                                // Connexion des distributions secondaires
                                foreach (IMoteur_Distribution_Groupe_Froid d_g in d_i.Ges_Reg_Primaire_Froid.Dist_Second_Froid_Collection)
                                {
                                    if (d_g.Id_Et == et.Index)
                                    {
                                        et.Elements_Systeme_Connectes_Collection.Add((IMoteur_Element_Systeme_Connecte_Espace_Tampon)d_g);
                                    }
                                }
                            }

                            // Connexion des distributions primaires ECS (intergroupe)
                            // au niveau des espaces tampons dans la gestion de régulation des générations
                            // ECS
                            foreach (IMoteur_Distribution_Intergroupe_ECS d_i in g.Gestion_Regulation_Generation.Dist_Primaire_ECS_Collection)
                            {
                                // ECS primaries and secondaries follow the same Id_Et rule.
                                if (d_i.Id_Et == et.Index)
                                {
                                    et.Elements_Systeme_Connectes_Collection.Add((IMoteur_Element_Systeme_Connecte_Espace_Tampon)d_i);
                                }
                                // Connexion des distributions secondaires
                                foreach (IMoteur_Distribution_Groupe_ECS d_g in d_i.Dist_Second_ECS_Collection)
                                {
                                    if (d_g.Id_Et == et.Index)
                                    {
                                        et.Elements_Systeme_Connectes_Collection.Add((IMoteur_Element_Systeme_Connecte_Espace_Tampon)d_g);
                                    }
                                }
                            }
                        }
                        
                        // Connexion des éléments relatifs à la position
                        // au niveau du système CVC
                        // Boucle sur les groupes de la zone pour récupérer
                        // les parois opaques et baies
                        // Récupération de l'espace tampon par la paroi de l'enveloppe du batiment
                        foreach (COMETH.Moteur.Bat.Zone.COMETH_Zone z in bat.Zone_Collection)
                        {
                            // Envelope matching covers every group of every zone of this building,
                            // real or virtual.
                            foreach (COMETH.Moteur.Bat.Groupe.COMETH_Groupe g in z.Groupe_Collection)
                            {
                                // Connexion des éléments de l'enveloppe du bâtiment (vers la surface tampon)
                                bool temp_elem_is_connected = false;

                                foreach (COMETH.Moteur.Bat.Baie.COMETH_Baie b in g.Baie_Collection)
                                {
                                    // Bays, linear elements and opaque walls with a matching Id_Et
                                    // join the space's envelope list and mark G as connected.
                                    if (b.Id_Et == et.Index)
                                    {
                                        et.Elements_Enveloppe_Connectes_Collection.Add((IMoteur_Element_Enveloppe_Connecte_EspaceTampon)b);
                                        temp_elem_is_connected = true;
                                    }
                                }
                                foreach (COMETH.Moteur.Bat.Lineaire.COMETH_Lineaire l in g.Lineaire_Collection)
                                {
                                    if (l.Id_Et == et.Index)
                                    {
                                        et.Elements_Enveloppe_Connectes_Collection.Add((IMoteur_Element_Enveloppe_Connecte_EspaceTampon)l);
                                        temp_elem_is_connected = true;
                                    }
                                }
                                foreach (COMETH.Moteur.Bat.Paroi_Opaque.COMETH_Paroi_Opaque po in g.Paroi_Opaque_Collection)
                                {
                                    if (po.Id_Et == et.Index)
                                    {
                                        et.Elements_Enveloppe_Connectes_Collection.Add((IMoteur_Element_Enveloppe_Connecte_EspaceTampon)po);
                                        temp_elem_is_connected = true;
                                    }
                                }
                                foreach (COMETH.Moteur.Ven.Aeration.COMETH_Aeration ae in g.Aeration_Collection)
                                {
                                    if (ae.Id_Et == et.Index)
                                    {
                                        // Aerations receive a reference to the space but do not
                                        // count as a connection.
                                        ae.Espace_Tampon = et;
                                    }
                                }
                               
                                // A connected group joins Groupe_Collection when the space is a
                                // COMETH_Espace_Tampon, and the space is marked as connected.
                                if (temp_elem_is_connected)
                                {
                                    // Liste des groupes dans l'espace tampon dans le cadre des ETs définis au niveau du bâtiment
                                    if (et is COMETH_Espace_Tampon)
                                    {
                                        (et as COMETH_Espace_Tampon).Groupe_Collection.Add(g);
                                    }
                                  
                                    is_et_connected = true;
                                }
                            }
                            // Connexion des éléments au système CVC
                            if (et is COMETH_Espace_Tampon_Solarise)
                            {
                                // Assignation des groupes à la gestion de régulation de l'espace tampon comme collection de groupes
                                ((COMETH_Espace_Tampon_Solarise)et).Ges_Reg_Espace_Tampon_Solarise.Groupe_Collection = (et as COMETH_Espace_Tampon_Solarise).Groupe_Collection;
                            }

                            foreach (IMoteur_Ventilation_Mecanique vem in z.Ventilation_Mecanique_Collection)
                            {                                
                                // Zone ventilation units with a matching Id_Et attach as system
                                // elements.
                                if (vem.Id_Et == et.Index)
                                {
                                    et.Elements_Systeme_Connectes_Collection.Add((IMoteur_Element_Systeme_Connecte_Espace_Tampon)vem);
                                }
                            }
                        }

                        // Initialisation de l'espace tampon au niveau du Moteur
                        et.Init();
                        // Init has already run when this check fails. System elements and
                        // aerations alone do not satisfy it.
                        if (!is_et_connected)
                        {
                            throw (new SimulationException("Un espace tampon doit être connecté à au moins un élément du bâti (paroi opaque, baie ou linéaire)"));
                        }
                        #endregion
                    }
                }
            }

            // Normalisation des surfaces chauffée par générateur
            foreach (COMETH_Generation g in this.Generation_Collection)
            {
                // Only generations with Pos_Gen equal to 1 are normalised, against the building
                // named by Id_Bat.
                if (g.Gestion_Regulation_Generation.Pos_Gen == 1)
                {
                    COMETH_Batiment b = this.Batiment_Collection.Find(COMETH_Search<COMETH_Batiment>.AtIndex(g.Gestion_Regulation_Generation.Id_Bat));
                    if (b == null)
                    {
                        // A missing building aborts the transfer.
                        throw new SimulationException("L'indice Id_Bat du bâtiment où est située la génération (en volume chauffé), n'a pas été défini");
                    }
                    foreach (COMETH.Moteur.Bat.Zone.COMETH_Zone z in b.Zone_Collection)
                    {
                        foreach (COMETH_Groupe gr in z.Groupe_Collection)
                        {
                            if (gr.Is_Hall_Virtuel == false)
                            {
                                if (g.List_Gr.Contains(gr.Index))
                                {
                                    // First pass sums the Agr of the building's real groups listed
                                    // in List_Gr. Groups in other buildings are not counted.
                                    g.Gestion_Regulation_Generation.Sum_Agr_Gen += gr.Agr;
                                }
                            }
                        }
                    }

                    foreach (COMETH.Moteur.Bat.Zone.COMETH_Zone z in b.Zone_Collection)
                    {
                        foreach (COMETH_Groupe gr in z.Groupe_Collection)
                        {
                            if (gr.Is_Hall_Virtuel == false)
                            {
                                if (g.List_Gr.Contains(gr.Index))
                                {
                                    // Second pass divides each listed group's Agr by the completed
                                    // sum. Example: groups of 60 and 40 give 0.6 and 0.4. Other
                                    // groups keep the zero set in the wiring loop.
                                    g.Gestion_Regulation_Generation.Rat_Surf_Gen[gr.Index] = gr.Agr / g.Gestion_Regulation_Generation.Sum_Agr_Gen;
                                }
                            }
                        }
                    }
                }             
            }


            // Sélection de la méthode de calcul des consommations             
            // en fonction du mode de calcul envoyé par l'IHM
            if (this.Climat.Mode.Valeur == E_Mode_de_calcul.ACS_IDENTIQUE_EFS
                || this.Climat.Mode.Valeur == E_Mode_de_calcul.ACS_DIFFERENTE_CH_FR
                || this.Climat.Mode.Valeur == E_Mode_de_calcul.ACS_IDENTIQUE_EFS_NON_VALIDATION_CLIENT
                || this.Climat.Mode.Valeur == E_Mode_de_calcul.ACS_DIFFERENTE_CH_FR_NON_VALIDATION_CLIENT) //Mode réglementaire/STD	                  
            {
                // For these four modes, DoStep will call Calcul_Consommations_B each hour.
                this.D_Calcul_Consommations = Calcul_Consommations_B;
            }
            else if (this.Climat.Mode.Valeur == E_Mode_de_calcul.ACS_DIFFERENTE_FROID
                   || this.Climat.Mode.Valeur == E_Mode_de_calcul.ACS_IDENTIQUE_EFS_DOUBLE_RECTANGLE
                   || this.Climat.Mode.Valeur == E_Mode_de_calcul.ACS_DIFFERENTE_FROID_NON_VALIDATION_CLIENT) 
            {
                // Calcul_Consommations_C runs parkings, generations, PCADs, the loss event, the
                // consumed-energy balance, PV attribution and the imported-energy balance, in that
                // order.
                this.D_Calcul_Consommations = Calcul_Consommations_C;
            }
            else
            {
                // Any other mode aborts with NotSupportedException. This is the last stage of
                // Transfert_Data, so everything above has already been built.
                throw new NotSupportedException("Mode de calcul non supporté");
            }
        }



        // -----------------------------------------------------------------
        // Connexion partagée entre tous les bâtiments du projet et 
        // appellable depuis ces derniers
        // -----------------------------------------------------------------
        private void Connexion_Projet_Env_Proche(COMETH_Data_Projet aProjet)
        {
            // Masques lointains
            EnvironnementProcheDuProjet.Masque_Collection.Add_Mat_Masque(Masque_Collection.Mat_Mask_Data);
            // The mask index matrix and the masks are added to the near environment, followed by
            // every PV sensor of every inverter of every install. This runs after masks and PV are
            // built and before the ventilation and generation stages.
            foreach (IMoteur_Masque msk in Masque_Collection)
            {
                EnvironnementProcheDuProjet.Masque_Collection.Add(msk);
            }

            foreach (Pv.Photovoltaique.COMETH_PV_install pvi in PV_Install_Collection)
            {
                foreach (Pv.Photovoltaique.COMETH_Onduleur_PV pvo in pvi.OnduleurPV_Collection)
                {
                    foreach (Pv.Photovoltaique.COMETH_Capteur_PV capt in pvo.CapteursPV_Collection)
                    {
                        EnvironnementProcheDuProjet.CapteurPV_Collection.Add(capt);
                    }
                }
            }
        }

        #region CALORIMETRE 
        /// <summary>
        /// Splits the summed Pond of the project PV installs among buildings for the current hour,
        /// in proportion to each building's all-use electricity at index T_Simul. Example: Pond
        /// totals 100 and two buildings use 30 and 70, so 30 and 70 are added to their
        /// O_Eelec_Prod_PV_parcelle.
        /// </summary>
        private void Attribution_PVprojet_Batiments()
        {
            double Pond_total = 0;
            double Welec_bat = 0;
            double Eelecprod_U_archi = 0;
            // Current hour index, used for both reading and writing the building outputs.
            int lTsimul = this.Cadenceur.T_Simul.Valeur;

            foreach (var iter in PV_Install_Collection)
            {
                // Sums Pond over every install; an empty PV collection gives zero.
                Pond_total = Pond_total + iter.Pond;
            }

            // Project total of the hourly all-use electricity across buildings.
            Eelecprod_U_archi = this.Batiment_Collection.Sum(b => b.Data_Sortie_Batiment.O_Welec_tous_usages[lTsimul]);

            // A zero total would make the ratio a division by zero, so that case leaves the values
            // as they are.
            if (Eelecprod_U_archi != 0)
            {
                foreach (Bat.Batiment.COMETH_Batiment bat in this.Batiment_Collection)
                {
                    Welec_bat = bat.Data_Sortie_Batiment.O_Welec_tous_usages[lTsimul];
                    bat.Data_Sortie_Batiment.O_Eelec_Prod_PV_parcelle[lTsimul] = bat.Data_Sortie_Batiment.O_Eelec_Prod_PV_parcelle[lTsimul] + (Pond_total * Welec_bat / Eelecprod_U_archi);
                }
            }
            else
            {
                foreach (Bat.Batiment.COMETH_Batiment bat in this.Batiment_Collection)
                {
                    Welec_bat = bat.Data_Sortie_Batiment.O_Welec_tous_usages[lTsimul];
                    // Adds zero, leaving each building's PV share unchanged for this hour.
                    bat.Data_Sortie_Batiment.O_Eelec_Prod_PV_parcelle[lTsimul] = bat.Data_Sortie_Batiment.O_Eelec_Prod_PV_parcelle[lTsimul] + 0;
                }
            }
        }
        #endregion

        #region METHODES_DE_CALCULS_POUR_LES_DIFFERENTS_MODES_DE_CALCULS
        // -------------------------------------------------
        // Cas du mode de calcul RE2012_valid
        // -------------------------------------------------
        internal void Calcul_Consommations_C()
        {
            // Réinitialisation, par groupe et par Bâtiment et par batiment, des données de consommations absolues et relatives
            // Réinitialisation par bâtiment et par groupe des données relatives aux températures et conso par énergie
            this.Batiment_Collection.Init_Conso_Gr();
           
            //Calcul des pertes de l'ensemble des parkings. Le calcul des pertes est la seule méthode appelée depuis projet.
            this.Parking_Collection.Run_Parkings();

            // Boucle sur les générateurs pour calcul des productions ECS, Chauffage, Refroidissement
            // Mesure besoins et outputs spécifiques à la gestion de régulation que l'on multiplie ensuite aux consommations
            // relatives associées au sein de la méthode C/B/Q_Fr/Ch/Ecs_abs/rel au sein du géné.
            // ATTENTION effectuer la boucle sur les générateurs qu'après les parkings pour que les emetteurs EnRR terminent leurs calculs
            // pour le génération située en premier dans la liste pour qu'ils aient des valeurs correctes V1.8.5
            this.Generation_Collection.Run();

            //Calcul de la consommation électrique utilisée pour pomper l'eau des PCAD centralisés ou semi-centralisés
            this.PCAD_Collection.Run();

            // Propagation et vérification de la propagation des disfferentes pertes en partant des terminaux 
            // soumis à l'eau chaude sanitaire jusqu'au générateurs :
            // Soit les calcul dont le flux est sortant du système de vecteur chaud i.e. au sein de la méthode Q_Ch ; soit entrants au sein de Q_Ecs
            this.CalculPertes(new EventArgs());

            // Calcul des consommations absolues
            // Inclu la prise en compte des consommations auxiliaires et les pertes dans le système lorsqu'elles sont situées 
            // dans le volume chauffé (pompes, chaudière gaz, pertes distributions, PCAD décentralisés ...).
            // Inclu la prise en compte de l'énergie récupérée pour l'ECS situé en amont
            // mais pas les pertes/gains récupérées pour le chauffage (situé à l'aval et plus difficilement capté)
            this.Batiment_Collection.Bilan_Energies_Consommees(this.Parking_Collection);

            // Attribution de l'électricité produite par les PV 
            // éventuels au niveau de chaque bâtiment
            Attribution_PVprojet_Batiments();

            // Calcul des importations d'électricité utilisée par le système et production des PV du bâtiments
            // et report dans les données Output propre à chaque bâtiment
            this.Batiment_Collection.Bilan_Energies_Importees();
        }

        // -------------------------------------
        // Cas du mode de calcul RE2012
        // -------------------------------------
        internal void Calcul_Consommations_B()
        {
        }
        #endregion	

        /// <param name="aProjet">Les entrées propres au projet validé côté IHM pour le lancement du moteur.</param>
        public void CompletedIntegratorStep(COMETH_Data_Projet aProjet, COMETH_Data_Sortie_Projet aData_Sortie_Projet)
        {
            // Calls Initialize with fromWrapper false, so the compensation walls are added before
            // stepping.
            Initialize(aProjet, aData_Sortie_Projet);

            // Each DoStep ends by moving the Cadenceur to the next hour, which eventually sets
            // EOF.
            while (!this.Cadenceur.EOF)
            {
                DoStep();
            }
        }

        /// <summary>
        /// Méthode qui transfère les caractèristiques propres à chaque générateur dans son
        /// alter égo 'métier'
        /// </summary>
        /// <param name="aProjet">Les entrées propres au projet validé côté IHM pour le lancement du moteur.</param>
        public void Initialize(COMETH_Data_Projet aProjet, COMETH_Data_Sortie_Projet aData_Sortie_Projet, bool fromWrapper = false)
        {
            // The full transfer and wiring run first, because the wall addition and emitter
            // loading below read the buildings it creates.
            this.Transfert_Data(aProjet, aData_Sortie_Projet);

            // Ajout d'une paroi lourde de compensation minimisant artificiellement la
            // baisse de température opérative au sein des bâtiments connectés au VDI 2078
            // Cette méthode est appelée postérieurement à la ventilation qui connecte le VR
            // aux bâtiments.
            if (!fromWrapper)
                this.ExtensionsManager.AjouteParoisOpaquesAuMoteur(aProjet, this);

            // After the transfer and any compensation walls, each real group loads its
            // Croisement_Emetteur_Rc data with the value 18; virtual halls are skipped.
            for (int i = 0; i < this.Batiment_Collection.Count; i++)
            {
                for (int j = 0; j < this.Batiment_Collection[i].Zone_Collection.Count; j++)
                {
                    for (int k = 0; k < this.Batiment_Collection[i].Zone_Collection[j].Groupe_Collection.Count; k++)
                    {
                        if (this.Batiment_Collection[i].Zone_Collection[j].Groupe_Collection[k].Is_Hall_Virtuel == false)
                        {
                            this.Batiment_Collection[i].Zone_Collection[j].Groupe_Collection[k].Croisement_Emetteur_Rc.Load_COMETH_Data(this.Batiment_Collection[i].Zone_Collection[j].Groupe_Collection[k], 18);
                        }
                    }
                }                
            }

            // The Cadenceur is initialised only after all wiring, just before the first step.
            this.Cadenceur.Init();
            // Reports the engine start through the shared status object.
            COMETH.COMETH_Status.Status.Declenche_Status("Démarrage du moteur");
        }

        /// <summary>
        /// Méthode qui effectue, pas à pas, le calcul des consommations sur chaque heure.
        /// </summary>
        public void DoStep()
        {
            // Hourly order: Pib, lighting, direct cooling distributions, group calculation, then
            // the selected consumption method.
            this.Event_Raiser.Raise_Calcul_Pib();
            this.Event_Raiser.Raise_Eclairage_Eclairement();
            // Direct cooling distributions run after lighting and before the group calculation.
            this.Calcul_Distribution_Raf_Direct();

            this.Event_Raiser.Raise_Calcul_Groupe();

            // Invokes the method chosen from Climat.Mode at the end of the transfer.
            this.D_Calcul_Consommations();

            // Reports progress with the current hour and the total simulation duration.
            COMETH_Status.Status.Declenche_Timer(
                this.Cadenceur.T_Simul.Valeur,
                this.Cadenceur.Duree_Simul.Valeur);

            // Moves to the next hour; the loop in CompletedIntegratorStep stops once EOF is set.
            this.Cadenceur.Get_Heure_Suivante();
        }

        /// <summary>
        /// Lance le calcul horaire des distributions de rafraîchissement direct des générations qui en disposent
        /// </summary>
        private void Calcul_Distribution_Raf_Direct()
        {
            // Only generations whose Dist_Raf_Direct is not null run it for the new hour.
            foreach (Moteur.Gen.Generateur.COMETH_Generation generation in Generation_Collection)
            {
                if (generation.Dist_Raf_Direct != null)
                {
                    generation.Dist_Raf_Direct.Run_OnNewHour();
                }
            }
        }

        /// <summary>
        /// Pour le choix de la méthode de calcul réglementaire ou non de la consommation énergétique selon le mode de calcul choisi par l'utilisateur lors de son saisie sur IHM
        /// </summary>
        private delegate void Delegate_Calcul_Consommations();        
    }
}
