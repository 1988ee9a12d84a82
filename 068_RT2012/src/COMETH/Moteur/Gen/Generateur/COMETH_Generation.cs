/*
 * Wraps one generation and its regulation manager, which Transfert_Data builds as either the
 * water-loop class or the plain class, depending on the runtime type of the input regulation. The
 * constructor subscribes to Cadenceur.OnInitialization, and the handler initialises the regulation
 * with the buildings stored by Transfert_Data, so Transfert_Data must run before that event fires.
 * Most properties pass straight through to the regulation and need it set. Each Run lets the
 * regulation compute, spreads its losses over the connected groups by surface ratio through
 * Broadcast_Pertes_Gen_amb, then copies the regulation's Q_Cef_Gen matrix into m_Q_Cep.
 */
using COMETH.Data.Sortie.Gen.Data_Gestion_Regulation_Generation;
using COMETH.Data.Sortie.Gen.Data_Generation;
using COMETH.Moteur.Bat.Batiment;
using COMETH.Moteur.Bat.Groupe;
using COMETH.Moteur.Bat.Zone;
using COMETH.Moteur.Gen.Gestion_Regulation_Generation;
using COMETH.Moteur.Ven.Ventilation_Mecanique;
using RT2012.Extensions;
using System;
using System.Collections.Generic;

namespace COMETH.Moteur.Gen.Generateur
{
    internal class COMETH_Generation : COMETH_Objet
    {
        private COMETH_Gestion_Regulation_Generation m_Gestion_Regulation_Generation;
        private COMETH_Data_Sortie_Generation m_Data_Sortie_Generation;
        private string m_Name;
        private COMETH_Matrice_Consommation m_Q_Cep;
        private Dictionary<int, double> m_Phi_gen_amb; //Dictionnaire contenant les pertes du generateur absorbées par les groupes

        #region Evenements
        /// <summary>
        /// Raised at the end of each Send_Pertes_Aux_Groupes with m_Phi_gen_amb, keyed by group id.
        /// The same dictionary instance is passed on every call.
        /// </summary>
        internal event Broadcast_Pertes Broadcast_Pertes_Gen_amb;
        #endregion

        #region Propriétés
        public COMETH_Data_Sortie_Generation Data_Sortie_Generation
        {
            get { return m_Data_Sortie_Generation; }
            set { m_Data_Sortie_Generation = value; }
        }

        public string Name
        {
            get { return m_Name; }
        }

        /// <summary>
        /// Liste des id de groupes connectés a une generation ch
        /// </summary>
        public List<int> List_Gr
        {
            get { return m_Gestion_Regulation_Generation.List_Gr; }
            set { m_Gestion_Regulation_Generation.List_Gr = value; }
        }
        public COMETH_Matrice_Consommation Q_Cef
        {
            get { return m_Gestion_Regulation_Generation.Q_Cef_Gen; }
        }
        public COMETH_Matrice_Consommation Q_Cep
        {
            get { return m_Q_Cep; }
        }
        public Dictionary<int, COMETH_Matrice_Consommation> Q_Cef_gr
        {
            get { return m_Gestion_Regulation_Generation.Q_Cef_gr; }
        }
        public Dictionary<int, COMETH_Matrice_Consommation> Q_Cep_gr
        {
            get { return m_Gestion_Regulation_Generation.Q_Cep_gr; }
        }
        public IMoteur_Distribution_Rafraichissement_Direct Dist_Raf_Direct
        {
            get 
            { 
                return Gestion_Regulation_Generation.Dist_Raf_Direct; 
            }
            set 
            {
                Gestion_Regulation_Generation.Dist_Raf_Direct = value;
            }
        }
        public COMETH_Gestion_Regulation_Generation Gestion_Regulation_Generation
        {
            get { return m_Gestion_Regulation_Generation; }
            set { m_Gestion_Regulation_Generation = value; }
        }

        #endregion

        public COMETH_Generation(NORBEMEX_Generation aGeneration, COMETH_Data_Sortie_Generation aData_Sortie_Generation)
        {
            Copy(aGeneration);
            m_Q_Cep = new COMETH_Matrice_Consommation();
            // Reused every hour; Send_Pertes_Aux_Groupes overwrites the entries of the listed
            // groups rather than clearing the dictionary.
            m_Phi_gen_amb = new Dictionary<int, double>(0);

            // The handler reads m_Gestion_Regulation_Generation and m_Batiment_Collection, and
            // both are set only in Transfert_Data.
            Cadenceur.OnInitialization += new EventHandler(COMETH_Generation_OnInitialization);
            m_Data_Sortie_Generation = aData_Sortie_Generation;
        }


        private void Copy(NORBEMEX_Generation aGeneration)
        {
            Index = aGeneration.Index;
            m_Name = aGeneration.Name;
        }

        // The project's buildings, kept from Transfert_Data for the regulation's initialisation (cooling networks).
        private COMETH_Batiment_Collection m_Batiment_Collection;

        void COMETH_Generation_OnInitialization(object sender, System.EventArgs e)
        {
            m_Gestion_Regulation_Generation.Init(m_Batiment_Collection);
        }

        //copie des donnée de manière derivées en objet moteur pour écriture du fichier sortie xml
        public void Transfert_Data(NORBEMEX_Generation aCOMETH_Generation, COMETH_Ventilation_Mecanique_Collection aVentilation_Mecanique_Projet_Collection, COMETH_Batiment_Collection aCOMETH_BatimentCollection)
        {
            // Kept for the initialisation handler; the regulation is not initialised here.
            m_Batiment_Collection = aCOMETH_BatimentCollection;
            // The output record takes the input regulation's index and is attached to this
            // generation's output before the regulation is built around it.
            COMETH_Data_Sortie_Gestion_Regulation_Generation lData_Sortie_Gestion_Regulation_Generation = new COMETH_Data_Sortie_Gestion_Regulation_Generation();
            lData_Sortie_Gestion_Regulation_Generation.Index = aCOMETH_Generation.IGestion_Regulation_Generation.Index;
            m_Data_Sortie_Generation.Data_Sortie_Gestion_Regulation_Generation = lData_Sortie_Gestion_Regulation_Generation;

            // A water-loop input gets the water-loop regulation; every other input type gets the
            // base class.
            if (aCOMETH_Generation.IGestion_Regulation_Generation is NORBEMEX_Gestion_Regulation_Boucle_Eau)
                m_Gestion_Regulation_Generation = new COMETH_Gestion_Regulation_Boucle_Eau(aCOMETH_Generation.IGestion_Regulation_Generation, lData_Sortie_Gestion_Regulation_Generation, Index);
            else
                m_Gestion_Regulation_Generation = new COMETH_Gestion_Regulation_Generation(aCOMETH_Generation.IGestion_Regulation_Generation, lData_Sortie_Gestion_Regulation_Generation, Index);
            // Runs before the direct cooling block below, which reads the regulation's
            // Source_Amont_Collection.
            m_Gestion_Regulation_Generation.Transfert_Data(aCOMETH_Generation.IGestion_Regulation_Generation, aVentilation_Mecanique_Projet_Collection);

            // The whole block is skipped when the generation has no direct cooling distribution.
            if (aCOMETH_Generation.Dist_Raf_Direct != null)
            {
                Dist_Raf_Direct = ExtensionsManager.AjouteDistributionRafraichissementDirectAuMoteur(aCOMETH_Generation.Dist_Raf_Direct as IData_Distribution_Rafraichissement_Direct_Extension);
            
                // Each upstream source whose Index equals the distribution's Id_Source_Amont gets
                // an interaction that wraps the distribution, added to its connected generators.
                // When no source matches, none is linked.
                foreach (IMoteur_Source_Amont aSource_Amont in Gestion_Regulation_Generation.Source_Amont_Collection)
                {
                    if (Dist_Raf_Direct.Data.Id_Source_Amont == aSource_Amont.Index)
                    {
                        COMETH_Interaction_Source_Amont lInteraction_Source_Amont = new COMETH_Interaction_Source_Amont(Dist_Raf_Direct);
                        aSource_Amont.Generateurs_Thermodynamiques_connectes.Add(lInteraction_Source_Amont);
                    }
                }

                // Walks every group of every zone of every building. It attaches the direct
                // cooling emission of each non-virtual-hall group whose Id_dist equals the
                // distribution's Index.
                foreach (COMETH_Batiment aCOMETH_Batiment in aCOMETH_BatimentCollection)
                {
                    foreach (COMETH_Zone aCOMETH_Zone in aCOMETH_Batiment.Zone_Collection)
                    {
                        foreach (COMETH_Groupe aCOMETH_Groupe in aCOMETH_Zone.Groupe_Collection)
                        {
                            if (!aCOMETH_Groupe.Is_Hall_Virtuel && aCOMETH_Groupe.Em_Raf_Direct != null)
                            {
                                if (aCOMETH_Groupe.Em_Raf_Direct.Data.Id_dist == Dist_Raf_Direct.Data.Index)
                                {
                                    Dist_Raf_Direct.Emissions.Add(aCOMETH_Groupe.Em_Raf_Direct);
                                }
                            }
                        }
                    }
                }
            }
        }


        public void Run()
        {
            // The regulation runs first because the loss split and the matrix copy below read its
            // results.
            m_Gestion_Regulation_Generation.Run();
            Send_Pertes_Aux_Groupes();

            //La matrice ne peut pas être passé mais seulement coppier
            //cause: le resultat peut etre une combi de plusieurs gens
            m_Gestion_Regulation_Generation.Q_Cef_Gen.CopyToCep(m_Q_Cep);


        }

        /// <summary>
        /// Works in two passes: first it zeroes each listed group's entry, then it adds that
        /// group's share, Rat_Surf_Gen times Phi_Vc_Tot. Example: ratio 0.25 and Phi_Vc_Tot 400
        /// give 100 for that group. A group id listed twice receives its share twice.
        /// </summary>
        private void Send_Pertes_Aux_Groupes()
        {
            foreach (int Id_Gr in m_Gestion_Regulation_Generation.List_Gr)
            {
                m_Phi_gen_amb[Id_Gr] = 0.0;
            }

            foreach (int Id_Gr in m_Gestion_Regulation_Generation.List_Gr)
            {
                double lRat_surf = m_Gestion_Regulation_Generation.Rat_Surf_Gen[Id_Gr];

                m_Phi_gen_amb[Id_Gr] += lRat_surf * m_Gestion_Regulation_Generation.Phi_Vc_Tot;
            }

            // Nothing is raised when no handler is subscribed.
            if (Broadcast_Pertes_Gen_amb != null)
                Broadcast_Pertes_Gen_amb(m_Phi_gen_amb);
        }

        #region Evenements

        public void SetThetaCW(object sender, double aTheta)
        {
        }
        #endregion

        /// <summary>
        /// Receives the group-id-to-loss dictionary built by Send_Pertes_Aux_Groupes.
        /// </summary>
        internal delegate void Broadcast_Pertes(Dictionary<int, double> aQreq);
    }
}
