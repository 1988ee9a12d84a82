/*
 * Holds project-wide outputs: the per-time-step inverter power O_Pond; collections of building,
 * inverter, generation, PCAD, grey water exchanger and parking outputs; and climate location data.
 * The constructor sizes O_Pond to the simulation length and creates every collection empty, so
 * callers can add to them at once. The constructor does not set Departement, the two climate zones
 * or Altitude, so they keep their defaults (0 or null) until a caller assigns them.
 */
using System.Collections.Generic;
using RE2020.GARTARADecoration;

namespace RE2020.Core
{
    [RentaRo_Type(Title = "Sortie du Projet", Unit = "sans")]
    class COMETH_Data_Sortie_Projet : COMETH_Data_Objet_Base
    {
        public COMETH_Data_Sortie_Projet()
        {
            // One value per time step, indexed like the other series of the simulation.
            this.O_Pond = new double[Cadenceur.Duree_Simul.Valeur];
            
            // Building outputs use an auto property, while the other collections use explicit
            // backing fields; both forms behave alike for readers.
            this.Data_Sortie_Batiment_Collection = new List<COMETH_Data_Sortie_Batiment>();
            this.m_Data_Sortie_Onduleur_Collection = new List<COMETH_Data_Sortie_Onduleur>();
            this.m_Data_Sortie_Generation_Collection = new List<COMETH_Data_Sortie_Generation>();

            // PCAD outputs use their own collection type rather than a List, created here with its
            // parameterless constructor.
            this.m_Data_Sortie_PCAD_Collection = new COMETH_Data_Sortie_PCAD_Collection();
            this.m_Data_Sortie_Echangeur_EG_Collection = new List<COMETH_Data_Sortie_Echangeur_EG>();

            this.m_Data_Sortie_Parking_Collection = new List<COMETH_Data_Sortie_Parking>();
        }

        [RentaRo_Property(Title = "Puissance électrique délivré par les ondulateurs par le réseau", Unit = "W")]
        public double[] O_Pond { get; set; }

        /// <summary>
        /// Collection des sorties batiments.
        /// </summary>
        public List<COMETH_Data_Sortie_Batiment> Data_Sortie_Batiment_Collection { get; set; }

        /// <summary>
        /// Collection des onduleurs du projet.
        /// </summary>
        private List<COMETH_Data_Sortie_Onduleur> m_Data_Sortie_Onduleur_Collection;
        /// <summary>
        /// The setter replaces the list outright, so code that kept a reference to the old list
        /// will not see later additions.
        /// </summary>
        public List<COMETH_Data_Sortie_Onduleur> Data_Sortie_Onduleur_Collection
        {
            get
            {
                return this.m_Data_Sortie_Onduleur_Collection;
            }
            set
            {
                this.m_Data_Sortie_Onduleur_Collection = value;
            }
        }

        /// <summary>
        /// Collection des générateurs photovoltaiques du projet.
        /// </summary>
        private List<COMETH_Data_Sortie_Generation> m_Data_Sortie_Generation_Collection;
        public List<COMETH_Data_Sortie_Generation> Data_Sortie_Generation_Collection
        {
            get
            {
                return this.m_Data_Sortie_Generation_Collection;
            }
            set
            {
                this.m_Data_Sortie_Generation_Collection = value;
            }
        }

        /// <summary>
        /// Collection des sorties PCAD du projet.
        /// </summary>
        private COMETH_Data_Sortie_PCAD_Collection m_Data_Sortie_PCAD_Collection;
        public COMETH_Data_Sortie_PCAD_Collection Data_Sortie_PCAD_Collection
        {
            get
            {
                return this.m_Data_Sortie_PCAD_Collection;
            }
            set
            {
                this.m_Data_Sortie_PCAD_Collection = value;
            }
        }

        /// <summary>
        /// Both expression-bodied properties read and write the field directly, just like the
        /// longer accessors above.
        /// </summary>
        private List<COMETH_Data_Sortie_Echangeur_EG> m_Data_Sortie_Echangeur_EG_Collection;
        public List<COMETH_Data_Sortie_Echangeur_EG> Data_Sortie_Echangeur_EG_Collection { get => m_Data_Sortie_Echangeur_EG_Collection; set => m_Data_Sortie_Echangeur_EG_Collection = value; }

        private List<COMETH_Data_Sortie_Parking> m_Data_Sortie_Parking_Collection;
        public List<COMETH_Data_Sortie_Parking> Data_Sortie_Parking_Collection { get => m_Data_Sortie_Parking_Collection; set => m_Data_Sortie_Parking_Collection = value; }
        /// <summary>
        /// Département de la zone climatique.
        /// </summary>
        public int Departement { get; set; }

        /// <summary>
        /// Zone climatique d'été.
        /// </summary>
        public string Zone_Climatique_Ete { get; set; }

        /// <summary>
        /// Zone climatique d'hiver.
        /// </summary>
        public string Zone_Climatique_Hiver { get; set; }
        /// <summary>
        /// Altitude du projet.
        /// </summary>
        public double Altitude { get; set; }
    }
}
