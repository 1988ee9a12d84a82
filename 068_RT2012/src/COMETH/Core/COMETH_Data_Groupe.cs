// Brought from 046_RE2020 (Core/COMETH_Data_Groupe.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using System.Collections.Generic;
using COMETH.Moteur.Bat.Groupe;
using COMETH.Data.Entree.Ven.Data_Grille;
using COMETH.Data.Entree.Ven.Data_Permeabilite;
using COMETH.Moteur.Bat.Lineaire;
using COMETH.Moteur.Bat.Inertie;
using COMETH.Moteur.Bat.Baie;
using COMETH.Moteur.Bat;

namespace COMETH
{
    /// <summary>
    /// Thermal zone group: scalar inputs, arrays, and one collection per component kind. Each
    /// collection is exposed again to the engine as an enumerator.
    /// </summary>
    public class COMETH_Data_Groupe : COMETH_Data_Input_Base, NORBEMEX_Groupe
    {
        #region Constructor

        /// <summary>
        /// Every collection, plus Saison and Relance, is created here so that the iterators can
        /// read Count straight away. Inertie and Em_Raf_Direct are not created and stay null until
        /// they are assigned.
        /// </summary>
        public COMETH_Data_Groupe()
            :base()
        {
            // Writes the inherited m_Name field directly rather than through a property, so the
            // group's name is "groupe" from construction until something else writes that field.
            m_Name = "groupe";
            m_Lineaire_Collection = new COMETH_Data_Lineaire_Collection();
            m_Paroi_Opaque_Collection = new COMETH_Data_Paroi_Opaque_Collection();
            m_Apport_Collection = new COMETH_Data_Apport_Interne_Collection();
            m_Emetteur_Chaud_Collection = new COMETH_Data_Emetteur_Chaud_Collection();
            m_Emetteur_Froid_Collection = new COMETH_Data_Emetteur_Froid_Collection();
            m_Ventilateur_Local_Collection = new COMETH_Data_Ventilateur_Local_Collection();
            m_Emetteur_ECS_Collection = new COMETH_Data_Emetteur_ECS_Collection();
            m_Entree_Air_Collection = new COMETH_Data_Entree_Air_Collection();
            m_Grille_Collection = new COMETH_Data_Grille_Collection();
            m_Eclairage_Collection = new COMETH_Data_Eclairage_Collection();
            m_Baie_Collection = new COMETH_Data_Baie_Collection();
            m_Aeration_Collection = new COMETH_Data_Aeration_Collection();
            m_Bouche_Conduit_Collection = new COMETH_Data_Bouche_Conduit_Collection();
            m_Permeabilite_Collection = new COMETH_Data_Permeabilite_Collection();
            // Saison and Relance have setters, unlike Grille_Collection and
            // Brasseur_Air_Collection. Setting either to null makes ISaison or IRelance return
            // null, because neither getter substitutes a default.
            m_Saison = new COMETH_Data_Saison();
            m_Relance = new COMETH_Data_Relance();
            m_Brasseur_Air_Collection = new COMETH_Data_Brasseur_Air_Collection();
        }

        #endregion

        #region Properties

        /// <summary>
        /// No array in this group is allocated or length-checked here. Each one stays null until it
        /// is assigned.
        /// </summary>
        public double[] NbOcc { get; set; }
        /// <summary>
        /// None of these scalars is validated. An unset double reads 0 and an unset bool reads
        /// false, so a group that never receives V, At or Af carries zeros forward.
        /// </summary>
        public double RatGr { get; set; }
        public double V { get; set; }
        public double S_H2O_eq { get; set; }
        public double Fsa { get; set; }
        public double Agr { get; set; }
        public double[] Temp_Cons_Fr { get; set; }
        public double[] Temp_Cons_Ch { get; set; }
        public double[] Ind_Ecl { get; set; }
        public double At { get; set; }
        public double Af { get; set; }
        public bool Is_Hall { get; set; }

        /// <summary>
        /// R is written as a full property over m_R, but its accessors add nothing. It behaves like
        /// the auto-properties around it and defaults to 0, unlike Httf below.
        /// </summary>
        double m_R;
        public double R
        {
            get { return m_R; }
            set { m_R = value; }
        }

        public bool Delta_trav_surv { get; set; }
        public int Iheberge { get; set; }
        /// <summary>
        /// Tic_Start and Tic_End are stored independently. Nothing here checks that Tic_Start is
        /// not greater than Tic_End, or that either one is a valid index into this group's arrays.
        /// </summary>
        public int Tic_Start { get; set; }
        public int Tic_End { get; set; }

        /// <summary>
        /// Defaults to 4 rather than zero, so a group with no Httf input still uses 4.
        /// </summary>
        double m_Httf = 4;
        /// <summary>
        /// The setter accepts any value, including 0 or a negative number, and replaces the default
        /// of 4 outright. Once overwritten, the value only returns to 4 if 4 is assigned again.
        /// </summary>
        public double Httf
        {
            get
            { return m_Httf; }

            set
            { m_Httf = value; }
        }
        public double Pocc { get; set; }
        /// <summary>
        /// Ind_occ, Ind_occ_gpm and Ind_vac are separate arrays. Nothing here ties their lengths to
        /// each other or to NbOcc, so one can hold 8760 values while another is null.
        /// </summary>
        public double[] Ind_occ { get; set; }
        public double[] Ind_occ_gpm { get; set; }
        public double[] Ind_vac { get; set; }
        public bool Is_Climatise { get; set; }
        public bool Is_ClimFictive { get; set; }
        public double Pderog { get; set; }
        /// <summary>
        /// These are float, unlike the double arrays around them, so their values carry single
        /// precision.
        /// </summary>
        public float[] IndChaud { get; set; }
        /// <summary>
        /// IndFroid is independent of IndChaud: one can be null while the other is set, and their
        /// lengths need not match.
        /// </summary>
        public float[] IndFroid { get; set; }
        /// <summary>
        /// TempAirMax and TempAirMin are never compared, so a minimum above the maximum is stored
        /// exactly as given.
        /// </summary>
        public double TempAirMax { get; set; }
        public double TempAirMin { get; set; }    

        #endregion

        #region Class's properties

        /// <summary>
        /// ILineaire_iterator reads this field at the moment the iterator is taken, so the instance
        /// held then is the one copied.
        /// </summary>
        COMETH_Data_Lineaire_Collection m_Lineaire_Collection;
        /// <summary>
        /// The collection setters accept null. The matching iterator then throws
        /// NullReferenceException when it reads Count.
        /// </summary>
        public COMETH_Data_Lineaire_Collection Lineaire_Collection
        {
            get { return m_Lineaire_Collection; }
            set { m_Lineaire_Collection = value; }
        }

        COMETH_Data_Paroi_Opaque_Collection m_Paroi_Opaque_Collection;
        /// <summary>
        /// Assigning a new collection here changes what IParoi_Opaque_iterator filters on its next
        /// read. An enumerator already taken keeps the old items.
        /// </summary>
        public COMETH_Data_Paroi_Opaque_Collection Paroi_Opaque_Collection
        {
            get
            {
                return m_Paroi_Opaque_Collection;
            }
            set
            {
                m_Paroi_Opaque_Collection = value;
            }
        }

        COMETH_Data_Apport_Interne_Collection m_Apport_Collection;
        public COMETH_Data_Apport_Interne_Collection Apport_Collection
        {
            get
            {
                return m_Apport_Collection;
            }
            set
            {
                m_Apport_Collection = value;
            }
        }

        /// <summary>
        /// This single-object field is left unset by the constructor, and the getter does no lazy
        /// creation, so Inertie reads null until a value is assigned.
        /// </summary>
        COMETH_Data_Inertie m_Inertie;
        public COMETH_Data_Inertie Inertie
        {
            get
            {
                return m_Inertie;
            }
            set
            {
                m_Inertie = value;
            }
        }

        COMETH_Data_Saison m_Saison;
        public COMETH_Data_Saison Saison
        {
            get
            {
                return m_Saison;
            }
            set
            {
                m_Saison = value;
            }
        }

        COMETH_Data_Emetteur_Chaud_Collection m_Emetteur_Chaud_Collection;
        /// <summary>
        /// Heating and cooling emitters sit in separate collections, and replacing one collection
        /// leaves the other untouched.
        /// </summary>
        public COMETH_Data_Emetteur_Chaud_Collection Emetteur_Chaud_Collection
        {
            get
            {
                return m_Emetteur_Chaud_Collection;
            }
            set
            {
                m_Emetteur_Chaud_Collection = value;
            }
        }

        COMETH_Data_Emetteur_Froid_Collection m_Emetteur_Froid_Collection;
        public COMETH_Data_Emetteur_Froid_Collection Emetteur_Froid_Collection
        {
            get { return m_Emetteur_Froid_Collection; }
            set { m_Emetteur_Froid_Collection = value; }
        }

        COMETH_Data_Emetteur_ECS_Collection m_Emetteur_ECS_Collection;
        public COMETH_Data_Emetteur_ECS_Collection Emetteur_ECS_Collection
        {
            get { return m_Emetteur_ECS_Collection; }
            set { m_Emetteur_ECS_Collection = value; }
        }

        COMETH_Data_Entree_Air_Collection m_Entree_Air_Collection;
        public COMETH_Data_Entree_Air_Collection Entree_Air_Collection
        {
            get { return m_Entree_Air_Collection; }
            set { m_Entree_Air_Collection = value; }
        }

        COMETH_Data_Grille_Collection m_Grille_Collection;
        /// <summary>
        /// Has no setter, so the instance created in the constructor is the only one. Callers add
        /// to it rather than replace it.
        /// </summary>
        public COMETH_Data_Grille_Collection Grille_Collection
        {
            get
            {
                return m_Grille_Collection;
            }
        }

        COMETH_Data_Permeabilite_Collection m_Permeabilite_Collection;
        public COMETH_Data_Permeabilite_Collection Permeabilite_Collection
        {
            get { return m_Permeabilite_Collection; }
            set { m_Permeabilite_Collection = value; }
        }

        COMETH_Data_Eclairage_Collection m_Eclairage_Collection;
        public COMETH_Data_Eclairage_Collection Eclairage_Collection
        {
            get { return m_Eclairage_Collection; }
            set { m_Eclairage_Collection = value; }
        }

        COMETH_Data_Baie_Collection m_Baie_Collection;
        public COMETH_Data_Baie_Collection Baie_Collection
        {
            get { return m_Baie_Collection; }
            set { m_Baie_Collection = value; }
        }

        COMETH_Data_Ventilateur_Local_Collection m_Ventilateur_Local_Collection;
        public COMETH_Data_Ventilateur_Local_Collection Ventilateur_Local_Collection
        {
            get { return m_Ventilateur_Local_Collection; }
            set { m_Ventilateur_Local_Collection = value; }
        }

        COMETH_Data_Aeration_Collection m_Aeration_Collection;
        public COMETH_Data_Aeration_Collection Aeration_Collection
        {
            get { return m_Aeration_Collection; }
            set { m_Aeration_Collection = value; }
        }

        COMETH_Data_Bouche_Conduit_Collection m_Bouche_Conduit_Collection;
        public COMETH_Data_Bouche_Conduit_Collection Bouche_Conduit_Collection
        {
            get { return m_Bouche_Conduit_Collection; }
            set { m_Bouche_Conduit_Collection = value; }
        }

        #endregion

        #region NORBEMEX_Groupe implementation

        /// <summary>
        /// Typed to the interface itself rather than to a COMETH_Data class, so any implementation
        /// can be assigned. It has no collection and no iterator, just one object reference.
        /// </summary>
        public NORBEMEX_Data_Emission_Rafraichissement_Direct Em_Raf_Direct
        {
            get;
            set;
        }

        /// <summary>
        /// Read-only like Grille_Collection, so it always holds the constructor's instance.
        /// </summary>
        COMETH_Data_Brasseur_Air_Collection m_Brasseur_Air_Collection;
        public COMETH_Data_Brasseur_Air_Collection Brasseur_Air_Collection
        {
            get
            {
                return m_Brasseur_Air_Collection;
            }
        }

        /// <summary>
        /// Each read copies the collection into a new list, in index order, and enumerates that
        /// copy. Later additions are not seen by an enumerator already taken. Changing the
        /// collection mid-loop does not invalidate it. Every read allocates, so take the enumerator
        /// once per pass.
        /// </summary>
        public IEnumerator<NORBEMEX_Lineaire> ILineaire_iterator
        {
            get
            {
                List<NORBEMEX_Lineaire> lst = new List<NORBEMEX_Lineaire>();
                for (int i = 0; i < m_Lineaire_Collection.Count; i++)
                {
                    // The Add compiles without a cast, so the collection's indexer returns a type
                    // that converts implicitly to NORBEMEX_Lineaire. No item can fail a cast at
                    // run time in this loop.
                    lst.Add(m_Lineaire_Collection[i]);
                }
                // Example: with 2 items, the returned enumerator yields indexes 0 and 1. Adding a
                // third item afterwards leaves that enumerator at 2 items, while a fresh read of
                // ILineaire_iterator yields 3.
                return lst.GetEnumerator();
            }
        }

        /// <summary>
        /// Keeps only entries that are COMETH_Data_Paroi_Opaque and skips the rest, including null.
        /// The other iterators copy every entry, null included.
        /// </summary>
        public IEnumerator<COMETH_Data_Paroi_Opaque> IParoi_Opaque_iterator
        {
            get
            {
                List<COMETH_Data_Paroi_Opaque> lst = new List<COMETH_Data_Paroi_Opaque>();
                for (int i = 0; i < m_Paroi_Opaque_Collection.Count; i++)
                {
                    // Example: a collection holding a matching wall, then null, then another
                    // matching wall has Count 3, but the enumerator yields 2 items. Positions in
                    // this enumerator therefore do not line up with collection indexes.
                    if (m_Paroi_Opaque_Collection[i] is COMETH_Data_Paroi_Opaque) lst.Add(m_Paroi_Opaque_Collection[i] as COMETH_Data_Paroi_Opaque);
                }
                return lst.GetEnumerator();
            }
        }

        public IEnumerator<NORBEMEX_Apport_Interne> IApport_interne_iterator
        {
            get
            {
                List<NORBEMEX_Apport_Interne> lst = new List<NORBEMEX_Apport_Interne>();
                for (int i = 0; i < m_Apport_Collection.Count; i++)
                {
                    lst.Add(m_Apport_Collection[i]);
                }
                // Returns the list's enumerator through IEnumerator<T>. The caller must call
                // MoveNext before the first read of Current, and a list of 0 items makes the first
                // MoveNext return false.
                return lst.GetEnumerator();
            }
        }

        /// <summary>
        /// Null until Inertie is assigned, because the constructor does not create it.
        /// </summary>
        public NORBEMEX_Inertie IInertie
        {
            get
            {
                // IInertie returns m_Inertie through the interface type, so IInertie and Inertie
                // always give the same object, or both give null.
                return m_Inertie;
            }
        }

        /// <summary>
        /// Returns the same object as Saison, so replacing Saison changes what the engine reads.
        /// IRelance follows the same rule with Relance.
        /// </summary>
        public NORBEMEX_Saison_Groupe ISaison
        {
            get
            {
                return m_Saison;
            }
        }

        public IEnumerator<NORBEMEX_Eclairage> IEclairage_iterator
        {
            get
            {
                List<NORBEMEX_Eclairage> lst = new List<NORBEMEX_Eclairage>();
                for (int i = 0; i < m_Eclairage_Collection.Count; i++)
                {
                    lst.Add(m_Eclairage_Collection[i]);
                }
                return lst.GetEnumerator();
            }
        }

        public IEnumerator<NORBEMEX_Emetteur> IEmetteur_chaud_iterator
        {
            get
            {
                // The heating and cooling emitter iterators yield the same element type,
                // NORBEMEX_Emetteur. Which collection an item came from is known only by which
                // iterator was read.
                List<NORBEMEX_Emetteur> lst = new List<NORBEMEX_Emetteur>();
                for (int i = 0; i < m_Emetteur_Chaud_Collection.Count; i++)
                {
                    lst.Add(m_Emetteur_Chaud_Collection[i]);
                }
                return lst.GetEnumerator();
            }
        }

        public IEnumerator<NORBEMEX_Ventilateur_Local> IVentilateur_Local_iterator
        {
            get
            {
                List<NORBEMEX_Ventilateur_Local> lst = new List<NORBEMEX_Ventilateur_Local>();
                for (int i = 0; i < m_Ventilateur_Local_Collection.Count; i++)
                {
                    lst.Add(m_Ventilateur_Local_Collection[i]);
                }
                return lst.GetEnumerator();
            }
        }

        public IEnumerator<NORBEMEX_Emetteur> IEmetteur_froid_iterator
        {
            get
            {
                List<NORBEMEX_Emetteur> lst = new List<NORBEMEX_Emetteur>();
                for (int i = 0; i < m_Emetteur_Froid_Collection.Count; i++)
                {
                    lst.Add(m_Emetteur_Froid_Collection[i]);
                }
                return lst.GetEnumerator();
            }
        }

        public IEnumerator<NORBEMEX_Emetteur_ECS> IEmetteur_ECS_iterator
        {
            get
            {
                List<NORBEMEX_Emetteur_ECS> lst = new List<NORBEMEX_Emetteur_ECS>();
                for (int i = 0; i < m_Emetteur_ECS_Collection.Count; i++)
                {
                    lst.Add(m_Emetteur_ECS_Collection[i]);
                }
                return lst.GetEnumerator();
            }
        }

        public IEnumerator<NORBEMEX_Entree_Air> IEntree_Air_iterator
        {
            get
            {
                List<NORBEMEX_Entree_Air> lst = new List<NORBEMEX_Entree_Air>();
                for (int i = 0; i < m_Entree_Air_Collection.Count; i++)
                {
                    lst.Add(m_Entree_Air_Collection[i]);
                }
                return lst.GetEnumerator();
            }
        }

        public IEnumerator<NORBEMEX_Grille> IGrille_iterator
        {
            get
            {
                List<NORBEMEX_Grille> lst = new List<NORBEMEX_Grille>();
                // Unlike the iterators over settable collections, this one cannot meet a null
                // collection, because m_Grille_Collection is assigned only in the constructor and
                // Grille_Collection has no setter.
                for (int i = 0; i < m_Grille_Collection.Count; i++)
                {
                    lst.Add(m_Grille_Collection[i]);
                }
                return lst.GetEnumerator();
            }
        }

        public IEnumerator<NORBEMEX_Permeabilite> IPermeabilite_iterator
        {
            get
            {
                List<NORBEMEX_Permeabilite> lst = new List<NORBEMEX_Permeabilite>();
                for (int i = 0; i < m_Permeabilite_Collection.Count; i++)
                {
                    lst.Add(m_Permeabilite_Collection[i]);
                }
                return lst.GetEnumerator();
            }
        }

        public IEnumerator<NORBEMEX_Baie> IBaie_iterator
        {
            get
            {
                List<NORBEMEX_Baie> lst = new List<NORBEMEX_Baie>();
                for (int i = 0; i < m_Baie_Collection.Count; i++)
                {
                    lst.Add(m_Baie_Collection[i]);
                }
                return lst.GetEnumerator();
            }
        }

        /// <summary>
        /// Relance has a setter, so IRelance reflects whichever instance was assigned last,
        /// including null.
        /// </summary>
        COMETH_Data_Relance m_Relance;
        public COMETH_Data_Relance Relance
        {
            get { return m_Relance; }
            set { m_Relance = value; }
        }

        public NORBEMEX_Relance IRelance
        {
            get
            {
                return m_Relance;
            }
        }

        public IEnumerator<NORBEMEX_Aeration> IAeration_Iterator
        {
            get
            {
                List<NORBEMEX_Aeration> lst = new List<NORBEMEX_Aeration>();
                // The getter uses the same copy pattern, but its name ends in Iterator with a
                // capital I, unlike the other iterators, so code must use that exact spelling.
                for (int i = 0; i < m_Aeration_Collection.Count; i++)
                {
                    lst.Add(m_Aeration_Collection[i]);
                }
                return lst.GetEnumerator();
            }
        }

        public IEnumerator<NORBEMEX_Base_Bouche_Conduit> IBouche_Conduit_iterator
        {
            get
            {
                // Elements are exposed only through NORBEMEX_Base_Bouche_Conduit. A consumer that
                // needs a specific kind has to test each item's runtime type itself.
                List<NORBEMEX_Base_Bouche_Conduit> lst = new List<NORBEMEX_Base_Bouche_Conduit>();
                for (int i = 0; i < m_Bouche_Conduit_Collection.Count; i++)
                {
                    lst.Add(m_Bouche_Conduit_Collection[i]);
                }
                return lst.GetEnumerator();
            }
        }

        public IEnumerator<NORBEMEX_Brasseur_Air> IBrasseur_Air_iterator
        {
            get
            {
                List<NORBEMEX_Brasseur_Air> lst = new List<NORBEMEX_Brasseur_Air>();
                // Like IGrille_iterator, this loop reads a collection with no setter that is
                // assigned only in the constructor. It never meets a null collection, and with no
                // data it returns an enumerator of 0 items.
                for (int i = 0; i < m_Brasseur_Air_Collection.Count; i++)
                {
                    lst.Add(m_Brasseur_Air_Collection[i]);
                }
                return lst.GetEnumerator();
            }
        }

        #endregion
    }
}
