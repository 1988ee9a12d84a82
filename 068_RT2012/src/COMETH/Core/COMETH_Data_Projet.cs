// Brought from 046_RE2020 (Core/COMETH_Data_Projet.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using COMETH.Moteur.Bat.Batiment;
using RT2012.Extensions.PlugOut;
namespace COMETH
{
    using System.Collections;
    using System.Collections.Generic;

    /// <summary>
    /// Root of the project input handed to the engine. It owns the building, photovoltaic, mask,
    /// generation, PCAD, parking and intergroup evacuation collections, the orientation lists and
    /// the simulation data. The constructor creates every collection and both lists, but not Simu,
    /// which stays null until set. Each setter stores whatever it gets, null included. The
    /// I-prefixed members expose the same data under NORBEMEX interface types. IClimat returns the
    /// Simu object itself, while each iterator copies its collection into a new list on every read
    /// and returns that list's enumerator as a snapshot.
    /// </summary>
    public class COMETH_Data_Projet : COMETH_Data_Input_Base
    {
        private List<double> m_Ori_Alpha;

        private List<double> m_Ori_Beta;

        private COMETH_Data_Batiment_Collection m_batiment_Collection;

        private COMETH_Data_PV_install_Collection m_PV_install_Collection;

        /// <summary>
        /// The collection whose is_Exist finds an already stored equal mask; IMasque_iterator lists
        /// its contents.
        /// </summary>
        private COMETH_Data_Masque_Collection m_Masque_Collection;

        /// <summary>
        /// Not created by the constructor, so Simu and IClimat return null until a caller assigns
        /// it.
        /// </summary>
        private COMETH_Data_Simu m_Data_Simu;

        private COMETH_Data_Generation_Collection m_Generation_Collection;

        private COMETH_Data_PCAD_Collection m_PCAD_Collection;

        private COMETH_Data_Parking_Collection m_Parking_Collection;

        /// <summary>
        /// Intergroup evacuation collection; it has no iterator here and is reached only through
        /// its property.
        /// </summary>
        private COMETH_Data_Distribution_Evacuation_EG_Intergroupe_Collection m_Distribution_Intergroupe_Evacuation_EG_Collection;

        public COMETH_Data_Projet()
        {
            this.m_Name = "projet";
            this.m_batiment_Collection = new COMETH_Data_Batiment_Collection();
            this.m_Generation_Collection = new COMETH_Data_Generation_Collection();
            this.m_PCAD_Collection = new COMETH_Data_PCAD_Collection();
            this.m_PV_install_Collection = new COMETH_Data_PV_install_Collection();
            this.m_Masque_Collection = new COMETH_Data_Masque_Collection();
            this.m_Distribution_Intergroupe_Evacuation_EG_Collection = new COMETH_Data_Distribution_Evacuation_EG_Intergroupe_Collection();
            this.m_Parking_Collection = new COMETH_Data_Parking_Collection();
            // Capacity 0 only sets the initial storage; both lists start empty, not null, and grow
            // as values are added.
            this.m_Ori_Alpha = new List<double>(0);
            this.m_Ori_Beta = new List<double>(0);

        }

        private object mSyncObj = new object();
        private object mStaticSyncObj = new object();

        public string Name_Moteur { get; set; }

        public string Version { get; set; }

        public COMETH_Data_Batiment_Collection Batiment_Collection
        {
            get { return this.m_batiment_Collection; }
            set { this.m_batiment_Collection = value; }
        }

        public COMETH_Data_PV_install_Collection PV_install_Collection
        {
            get { return this.m_PV_install_Collection; }
            set { this.m_PV_install_Collection = value; }
        }

        public COMETH_Data_Masque_Collection Masque_Collection
        {
            get { return this.m_Masque_Collection; }
            set { this.m_Masque_Collection = value; }
        }

        public COMETH_Data_Simu Simu
        {
            get { return this.m_Data_Simu; }
            set { this.m_Data_Simu = value; }
        }

        public COMETH_Data_Distribution_Evacuation_EG_Intergroupe_Collection Distribution_Intergroupe_Evacuation_EG_Collection
        {
            get => this.m_Distribution_Intergroupe_Evacuation_EG_Collection;
            set => this.m_Distribution_Intergroupe_Evacuation_EG_Collection = value;
        }

        public COMETH_Data_Parking_Collection Parking_Collection
        {
            get => this.m_Parking_Collection;
            set => this.m_Parking_Collection = value;
        }

        public List<double> Ori_Alpha
        {
            get => this.m_Ori_Alpha;
            set => this.m_Ori_Alpha = value;
        }

        public List<double> Ori_Beta
        {
            get => this.m_Ori_Beta;
            set => this.m_Ori_Beta = value;
        }

        public COMETH_Data_Generation_Collection Generation_Collection
        {
            get => this.m_Generation_Collection;
            set => this.m_Generation_Collection = value;
        }

        public COMETH_Data_PCAD_Collection PCAD_Collection
        {
            get => this.m_PCAD_Collection;
            set => this.m_PCAD_Collection = value;
        }

        /// <summary>
        /// Same object as Simu, typed as NORBEMEX_Simu; it is null while Simu is unset.
        /// </summary>
        public NORBEMEX_Simu IClimat => this.m_Data_Simu;

        /// <summary>
        /// Returns null rather than an empty enumerator when the building collection is null, so
        /// callers must test the result. Otherwise it copies each building by index into a new
        /// list, and buildings added later do not appear in an enumerator already taken.
        /// </summary>
        public IEnumerator<NORBEMEX_Batiment> IBatiment_iterator
        {
            get
            {
                List<NORBEMEX_Batiment> lst = new List<NORBEMEX_Batiment>();

                if (this.m_batiment_Collection == null)
                {
                    return null;
                }

                for (int i = 0; i < this.m_batiment_Collection.Count; i++)
                {
                    lst.Add(this.m_batiment_Collection[i]);
                }

                return lst.GetEnumerator();
            }
        }

        /// <summary>
        /// Same pattern as IBatiment_iterator over the photovoltaic installations: null when the
        /// collection is null, a fresh copy otherwise.
        /// </summary>
        public IEnumerator<NORBEMEX_PV_install> IPV_install_iterator
        {
            get
            {
                List<NORBEMEX_PV_install> lst = new List<NORBEMEX_PV_install>();

                if (this.m_PV_install_Collection == null)
                {
                    return null;
                }

                for (int i = 0; i < this.m_PV_install_Collection.Count; i++)
                {
                    lst.Add(this.m_PV_install_Collection[i]);
                }

                return lst.GetEnumerator();
            }
        }

        /// <summary>
        /// Same pattern over the masks; each item is already a NORBEMEX_Data_Masque, so nothing is
        /// converted.
        /// </summary>
        public IEnumerator<NORBEMEX_Data_Masque> IMasque_iterator
        {
            get
            {
                List<NORBEMEX_Data_Masque> lst = new List<NORBEMEX_Data_Masque>();

                if (this.m_Masque_Collection == null)
                {
                    return null;
                }

                for (int i = 0; i < this.m_Masque_Collection.Count; i++)
                {
                    lst.Add(this.m_Masque_Collection[i]);
                }

                return lst.GetEnumerator();
            }
        }

        /// <summary>
        /// Copies the generation collection by index into a new list and returns its enumerator.
        /// </summary>
        public IEnumerator<NORBEMEX_Generation> IGeneration_Iterator
        {
            get
            {
                List<NORBEMEX_Generation> lst = new List<NORBEMEX_Generation>();

                if (this.m_batiment_Collection == null)
                {
                    return null;
                }

                for (int i = 0; i < this.m_Generation_Collection.Count; i++)
                {
                    lst.Add(this.m_Generation_Collection[i]);
                }

                return lst.GetEnumerator();
            }
        }

        /// <summary>
        /// Unlike the iterators above, it has no null test and walks the collection with foreach,
        /// so it relies on PCAD_Collection being non-null. The constructor sets it, but the setter
        /// accepts null.
        /// </summary>
        public IEnumerator<NORBEMEX_PCAD> IPCAD_Iterator
        {
            get
            {
                List<NORBEMEX_PCAD> lst = new List<NORBEMEX_PCAD>();

                foreach (NORBEMEX_PCAD comeghPcad in this.m_PCAD_Collection)
                {
                    lst.Add(comeghPcad);
                }

                return lst.GetEnumerator();
            }
        }

        /// <summary>
        /// Same snapshot as IPCAD_Iterator, here over the parkings, with the same reliance on
        /// Parking_Collection being non-null.
        /// </summary>
        public IEnumerator<NORBEMEX_Parking> IParking_Iterator
        {
            get
            {
                List<NORBEMEX_Parking> lst = new List<NORBEMEX_Parking>();

                foreach (NORBEMEX_Parking comethPar in this.m_Parking_Collection)
                {
                    lst.Add(comethPar);
                }

                return lst.GetEnumerator();
            }
        }
    }
}
