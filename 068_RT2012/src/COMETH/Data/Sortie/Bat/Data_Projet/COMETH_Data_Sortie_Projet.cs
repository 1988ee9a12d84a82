/*
 * Holds the project-level outputs of a simulation run. These are lists of per-building, inverter,
 * generation, parking and PCAD results, site descriptors (department, summer and winter climate
 * zones, altitude) and one hourly array, O_Pond. The constructor creates every collection empty
 * and sizes O_Pond from Cadenceur.Duree_Simul.Valeur, so the simulation duration must be set
 * before a project output is created. Any collection can later be replaced through its setter.
 */
using System.Collections.Generic;
using COMETH.Data.Sortie.Bat.Data_Batiment;
using COMETH.Data.Sortie.Gen.Data_Generation;
using COMETH.Data.Sortie.Pv.Data_Onduleur;
using COMETH.Data.Sortie.Data_Parking;

namespace COMETH.Data.Sortie.Bat.Data_Projet
{
	public class COMETH_Data_Sortie_Projet : COMETH_Data_Objet_Base
	{
		#region Constructeur
        public COMETH_Data_Sortie_Projet()
        {
            // The length is read once, here. If Cadenceur.Duree_Simul changes after construction,
            // O_Pond keeps its old length, and indexing it at a later step beyond that length
            // throws IndexOutOfRangeException.
            O_Pond = new double[Cadenceur.Duree_Simul.Valeur];
            Data_Sortie_Batiment_Collection = new List<COMETH_Data_Sortie_Batiment>();
            m_Data_Sortie_Onduleur_Collection = new List<COMETH_Data_Sortie_Onduleur>();
            m_Data_Sortie_Generation_Collection = new List<COMETH_Data_Sortie_Generation>();
            m_Data_Sortie_PCAD_Collection = new COMETH_Data_Sortie_PCAD_Collection();
            m_Data_Sortie_Parking_Collection = new List<COMETH_Data_Sortie_Parking>();
        }

        #endregion
        

        /// <summary>
        /// Backing field for Data_Sortie_Batiment_Collection; the constructor fills it through the
        /// property rather than directly.
        /// </summary>
        List<COMETH_Data_Sortie_Batiment> m_Data_Sortie_Batiment_Collection;

        public List<COMETH_Data_Sortie_Onduleur> Data_Sortie_Onduleur_Collection
        {
            get { return m_Data_Sortie_Onduleur_Collection; }
            set { m_Data_Sortie_Onduleur_Collection = value; }
        }
        private List<COMETH_Data_Sortie_Onduleur> m_Data_Sortie_Onduleur_Collection;

        public List<COMETH_Data_Sortie_Generation> Data_Sortie_Generation_Collection
        {
            get { return m_Data_Sortie_Generation_Collection; }
            set { m_Data_Sortie_Generation_Collection = value; }
        }
        private List<COMETH_Data_Sortie_Generation> m_Data_Sortie_Generation_Collection;

        public COMETH_Data_Sortie_PCAD_Collection Data_Sortie_PCAD_Collection
        {
            get { return m_Data_Sortie_PCAD_Collection; }
            set { m_Data_Sortie_PCAD_Collection = value; }
        }
        private COMETH_Data_Sortie_PCAD_Collection m_Data_Sortie_PCAD_Collection;

        public List<COMETH_Data_Sortie_Parking> Data_Sortie_Parking_Collection
        {
            get { return m_Data_Sortie_Parking_Collection; }
            set { m_Data_Sortie_Parking_Collection = value; }
        }
        private List<COMETH_Data_Sortie_Parking> m_Data_Sortie_Parking_Collection;

        public List<COMETH_Data_Sortie_Batiment> Data_Sortie_Batiment_Collection
        {
            get { return m_Data_Sortie_Batiment_Collection; }
            set { m_Data_Sortie_Batiment_Collection = value; }
        }

        /// <summary>
        /// Until they are assigned, these descriptors keep the language defaults: 0 for Departement
        /// and Altitude, and null for both climate-zone strings.
        /// </summary>
        public int Departement { get; set; }
        public string Zone_Climatique_Ete { get; set; }
        public string Zone_Climatique_Hiver { get; set; }
        public double Altitude { get; set; }

        [RentaRo.RentaRo_PropertyAttribute(Title = "Puissance électrique délivré par les ondulateurs par le réseau", Unit = "W")]
        public double[] O_Pond { get; set; }
    }
}
