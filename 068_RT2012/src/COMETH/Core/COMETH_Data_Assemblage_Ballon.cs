// Brought from 046_RE2020 (Core/COMETH_Data_Assemblage_Ballon.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using System.Collections;
using System.Collections.Generic;
using System.Xml.Serialization;
using RT2012.Extensions.Production_Stockage;

namespace COMETH
{
    /// <summary>
    /// Holds the data of one tank assembly. It contains the storage tanks, the tank thermostat
    /// regulation entries, the exchanger–generator–tank assemblies, one heating-loop regulation
    /// object and two DHW exchangers. Its contents are published both as typed properties and as
    /// interface-typed enumerators.
    /// </summary>
    public class COMETH_Data_Assemblage_Ballon : COMETH_Data_Generateur, NORBEMEX_Data_Assemblage_Ballon, NORBEMEX_Assemblage_Ballon
    {
        /// <summary>
        /// The collections are typed by NORBEMEX interfaces, so any implementation of those
        /// interfaces can be stored in them.
        /// </summary>
        private COMETH_Data_Base_Collection<NORBEMEX_Data_Ballon_Stockage> m_Ballon_Stockage_Collection;
        private COMETH_Data_Base_Collection<NORBEMEX_Gestion_Regulation_Thermostat_Ballon>
            m_Gestion_Regulation_Thermostat_Ballon_Collection;
        /// <summary>
        /// This field is declared as a List, yet the constructor and the DTO setter assign a
        /// COMETH_Data_Base_Collection to it. That only compiles if COMETH_Data_Base_Collection of
        /// the same element type converts to List.
        /// </summary>
        private List<NORBEMEX_Data_Assemblage_Echangeur_Generateur_Ballon>
            m_Assemblage_Echangeur_Generateur_Ballon_Collection;
        private COMETH_Data_Gestion_Regulation_Boucle_Chauffage_pour_SSC
            m_Gestion_Regulation_Boucle_Chauffage_pour_SSC;
        /// <summary>
        /// The two DHW exchangers are never created by the constructor. They stay null until their
        /// setters are called.
        /// </summary>
        private COMETH_Data_Echangeur_Externe m_Data_Echangeur_Externe_ECS;
        private COMETH_Data_Echangeur_Interne m_Data_Echangeur_Interne_ECS;

        #region Accesseurs
        /// <summary>
        /// These five counters and the factor are plain auto-properties with no validation. They
        /// start at 0 and keep whatever value they are given.
        /// </summary>
        public int nb_assembl { get; set; }
        public int Nb_Source { get; set; }
        public double f_aux { get; set; }
        public int zp_ecs { get; set; }
        public int zinj_ecs { get; set; }
        public COMETH_Data_Base_Collection<NORBEMEX_Data_Ballon_Stockage>
            Ballon_Stockage_Collection
        {
            get { return m_Ballon_Stockage_Collection; }
            set { m_Ballon_Stockage_Collection = value; }
        }
        public COMETH_Data_Base_Collection<NORBEMEX_Gestion_Regulation_Thermostat_Ballon> 
            Gestion_Regulation_Thermostat_Ballon_Collection {
            get { return m_Gestion_Regulation_Thermostat_Ballon_Collection; }
            set { m_Gestion_Regulation_Thermostat_Ballon_Collection = value; }
        }
        public List<NORBEMEX_Data_Assemblage_Echangeur_Generateur_Ballon>
            Assemblage_Echangeur_Generateur_Ballon_Collection
        {
            get { return m_Assemblage_Echangeur_Generateur_Ballon_Collection; }
            set { m_Assemblage_Echangeur_Generateur_Ballon_Collection = value; }
        }
        /// <summary>
        /// Exposes the same field as Assemblage_Echangeur_Generateur_Ballon_Collection, but as a
        /// COMETH_Data_Base_Collection type.
        /// </summary>
        public COMETH_Data_Base_Collection<NORBEMEX_Data_Assemblage_Echangeur_Generateur_Ballon>
            Assemblage_Echangeur_Generateur_Ballon_Collection_DTO
        {
            // Builds a new collection object from the current list on every read, so two reads
            // return two distinct objects.
            get
            { 
                COMETH_Data_Base_Collection<NORBEMEX_Data_Assemblage_Echangeur_Generateur_Ballon> oOutput
                    = new COMETH_Data_Base_Collection<NORBEMEX_Data_Assemblage_Echangeur_Generateur_Ballon>(m_Assemblage_Echangeur_Generateur_Ballon_Collection);
                return oOutput;
            }
            // Stores the given collection itself in the list field. The list property above then
            // returns that same object.
            set
            {
                m_Assemblage_Echangeur_Generateur_Ballon_Collection = value;
            }
        }
        public COMETH_Data_Gestion_Regulation_Boucle_Chauffage_pour_SSC 
            Gestion_Regulation_Boucle_Chauffage_pour_SSC 
        {
            get { return m_Gestion_Regulation_Boucle_Chauffage_pour_SSC; } 
            set { m_Gestion_Regulation_Boucle_Chauffage_pour_SSC = value; }
        }

        public COMETH_Data_Echangeur_Externe Data_Echangeur_Externe_ECS
        {
            get { return m_Data_Echangeur_Externe_ECS; }
            set { m_Data_Echangeur_Externe_ECS = value; }
        }

        public COMETH_Data_Echangeur_Interne Data_Echangeur_Interne_ECS
        {
            get { return m_Data_Echangeur_Interne_ECS; }
            set { m_Data_Echangeur_Interne_ECS = value; }
        }
        #endregion
        // Accesseurs vers les interfaces

        public IEnumerator<NORBEMEX_Data_Ballon_Stockage> IBallon_Stockage_iterator
        {
            // Each read copies the current tanks into a fresh List and returns that List's
            // enumerator. Adding or removing tanks afterwards does not change an enumerator
            // already obtained, and a null collection yields an empty enumerator rather than an
            // exception.
            get
            {
                List<NORBEMEX_Data_Ballon_Stockage> oOutput = new List<NORBEMEX_Data_Ballon_Stockage>();
                if (m_Ballon_Stockage_Collection != null)
                {
                    for (int i = 0; i < m_Ballon_Stockage_Collection.Count; i++)
                    {
                        oOutput.Add(m_Ballon_Stockage_Collection[i]);
                    }
                }
                return oOutput.GetEnumerator();
            }
        }

        public IEnumerator<NORBEMEX_Gestion_Regulation_Thermostat_Ballon>
            IGestion_Regulation_Thermostat_Ballon_iterator
        {
            // Uses the same snapshot pattern as the tank iterator: a new list on each read, and
            // empty when the thermostat collection is null.
            get
            {
                List<NORBEMEX_Gestion_Regulation_Thermostat_Ballon> oOutput
                    = new List<NORBEMEX_Gestion_Regulation_Thermostat_Ballon>();
                if (m_Gestion_Regulation_Thermostat_Ballon_Collection != null)
                {
                    for (int i = 0; i < m_Gestion_Regulation_Thermostat_Ballon_Collection.Count; i++)
                    {
                        oOutput.Add(m_Gestion_Regulation_Thermostat_Ballon_Collection[i]);
                    }
                }
                return oOutput.GetEnumerator();
            }
        }

        public IEnumerator<NORBEMEX_Data_Assemblage_Echangeur_Generateur_Ballon>
            IAssemblage_Echangeur_Generateur_Ballon_Iterateur
        {
            // Uses the same snapshot pattern over the exchanger–generator–tank list. For example,
            // a list of 2 entries yields 2 items, after which MoveNext returns false.
            get
            {
                List<NORBEMEX_Data_Assemblage_Echangeur_Generateur_Ballon> oOutput
                    = new List<NORBEMEX_Data_Assemblage_Echangeur_Generateur_Ballon>();
                if (m_Assemblage_Echangeur_Generateur_Ballon_Collection != null)
                {
                    for (int i = 0; i < m_Assemblage_Echangeur_Generateur_Ballon_Collection.Count; i++)
                    {
                        oOutput.Add(m_Assemblage_Echangeur_Generateur_Ballon_Collection[i]);
                    }
                }
                return oOutput.GetEnumerator();
            }
        }

        public NORBEMEX_Gestion_Regulation_Boucle_Chauffage_pour_SSC
            IGestion_Regulation_Boucle_Chauffage_pour_SSC
        {
            // Returns the same object as the concrete-typed property, only viewed through its
            // interface. That is the instance the constructor created, unless the setter has
            // replaced it.
            get
            {
                return m_Gestion_Regulation_Boucle_Chauffage_pour_SSC;
            }
        }




        /// <summary>
        /// The base constructor runs first, and then the name is overwritten. Three empty
        /// collections and one regulation object are created, so callers can add entries at once.
        /// The two DHW exchangers are left null.
        /// </summary>
        public COMETH_Data_Assemblage_Ballon() : base()
        {
            m_Name = "Assemblage_Ballon";
            m_Ballon_Stockage_Collection = new COMETH_Data_Base_Collection<NORBEMEX_Data_Ballon_Stockage>();
            m_Assemblage_Echangeur_Generateur_Ballon_Collection
                = new COMETH_Data_Base_Collection<NORBEMEX_Data_Assemblage_Echangeur_Generateur_Ballon>();
            m_Gestion_Regulation_Thermostat_Ballon_Collection
                = new COMETH_Data_Base_Collection< NORBEMEX_Gestion_Regulation_Thermostat_Ballon>();
            m_Gestion_Regulation_Boucle_Chauffage_pour_SSC = new
                COMETH_Data_Gestion_Regulation_Boucle_Chauffage_pour_SSC();
        }

    }
}
