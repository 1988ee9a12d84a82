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
            for (int lT_Simul = 0; lT_Simul < this.Cadenceur.Duree_Simul.Valeur; lT_Simul++)
            {
                // The denominator is the total Abat over all buildings. A zero total makes every
                // share NaN or infinite.
                double lTotalA = aProjet.Data_Sortie_Batiment_Collection.Sum(i => i.Abat);

                foreach (COMETH_Data_Sortie_Parking lParking in aProjet.Data_Sortie_Parking_Collection)
                {
                    foreach (COMETH_Data_Sortie_Batiment lBatiment in aProjet.Data_Sortie_Batiment_Collection)
                    {

                        // A building's weight is the summed Az of its zones, compared against the
                        // total Abat.
                        double lAireParking = lBatiment.Data_Sortie_Zone_Collection.Sum(i => i.Az);

                        // Example: parking lighting 100, building zone area 300 and total Abat 600
                        // give 50 to this building.
                        double lPartEcl = lParking.O_Wecl_parking[lT_Simul] * lAireParking / lTotalA;
                        double lPartVent = lParking.O_Wvent_parking[lT_Simul] * lAireParking / lTotalA;

                        lBatiment.O_Wecl_parkings[lT_Simul] += lPartEcl;
                        lBatiment.O_Wvent_parkings[lT_Simul] += lPartVent;

                        
                        foreach (COMETH_Data_Sortie_Zone lZone in lBatiment.Data_Sortie_Zone_Collection)
                        {
                            // Zones share the building part in proportion to Az, so they add up to
                            // it exactly. Example: a zone of 100 out of 300 gets a third of 50.
                            lZone.O_Wecl_parkings[lT_Simul] += lPartEcl * lZone.Az / lAireParking;
                            lZone.O_Wvent_parkings[lT_Simul] += lPartVent * lZone.Az / lAireParking;
                        }
                    }
                }
            }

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
            for (int lT_Simul = 0; lT_Simul < this.Cadenceur.Duree_Simul.Valeur; lT_Simul++)
            {

                foreach (COMETH_Data_Sortie_Batiment lBatiment in aProjet.Data_Sortie_Batiment_Collection)
                {
                    foreach(COMETH_Data_Sortie_Zone lZone in lBatiment.Data_Sortie_Zone_Collection)
                    {
                        // Each group contributes 3 functions × 6 fuels. Building arrays are only
                        // added to, never reset, here.
                        foreach (COMETH_Data_Sortie_Groupe g in lZone.Data_Sortie_Groupe_Collection)
                        {
                            //Aggr  energie
                            lBatiment.O_Cef_ch_gaz[lT_Simul] += g.O_Q_Cef[lT_Simul][E_Fonction_Generateur.Chauffage, E_Id_En_Gen.Gaz];
                            lBatiment.O_Cef_fr_gaz[lT_Simul] += g.O_Q_Cef[lT_Simul][E_Fonction_Generateur.Refroidissement, E_Id_En_Gen.Gaz];
                            lBatiment.O_Cef_ecs_gaz[lT_Simul] += g.O_Q_Cef[lT_Simul][E_Fonction_Generateur.ECS, E_Id_En_Gen.Gaz];

                            lBatiment.O_Cef_ch_fioul[lT_Simul] += g.O_Q_Cef[lT_Simul][E_Fonction_Generateur.Chauffage, E_Id_En_Gen.Fioul];
                            lBatiment.O_Cef_fr_fioul[lT_Simul] += g.O_Q_Cef[lT_Simul][E_Fonction_Generateur.Refroidissement, E_Id_En_Gen.Fioul];
                            lBatiment.O_Cef_ecs_fioul[lT_Simul] += g.O_Q_Cef[lT_Simul][E_Fonction_Generateur.ECS, E_Id_En_Gen.Fioul];

                            lBatiment.O_Cef_ch_charbon[lT_Simul] += g.O_Q_Cef[lT_Simul][E_Fonction_Generateur.Chauffage, E_Id_En_Gen.Charbon];
                            lBatiment.O_Cef_fr_charbon[lT_Simul] += g.O_Q_Cef[lT_Simul][E_Fonction_Generateur.Refroidissement, E_Id_En_Gen.Charbon];
                            lBatiment.O_Cef_ecs_charbon[lT_Simul] += g.O_Q_Cef[lT_Simul][E_Fonction_Generateur.ECS, E_Id_En_Gen.Charbon];


                            lBatiment.O_Cef_ch_bois[lT_Simul] += g.O_Q_Cef[lT_Simul][E_Fonction_Generateur.Chauffage, E_Id_En_Gen.Bois];
                            lBatiment.O_Cef_fr_bois[lT_Simul] += g.O_Q_Cef[lT_Simul][E_Fonction_Generateur.Refroidissement, E_Id_En_Gen.Bois];
                            lBatiment.O_Cef_ecs_bois[lT_Simul] += g.O_Q_Cef[lT_Simul][E_Fonction_Generateur.ECS, E_Id_En_Gen.Bois];


                            lBatiment.O_Cef_ch_electricite[lT_Simul] += g.O_Q_Cef[lT_Simul][E_Fonction_Generateur.Chauffage, E_Id_En_Gen.Electricite];
                            lBatiment.O_Cef_fr_electricite[lT_Simul] += g.O_Q_Cef[lT_Simul][E_Fonction_Generateur.Refroidissement, E_Id_En_Gen.Electricite];
                            lBatiment.O_Cef_ecs_electricite[lT_Simul] += g.O_Q_Cef[lT_Simul][E_Fonction_Generateur.ECS, E_Id_En_Gen.Electricite];

                            lBatiment.O_Cef_ch_reseau[lT_Simul] += g.O_Q_Cef[lT_Simul][E_Fonction_Generateur.Chauffage, E_Id_En_Gen.Reseau_de_fourniture];
                            lBatiment.O_Cef_fr_reseau[lT_Simul] += g.O_Q_Cef[lT_Simul][E_Fonction_Generateur.Refroidissement, E_Id_En_Gen.Reseau_de_fourniture];
                            lBatiment.O_Cef_ecs_reseau[lT_Simul] += g.O_Q_Cef[lT_Simul][E_Fonction_Generateur.ECS, E_Id_En_Gen.Reseau_de_fourniture];

                            lBatiment.O_Phiint_rad[lT_Simul] += g.O_Phiint_rad[lT_Simul];
                            lBatiment.O_Phiint_conv[lT_Simul] += g.O_Phiint_conv[lT_Simul]; 
                        }
                    }
                       
                }
            }
        }
    }
}
