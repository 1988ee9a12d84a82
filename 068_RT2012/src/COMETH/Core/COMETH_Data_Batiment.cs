// Brought from 046_RE2020 (Core/COMETH_Data_Batiment.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using System.Collections.Generic;
using RT2012.Extensions.Collections_PlugOut;
using COMETH.Moteur.Bat.Batiment;
using RT2012.Extensions.PlugOut;
using COMETH.Moteur.Bat.Ascenseur;
using RT2012.Extensions.EspaceTampon;

namespace COMETH
{
    /// <summary>
    /// Root input data for one building. It owns the building's lift, escalator, zone, mask,
    /// photovoltaic, buffer-space and automatic mobile-protection collections. It exposes them to
    /// NORBEMEX_Batiment as snapshot enumerators built from those fields.
    /// </summary>
    public class COMETH_Data_Batiment : COMETH_Data_Input_Base, NORBEMEX_Batiment
    {
        private COMETH_Data_Base_Collection<COMETH_Data_Ascenseur> m_Ascenseur_Collection;
        private COMETH_Data_Base_Collection<COMETH_Data_Escalator> m_Escalator_Collection;
        private COMETH_Data_Zone_Collection m_Zone_Collection;
        private COMETH_Data_Photovoltaique_Collection_NORT m_Photovoltaique_Collection_NORT;
        private COMETH_Data_PV_install_Collection m_PV_install_Collection ;
        private COMETH_Data_Masque_Collection m_Masque_Collection;
        private COMETH_Data_Bati_Ori m_Bati_Ori;
        /// <summary>
        /// The constructor does not create this field. The Espace_Tampon_Collection getter creates
        /// it on first read.
        /// </summary>
        private COMETH_Data_Espace_Tampon_Collection m_Espace_Tampon_Collection;
        private Data_Gestion_Auto_PM_Extension_Collection m_Gestion_Auto_PM_Extension_Collection;

        /// <summary>
        /// Eagerly creates the lift, escalator, zone, mask, orientation and PV collections. The
        /// buffer-space and automatic mobile-protection collections are left null and are created
        /// only when their properties are first read.
        /// </summary>
        public COMETH_Data_Batiment()
        {
            m_Name = "batiment";
            m_Ascenseur_Collection = new COMETH_Data_Base_Collection<COMETH_Data_Ascenseur>();
            m_Escalator_Collection= new COMETH_Data_Base_Collection<COMETH_Data_Escalator>();
            m_Zone_Collection = new COMETH_Data_Zone_Collection();
            m_Masque_Collection = new COMETH_Data_Masque_Collection();
            m_Bati_Ori = new COMETH_Data_Bati_Ori();
            m_PV_install_Collection = new COMETH_Data_PV_install_Collection();
        }

        /// <summary>
        /// Get-only, so the lift collection created in the constructor is never replaced. Callers
        /// fill it in place.
        /// </summary>
        public COMETH_Data_Base_Collection<COMETH_Data_Ascenseur> Ascenseur_Collection
        {
            get
            {
                return m_Ascenseur_Collection;
            }
        }

   
        public COMETH_Data_Base_Collection<COMETH_Data_Escalator> Escalator_Collection
        {
            get
            {
                return m_Escalator_Collection;
            }
            set
            {
                m_Escalator_Collection = value;
            }
        }

      
        public COMETH_Data_Zone_Collection Zone_Collection
        {
            get
            {
                return m_Zone_Collection;
            }
            set
            {
                m_Zone_Collection = value;
            }
        }

     
        public COMETH_Data_PV_install_Collection PV_install_Collection
        {
            get
            {
                return m_PV_install_Collection;
            }
            set
            {
                m_PV_install_Collection = value;
            }
        }

       
        public COMETH_Data_Masque_Collection Masque_Collection
        {
            get
            {
                return m_Masque_Collection;
            }
            set
            {
                m_Masque_Collection = value;
            }
        }

        public COMETH_Data_Bati_Ori Bati_Ori
        {
            get
            {
                return m_Bati_Ori;
            }
            set
            {
                m_Bati_Ori = value;
            }
        }

        /// <summary>
        /// The getter creates an empty collection when the field is null, so it never returns null.
        /// The setter ignores null and keeps the current collection, which means this property
        /// cannot be cleared by assignment.
        /// </summary>
        public COMETH_Data_Espace_Tampon_Collection Espace_Tampon_Collection
        {
            get
            {
                if(m_Espace_Tampon_Collection == null)
                {
                    m_Espace_Tampon_Collection= new COMETH_Data_Espace_Tampon_Collection();
                }
                return m_Espace_Tampon_Collection;
            }
            set 
            {
                if(value != null) 
                {
                    m_Espace_Tampon_Collection = value;
                } 
            }
        }

        /// <summary>
        /// Created lazily like Espace_Tampon_Collection, but this setter accepts null. After a null
        /// assignment, the next read replaces it with a new empty collection.
        /// </summary>
        public Data_Gestion_Auto_PM_Extension_Collection Gestion_Auto_PM_Extension_Collection
        {
            get
            {
                if (m_Gestion_Auto_PM_Extension_Collection == null)
                {
                    m_Gestion_Auto_PM_Extension_Collection = new Data_Gestion_Auto_PM_Extension_Collection();
                }
                return m_Gestion_Auto_PM_Extension_Collection;
            }
            set
            {
                m_Gestion_Auto_PM_Extension_Collection = value;
            }

        }

        /// <summary>
        /// Like the other iterator properties, it copies the collection into a new list on every
        /// read and returns that list's enumerator. Each one returns null instead of an empty
        /// enumerator when its field is null.
        /// </summary>
        public IEnumerator<NORBEMEX_Photovoltaique_NORT> IPhotovoltaique_NORT_iterator
        {
            get
            {
                List<NORBEMEX_Photovoltaique_NORT> l_List = new();
                if (m_Photovoltaique_Collection_NORT == null)
                {
                    return null;
                }

                for (int i = 0; i < m_Photovoltaique_Collection_NORT.Count; i++)
                {
                    l_List.Add(m_Photovoltaique_Collection_NORT[i]);
                }
                return l_List.GetEnumerator();
            }
        }

        /// <summary>
        /// The PV collection is created in the constructor, so this returns null only after
        /// PV_install_Collection has been set to null.
        /// </summary>
        public IEnumerator<NORBEMEX_PV_install> IPV_install_iterator
        {
            get
            {
                List<NORBEMEX_PV_install> l_List = new();
                if (m_PV_install_Collection == null)
                {
                    return null;
                }

                for (int i = 0; i < m_PV_install_Collection.Count; i++)
                {
                    l_List.Add(m_PV_install_Collection[i]);
                }
                return l_List.GetEnumerator();
            }
        }

        public IEnumerator<NORBEMEX_Data_Masque> IMasque_iterator
        {

            get
            {
                List<NORBEMEX_Data_Masque> l_List = new();
                if (m_Masque_Collection == null)
                {
                    return null;
                }

                for (int i = 0; i < m_Masque_Collection.Count; i++)
                {
                    l_List.Add(m_Masque_Collection[i]);
                }
                return l_List.GetEnumerator();
            }
        }

        /// <summary>
        /// Reads the lift field set by the constructor. Because Ascenseur_Collection has no setter,
        /// this never returns null.
        /// </summary>
        public IEnumerator<NORBEMEX_Ascenseur> IAscenseur_iterator
        {
            get
            {
                List<NORBEMEX_Ascenseur> l_List = new();
                if (m_Ascenseur_Collection == null)
                {
                    return null;
                }

                for (int i = 0; i < m_Ascenseur_Collection.Count; i++)
                {
                    l_List.Add(m_Ascenseur_Collection[i]);
                }
                return l_List.GetEnumerator();
            }
        }

        public IEnumerator<NORBEMEX_Escalator> IEscalator_iterator
        {
            get
            {
                List<NORBEMEX_Escalator> l_List = new();
                if (m_Escalator_Collection == null)
                {
                    return null;
                }

                for (int i = 0; i < m_Escalator_Collection.Count; i++)
                {
                    l_List.Add(m_Escalator_Collection[i]);
                }
                return l_List.GetEnumerator();
            }
        }

        /// <summary>
        /// Zones come out in collection index order. An empty zone collection yields an enumerator
        /// with no items, not null.
        /// </summary>
        public IEnumerator<NORBEMEX_Zone> IZone_iterator
        {
            get
            {
                List<NORBEMEX_Zone> l_List = new();
                if (m_Zone_Collection == null)
                {
                    return null;
                }

                for (int i = 0; i < m_Zone_Collection.Count; i++)
                {
                    l_List.Add(m_Zone_Collection[i]);
                }
                return l_List.GetEnumerator();
            }
        }

        /// <summary>
        /// Interface view of the orientation object created in the constructor. It reflects any
        /// later assignment to Bati_Ori.
        /// </summary>
        public NORBEMEX_Bati_Ori IBati_Ori
        {
            get
            {
                return m_Bati_Ori;
            }
        }

        /// <summary>
        /// Checks the field directly, not the lazy property. It returns null until
        /// Espace_Tampon_Collection has been read or given a non-null value; after that it always
        /// returns an enumerator, empty or not.
        /// </summary>
        public IEnumerator<NORBEMEX_Data_Espace_Tampon> IEspace_Tampon_iterator
        {
            get
            {
                List<NORBEMEX_Data_Espace_Tampon> l_List = new();
                if (m_Espace_Tampon_Collection == null)
                {
                    return null;
                }

                for (int i = 0; i < m_Espace_Tampon_Collection.Count; i++)
                {
                    l_List.Add(m_Espace_Tampon_Collection[i]);
                }
                return l_List.GetEnumerator();
            }
        }

        /// <summary>
        /// Same field-level null check as IEspace_Tampon_iterator. It returns null until
        /// Gestion_Auto_PM_Extension_Collection has been read or set to a non-null value. Unlike
        /// the others, it checks for null before allocating the list.
        /// </summary>
        public IEnumerator<IData_Gestion_Auto_Protection_Mobile_Extension> IGestion_Auto_PM_Iterator
        {
            get
            {
                if (m_Gestion_Auto_PM_Extension_Collection == null)
                {
                    return null;
                }
                List<IData_Gestion_Auto_Protection_Mobile_Extension> l_List = new();
                for (int i = 0; i < m_Gestion_Auto_PM_Extension_Collection.Count; i++)
                {
                    l_List.Add(m_Gestion_Auto_PM_Extension_Collection[i]);
                }
                return l_List.GetEnumerator();
            }
        }
    }
}
