/*
 * Wraps one generation from the input model. It copies the generation's index and name, then
 * builds a regulation-management object for it in Transfert_Data: the water-loop variant or the
 * general one. It also links an optional direct cooling distribution to its upstream sources and
 * to the group emissions it feeds. Most properties read through that management object, so they
 * only work once Transfert_Data has run. On the scheduler's initialization event the management
 * object is initialized with the building collection. Each Run steps that object and then
 * broadcasts per-group ambient losses to subscribers.
 */
using System;
using System.Collections.Generic;

namespace RE2020.Core.Engine
{
    internal class COMETH_Generation : COMETH_Objet
    {
        private COMETH_Gestion_Regulation_Generation m_Gestion_Regulation_Generation;
        private COMETH_Data_Sortie_Generation m_Data_Sortie_Generation;
        private string m_Name;
        /// <summary>
        /// Per-group losses keyed by group index; the same dictionary instance is refilled and
        /// passed to subscribers on every Run.
        /// </summary>
        private Dictionary<int, double> m_Phi_gen_amb;

        public COMETH_Projet ParentProjet;
        public COMETH_Batiment_Collection cometh_batiment_collection;

        /// <summary>
        /// Raised from Send_Pertes_Aux_Groupes with the loss dictionary; nothing is raised while
        /// there are no subscribers.
        /// </summary>
        internal event Broadcast_Pertes Broadcast_Pertes_Gen_amb; 

        public COMETH_Generation(NORBEMEX_Generation aGeneration, COMETH_Data_Sortie_Generation aData_Sortie_Generation, COMETH_Projet projet)
        {
            ParentProjet = projet;
            m_Phi_gen_amb = new Dictionary<int, double>(0);
            Copy(aGeneration);
            // The handler reads m_Gestion_Regulation_Generation and cometh_batiment_collection,
            // both set in Transfert_Data, so Transfert_Data must run before the scheduler fires
            // initialization.
            Cadenceur.OnInitialization += COMETH_Generation_OnInitialization;
            m_Data_Sortie_Generation = aData_Sortie_Generation;
        }

        public COMETH_Data_Sortie_Generation Data_Sortie_Generation
        {
            get { return m_Data_Sortie_Generation; }
            set { m_Data_Sortie_Generation = value; }
        }

        public string Name
        {
            get { return m_Name; }
        }

        public List<int> List_Gr
        {
            // List_Gr, Q_Cef and Q_Cef_gr read through the management object, which stays null
            // until Transfert_Data creates it, so reading them earlier throws a
            // NullReferenceException.
            get { return m_Gestion_Regulation_Generation.List_Gr; }
            set { m_Gestion_Regulation_Generation.List_Gr = value; }
        }

        public COMETH_Matrice_Consommation Q_Cef
        {
            get { return m_Gestion_Regulation_Generation.Q_Cef_Gen; }
        }

        public Dictionary <int, COMETH_Matrice_Consommation> Q_Cef_gr
        {
            get {return m_Gestion_Regulation_Generation.Q_Cef_gr ;}
        }

        public IMoteur_Distribution_Rafraichissement_Direct Dist_Raf_Direct
        {
            get { return Gestion_Regulation_Generation.Dist_Raf_Direct; }
            set { Gestion_Regulation_Generation.Dist_Raf_Direct = value; }
        }

        public COMETH_Gestion_Regulation_Generation Gestion_Regulation_Generation
        {
            get { return m_Gestion_Regulation_Generation; }
            set { m_Gestion_Regulation_Generation = value; }
        }

        private void Copy(NORBEMEX_Generation aGeneration)
        {
            // The source index is kept in gh, which is later passed to the management object's
            // constructor; the name is what the Name property returns.
            gh = aGeneration.Index;
            m_Name = aGeneration.Name;
        }

        void COMETH_Generation_OnInitialization(object sender, EventArgs e)
        {
            m_Gestion_Regulation_Generation.Init(cometh_batiment_collection);
        }

        public void Transfert_Data(NORBEMEX_Generation aCOMETH_Generation, COMETH_Ventilation_Mecanique_Collection aVentilation_Mecanique_Projet_Collection, COMETH_Batiment_Collection aCOMETH_BatimentCollection)
        {
            cometh_batiment_collection = aCOMETH_BatimentCollection;
            // A fresh output record gets the source management index and is attached to this
            // generation's output data before the management object is built, so the object
            // receives the record the output tree already holds.
            COMETH_Data_Sortie_Gestion_Regulation_Generation data_sortie_Gestion_Regulation_Generation = new COMETH_Data_Sortie_Gestion_Regulation_Generation();
            data_sortie_Gestion_Regulation_Generation.Index = aCOMETH_Generation.IGestion_Regulation_Generation.Index;
            m_Data_Sortie_Generation.Data_Sortie_Gestion_Regulation_Generation = data_sortie_Gestion_Regulation_Generation;

            // Water-loop management input gets COMETH_Gestion_Regulation_Boucle_Eau; any other
            // input falls back to the general class, which alone also receives the parent project.
            if(aCOMETH_Generation.IGestion_Regulation_Generation is NORBEMEX_Gestion_Regulation_Boucle_Eau)
            {
                m_Gestion_Regulation_Generation = new COMETH_Gestion_Regulation_Boucle_Eau(aCOMETH_Generation.IGestion_Regulation_Generation, data_sortie_Gestion_Regulation_Generation, gh);
            }

            else
            {
                m_Gestion_Regulation_Generation = new COMETH_Gestion_Regulation_Generation(aCOMETH_Generation.IGestion_Regulation_Generation, data_sortie_Gestion_Regulation_Generation, gh, ParentProjet);
            }

            // Runs before the source loop below, which reads
            // Gestion_Regulation_Generation.Source_Amont_Collection from the object just created.
            m_Gestion_Regulation_Generation.Transfert_Data(aCOMETH_Generation.IGestion_Regulation_Generation, aVentilation_Mecanique_Projet_Collection);
            // Création du moteur de distribution
            if (aCOMETH_Generation.Dist_Raf_Direct != null)
            {
                // Stored through the Dist_Raf_Direct property, which writes it onto the new
                // management object rather than onto a field of this class.
                Dist_Raf_Direct = ExtensionsManager.AjouteDistributionRafraichissementDirectAuMoteur(aCOMETH_Generation.Dist_Raf_Direct as IData_Distribution_Rafraichissement_Direct_Extension);
                // Ajout de l'interaction avec la(es) source(s) amont
                foreach (IMoteur_Source_Amont lSourceAmont in Gestion_Regulation_Generation.Source_Amont_Collection)
                {
                    // Every upstream source whose Index equals the distribution's Id_Source_Amont
                    // gets its own interaction wrapper; if none match, no link is made.
                    if (Dist_Raf_Direct.Data.Id_Source_Amont == lSourceAmont.Index)
                    {
                        COMETH_Interaction_Source_Amont lInteraction = new COMETH_Interaction_Source_Amont(Dist_Raf_Direct);
                        lSourceAmont.Generateurs_Thermodynamiques_connectes.Add(lInteraction);
                    }

                }
                // Ajout de l'interaction avec la(es) émission(s) aval
                foreach (COMETH_Batiment lCOMETH_Batiment in aCOMETH_BatimentCollection)
                {
                    foreach (COMETH_Zone lZone in lCOMETH_Batiment.Zone_Collection)
                    {
                        foreach (COMETH_Groupe lGroupe in lZone.Groupe_Collection)
                        {
                            // Virtual hall groups are skipped; across all buildings and zones, any
                            // other group whose direct cooling emission has an Id_dist equal to
                            // this distribution's Index is appended to its emissions.
                            if (!lGroupe.Is_Hall_Virtuel)
                            {
                                if (lGroupe.Em_Raf_Direct != null && lGroupe.Em_Raf_Direct.Data.Id_dist == Dist_Raf_Direct.Data.Index)
                                {
                                    Dist_Raf_Direct.Emissions.Add(lGroupe.Em_Raf_Direct);
                                }
                            }
                        }
                    }
                }
                
            }
        }

        public void Run()
        {
            // The management step runs first so Phi_Vc_Tot and Rat_Surf_Gen hold this step's
            // values before losses are spread over the groups.
            m_Gestion_Regulation_Generation.Run();
            Send_Pertes_Aux_Groupes();
        }

        private void Send_Pertes_Aux_Groupes()
        {
            // Zeroing first matters because the next loop uses +=; without it losses would pile up
            // from one Run to the next.
            foreach (int lIndex in m_Gestion_Regulation_Generation.List_Gr)
            {
                m_Phi_gen_amb[lIndex] = 0.0d;
            }
            foreach (int lLine in m_Gestion_Regulation_Generation.List_Gr)
            {
                
                // Each group's share is its Rat_Surf_Gen times Phi_Vc_Tot; a ratio of 0.25 with a
                // total of 400 gives 100 for that group.
                double lSurface = m_Gestion_Regulation_Generation.Rat_Surf_Gen[lLine];
                m_Phi_gen_amb[lLine] += lSurface * m_Gestion_Regulation_Generation.Phi_Vc_Tot;
            }
            if (Broadcast_Pertes_Gen_amb != null)
            {
                Broadcast_Pertes_Gen_amb(m_Phi_gen_amb);
            }

        }

        public void SetThetaCW(object sender, double aTheta)
        {
            // Only COMETH_Assemblage_Ballon, COMETH_Ballon_Centralise_PCAD and
            // COMETH_Ballon_Decentralise_PCAD generators yield a generic storage assembly; other
            // generators are left untouched.
            foreach (COMETH_Generateur lCOMETH_Generateur in this.Gestion_Regulation_Generation.Generateur_Collection)
            {
                COMETH_Assemblage_Ballon_Generique lAssemblage_Ballon_Generique = null;
                if (lCOMETH_Generateur is COMETH_Assemblage_Ballon)
                {
                    lAssemblage_Ballon_Generique = ((COMETH_Assemblage_Ballon)lCOMETH_Generateur).Assemblage_Ballon_Generique;
                }
                else if (lCOMETH_Generateur is COMETH_Ballon_Centralise_PCAD)
                {
                    lAssemblage_Ballon_Generique = ((COMETH_Ballon_Centralise_PCAD)lCOMETH_Generateur).Assemblage_Ballon_Generique;
                }
                else if (lCOMETH_Generateur is COMETH_Ballon_Decentralise_PCAD)
                {
                    lAssemblage_Ballon_Generique = ((COMETH_Ballon_Decentralise_PCAD)lCOMETH_Generateur).Assemblage_Ballon_Generique;
                }
                if (lAssemblage_Ballon_Generique != null)
                {
                    // Every generator output record of the assembly is marked as linked to
                    // cold-water preheating, then the assembly itself is flagged and given aTheta.
                    foreach (COMETH_Data_Sortie_Generateur lCOMETH_Data_Sortie_Generateur in lAssemblage_Ballon_Generique.Data_Sortie_Assemblage_Ballon_Generique.Data_Generateur_Ballon_Collection)
                    {
                        lCOMETH_Data_Sortie_Generateur.IsReliePrechauffageCW = true;
                    }
                    lAssemblage_Ballon_Generique.Is_CW_Prechauffee = true;
                    lAssemblage_Ballon_Generique.Theta_CW = aTheta;
                }  
            }
        }

        /// <summary>
        /// Signature of the loss broadcast; the argument maps each group index to its loss value.
        /// </summary>
        internal delegate void Broadcast_Pertes(Dictionary<int, double> aQreq);
    }
}
