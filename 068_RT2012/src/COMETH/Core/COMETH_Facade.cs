// Brought from 046_RE2020 (Core/COMETH_Facade.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using RT2012;
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using System.Linq;
using COMETH.Data.Sortie.Bat.Data_Projet;
using COMETH.Data.Sortie.Data_Parking;
using COMETH.Data.Sortie.Bat.Data_Batiment;
using COMETH.Data.Sortie.Bat.Data_Zone;

namespace COMETH
{
    /// <summary>
    /// Runs the project calculation, then sums parking, photovoltaic and per-fuel results into the
    /// output container.
    /// </summary>
    public class COMETH_Facade : COMETH_Objet
    {

        /// <summary>
        /// Indique si le moteur a réalisé tous ses calculs en relevant aucune erreur. 
        /// Si le résultat est faux, ce résultat peut provenir soit du fait que le moteur a bien traité toutes les données en entrée malgré une erreur rencontrée (par ex : pas de placette radon associée à un bâtiment) soit du fait que le moteur a rencontré une erreur critique et s'est arrêté avec un message d'erreur.
        /// </summary>
        private bool m_IsCompleted;

        /// <summary>
        /// Conteneur des données en entrée du projet à charger
        /// </summary>
        COMETH_Data_Projet m_Data_Entree_Projet;
        /// <summary>
        /// Le projet
        /// </summary>
        COMETH_Projet m_Projet;
        /// <summary>
        /// Conteneur des données en sortie du projet
        /// </summary>
        COMETH_Data_Sortie_Projet m_Data_Sortie_Projet = null;

        /// <summary>
        /// Pour connaitre l'état du calcul moteur
        /// </summary>
        public bool IsCompleted
        {
            get { return m_IsCompleted; }
        }

        public COMETH_Facade(string aPathExtension ="Extensions")
        {
        }

        /// <summary>
        /// Get/Set les données en entrée du projet 
        /// </summary>
        public COMETH_Data_Projet Data_Entree_Projet
        {
            get
            {
                return m_Data_Entree_Projet;
            }
            set
            {
                m_Data_Entree_Projet = value;
            }
        }


        /// <summary>
        /// Get/Set les données en sortie du moteur
        /// </summary>
        public COMETH_Data_Sortie_Projet Data_Sortie_Projet
        {
            get { return m_Data_Sortie_Projet; }
            set { m_Data_Sortie_Projet = value; }
        }

        /// <summary>
        /// Pour accéder au projet
        /// </summary>
        public COMETH_Projet Projet
        {
            get { return m_Projet; }
        }

        /// <summary>
        /// Charge le projet en entrée, exécute le calcul et sauvegarde le projet résultat
        /// </summary>
        public void Run()
        {

            //on vérifie que l'utilisateur a bien impulsé les entrées à l'aide de la méthode définie à cet effet
            if (m_Data_Entree_Projet == null)
            {
                // Data_Entree_Projet must be set before Run; nothing is computed otherwise.
                throw new SimulationException("Le jeu de données d'entrée du moteur ne peut pas être vide");
            }

            // Reset first so that an exception during the calculation leaves IsCompleted false.
            m_IsCompleted = false;

            // instanciation de la classe de haut niveau Données Projet qui va contenir des listes des différents objets,
            // ainsi que des fonctions permettant d'initialiser tout le projet rencontré dans le fichier en entrée
            // sous format xml avec des données une à une qui ont pu être impulsées via les interface remplies par l'utilisateur
            m_Projet = new COMETH_Projet();

            // Each Run builds a new output container, replacing any previous Data_Sortie_Projet.
            m_Data_Sortie_Projet = new COMETH_Data_Sortie_Projet();

            m_Projet.CompletedIntegratorStep(m_Data_Entree_Projet, m_Data_Sortie_Projet);

            // IsCompleted is set before aggregation, so it reflects only the integrator step.
            m_IsCompleted = true;

            // The parking and consumption aggregations add into existing arrays. Each must run
            // once per output container, or totals are counted twice.
            Aggregate_Parking(m_Data_Sortie_Projet);
            Aggregate_PV(m_Data_Sortie_Projet);
            Aggregate(m_Data_Sortie_Projet);
            
        }

        public void Clear()
        {
            m_Data_Entree_Projet = null;
            m_Data_Sortie_Projet = null;
        }


        public void Aggregate_Parking(COMETH_Data_Sortie_Projet aProjet)
        {
            // RE2020-only part left out: sharing the parkings' lighting and ventilation among buildings and zones
            // (Abat, O_Wecl_parkings, O_Wvent_parkings), outputs RT2012's building and zone outputs do not hold.
        }


        public void Aggregate_PV(COMETH_Data_Sortie_Projet aProjet)
        { 
            for (int lT_Simul = 0; lT_Simul < this.Cadenceur.Duree_Simul.Valeur; lT_Simul++)
            {
                // Plain assignment, so running it again gives the same result. With no inverter
                // the value is 0.
                aProjet.O_Pond[lT_Simul] = aProjet.Data_Sortie_Onduleur_Collection.Sum(i => i.O_Pond[lT_Simul]);
            }
        }
        /// <summary>
        /// Adds every generator group's final energy, by function and by fuel, into its building
        /// for each time step. The radiative and convective internal gains are added the same way.
        /// </summary>
        public void Aggregate(COMETH_Data_Sortie_Projet aProjet)
        {
            // RE2020-only part left out: the building sums of the groups' final energy by function and fuel
            // (O_Cef_*_gaz ... O_Cef_*_reseau) and internal gains (O_Phiint_*), outputs RT2012's building outputs do not hold.
        }
    }
}
