// Brought from 046_RE2020 (Core/COMETH_Data_Zone.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using COMETH.Moteur.Bat.Groupe;
using COMETH.Data.Entree.Ven.Data_Ventilation_Mecanique;
using COMETH.Data.Entree.Ven.Data_Ventilation_Naturelle_Hybride;
using COMETH.Data.Entree.Ven.Data_Puits_Hydraulique;
using COMETH.Data.Entree.Ven.Data_Puits_Climatique;
namespace COMETH
{
    using System.Collections.Generic;

    /// <summary>
    /// Input data for one zone: its groups, its mechanical and natural/hybrid ventilation
    /// collections and its two puits collections, along with heights, areas, usage and typologie.
    /// NORBEMEX consumers see these collections through enumerator properties. The constructor
    /// creates every collection empty, so a collection is null only if a setter assigns null. Hall
    /// picks a group through Hall_Index, which has no getter and defaults to 0.
    /// </summary>
    public class COMETH_Data_Zone : COMETH_Data_Input_Base, NORBEMEX_Zone, IObjetBase
    {
        private COMETH_Data_Groupe_Collection m_Groupe_Collection;
        private COMETH_Data_Ventilation_Mecanique_Collection m_Ventilation_Mecanique_Collection;
        private COMETH_Data_Ventilation_Naturelle_Hybride_Collection m_Ventilation_Naturelle_Hybride_Collection;

        private COMETH_Data_Puits_Climatique_Collection m_Puits_Climatique_Collection;

        private COMETH_Data_Puits_Hydraulique_Collection m_Puits_Hydraulique_Collection;

        private double m_Hauteur_Zone;
        private double m_Hauteur_Moyenne;

        /// <summary>
        /// Azone reads 60.0, not 0, when nothing has assigned it.
        /// </summary>
        private double m_Azone = 60.0;

        private COMETH.Typologie.Typologie_Base m_Typologie;
        /// <summary>
        /// Write-only from outside; its only reader is the Hall property.
        /// </summary>
        private int m_Hall_Index;

        public COMETH_Data_Zone()
        {
            this.m_Name = "zone_collection";

            this.m_Groupe_Collection = new COMETH_Data_Groupe_Collection();
            this.m_Ventilation_Mecanique_Collection = new COMETH_Data_Ventilation_Mecanique_Collection();
            this.m_Ventilation_Naturelle_Hybride_Collection = new COMETH_Data_Ventilation_Naturelle_Hybride_Collection();
            this.m_Puits_Climatique_Collection = new COMETH_Data_Puits_Climatique_Collection();
            this.m_Puits_Hydraulique_Collection = new COMETH_Data_Puits_Hydraulique_Collection();
        }


        public COMETH_Data_Groupe_Collection Groupe_Collection
        {
            get { return this.m_Groupe_Collection; }
            set { this.m_Groupe_Collection = value; }
        }

        public COMETH_Data_Ventilation_Mecanique_Collection Ventilation_Mecanique_Collection
        {
            get { return this.m_Ventilation_Mecanique_Collection; }
            set { this.m_Ventilation_Mecanique_Collection = value; }
        }

        public COMETH_Data_Ventilation_Naturelle_Hybride_Collection Ventilation_Naturelle_Hybride_Collection
        {
            get { return this.m_Ventilation_Naturelle_Hybride_Collection; }
            set { this.m_Ventilation_Naturelle_Hybride_Collection = value; }
        }

        public COMETH_Data_Puits_Climatique_Collection Puits_Climatique_Collection
        {
            get { return this.m_Puits_Climatique_Collection; }
            set { this.m_Puits_Climatique_Collection = value; }
        }

        public COMETH_Data_Puits_Hydraulique_Collection Puits_Hydraulique_Collection
        {
            get { return this.m_Puits_Hydraulique_Collection; }
            set { this.m_Puits_Hydraulique_Collection = value; }
        }
        public bool Is_Traversant
        {
            get;
            set;
        }

        public double Hauteur_Zone
        {
            get => this.m_Hauteur_Zone;
            set => this.m_Hauteur_Zone = value;
        }
        /// <summary>
        /// Evaluated on every read. Assigning a new Groupe_Collection or Hall_Index changes which
        /// group Hall returns, and the collection must hold an item at that index when Hall is
        /// read.
        /// </summary>
        public NORBEMEX_Groupe Hall => this.m_Groupe_Collection[this.m_Hall_Index];
        public double Af_zone { get; set; }

        public double At_zone { get; set; }

        public double SHON_RT { get; set; }

        public double Azone
        {
            get => this.m_Azone;
            set => this.m_Azone = value;
        }

        public double Hauteur_Moyenne
        {
            get => this.m_Hauteur_Moyenne;
            set => this.m_Hauteur_Moyenne = value;
        }

        public int Hall_Index
        {
            set => this.m_Hall_Index = value;
        }

        public RT_Usage Usage { get; set; }

        public COMETH.Typologie.Typologie_Base Typologie
        {
            get => this.m_Typologie;
            set => this.m_Typologie = value;
        }

        /// <summary>
        /// Copies the current groups into a new list and returns that list's enumerator. Adds or
        /// removes made to the collection afterwards do not reach an enumerator already handed out.
        /// A null collection gives null rather than an empty enumerator.
        /// </summary>
        public IEnumerator<NORBEMEX_Groupe> IGroupe_iterator
        {
            get
            {
                List<NORBEMEX_Groupe> lst = new List<NORBEMEX_Groupe>();

                if (this.m_Groupe_Collection == null)
                {
                    return null;
                }

                for (int i = 0; i < this.m_Groupe_Collection.Count; i++)
                {
                    lst.Add(this.m_Groupe_Collection[i]);
                }

                return lst.GetEnumerator();
            }
        }

        /// <summary>
        /// Same snapshot approach as IGroupe_iterator, including the null return when the
        /// collection is null.
        /// </summary>
        public IEnumerator<NORBEMEX_Data_Ventilation_Mecanique> IVentilation_Mecanique_Iterator
        {
            get
            {

                List<NORBEMEX_Data_Ventilation_Mecanique> lst = new List<NORBEMEX_Data_Ventilation_Mecanique>();

                if (this.m_Ventilation_Mecanique_Collection == null)
                {
                    return null;
                }

                for (int i = 0; i < this.m_Ventilation_Mecanique_Collection.Count; i++)
                {
                    lst.Add(this.m_Ventilation_Mecanique_Collection[i]);
                }

                return lst.GetEnumerator();
            }
        }

        /// <summary>
        /// Same snapshot approach and null return as the two iterators above.
        /// </summary>
        public IEnumerator<NORBEMEX_Ventilation_Naturelle_Hybride> IVentilation_Naturelle_Hybride_Iterator
        {
            get
            {
                List<NORBEMEX_Ventilation_Naturelle_Hybride> lst = new List<NORBEMEX_Ventilation_Naturelle_Hybride>();

                if (this.m_Ventilation_Naturelle_Hybride_Collection == null)
                {
                    return null;
                }

                for (int i = 0; i < this.m_Ventilation_Naturelle_Hybride_Collection.Count; i++)
                {
                    lst.Add(this.m_Ventilation_Naturelle_Hybride_Collection[i]);
                }

                return lst.GetEnumerator();
            }
        }

        /// <summary>
        /// Unlike the three iterators above, a null collection here gives an empty enumerator
        /// rather than null, so callers can iterate it without checking for null.
        /// </summary>
        public IEnumerator<NORBEMEX_Puits_Climatique> IPuits_Climatique_Iterator
        {
            get
            {
                List<NORBEMEX_Puits_Climatique> lst = new List<NORBEMEX_Puits_Climatique>();
                if (this.m_Puits_Climatique_Collection != null)
                {

                    for (int i = 0; i < this.m_Puits_Climatique_Collection.Count; i++)
                    {
                        lst.Add(this.m_Puits_Climatique_Collection[i]);
                    }
                }
                return lst.GetEnumerator();
            }
        }

        /// <summary>
        /// Same empty-on-null behaviour as the climatique iterator. It is typed by the concrete
        /// COMETH_Data_Puits_Hydraulique class instead of a NORBEMEX interface.
        /// </summary>
        public IEnumerator<COMETH_Data_Puits_Hydraulique> IPuits_Hydraulique_Iterator
        {
            get
            {
                List<COMETH_Data_Puits_Hydraulique> lst = new List<COMETH_Data_Puits_Hydraulique>();
                if (this.m_Puits_Hydraulique_Collection != null)
                {

                    for (int i = 0; i < this.m_Puits_Hydraulique_Collection.Count; i++)
                    {
                        lst.Add(this.m_Puits_Hydraulique_Collection[i]);
                    }
                }
                return lst.GetEnumerator();
            }
        }

    }
}
