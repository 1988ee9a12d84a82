using System;
using System.Linq;
using COMETH.Data.Entree.Gen.Data_Generateur;
using RT2012.Extensions;
using COMETH.Data.Sortie.Gen.Data_Generateur;
using COMETH.Data.Sortie.Gen;

namespace COMETH.Moteur.Gen.Generateur
{
    /// <summary>
    /// Classe des générateurs électriques
    /// </summary>
    class COMETH_Generateur_Electrique : COMETH_Generateur, IMoteur_Service_Chauffage, IMoteur_Service_ECS
    {
        #region Attributs et propriétés
        /// <summary>
        ///  Puissance nominale du générateur
        /// </summary>
        protected double m_Pn_Gen;

        #endregion
        #region Constructeur

        /// <summary>
        /// Constructeur
        /// </summary>
        /// <param name="aGenerateur_Electrique">Sous bloc definissant le générateur</param>
        public COMETH_Generateur_Electrique(COMETH_Data_Generateur_Electrique aGenerateur_Electrique,
                                         COMETH_Data_Sortie_Generateur aData_Sortie_Generateur, 
                                         int a_Pos_Gen, 
                                         int aId_raccord_gnr) : 
                    base(aGenerateur_Electrique, aData_Sortie_Generateur, a_Pos_Gen, aId_raccord_gnr)
        {
            // Each service keeps its own consumption record, which is reused and cleared on every
            // run.
            this.Q_Cef_Ch  = new RT_Consommations_Energies();
            this.Q_Cef_Ecs = new RT_Consommations_Energies();

            m_Pn_Gen       = aGenerateur_Electrique.Pn_Gen;  
        }

        #endregion

        #region Methode

            #region IMoteur_Service_Chauffage Membres

            public double Pn_Gen_Ch
            {
                get { return m_Pn_Gen; }
            }

            public RT_Consommations_Energies Q_Cef_Ch { get; private set; }

            public double Run_Ch(double aQreq, double aTheta_aval, double aRat_puiDispo)
            {
                // Both consumption records are cleared so that a heating step never carries over
                // energy left from a previous hot-water step on the same generator, and the
                // reverse.
                this.Q_Cef_Ch .Clear();
                this.Q_Cef_Ecs.Clear();

                //On effectue les calculs commun
                Run(aQreq);

                //On ajoute l'energie fournie aux conso
                this.Q_Cef_Ch[RT_Types_Energies.Electricite] += m_Q_fou;

                //On sauvegarde les valeurs pour le bilan par type de service
                int indice_t = Cadenceur.T_Simul.Valeur;
                this.m_Data_Sortie_Generateur.O_Q_Cef[indice_t].Add(E_Fonction_Generateur.Chauffage, this.Q_Cef_Ch);
                this.m_Data_Sortie_Generateur.O_Q_Cep[indice_t].AddToCep(E_Fonction_Generateur.Chauffage, this.Q_Cef_Ch);
                this.m_Data_Sortie_Generateur.O_Q_fou_Ch[indice_t] += m_Q_fou;

                return m_Q_fou;
            }

            #endregion

            #region IMoteur_Service_ECS Membres

            public double Pn_Gen_Ecs
            {
                get { return m_Pn_Gen; }
            }

            public RT_Consommations_Energies Q_Cef_Ecs { get; private set; }

            public double Run_Ecs(double aQreq, double aTheta_aval, double aRat_puiDispo)
            {
                // Cleared on both services for the same reason as in Run_Ch, since one instance
                // can serve heating and hot water.
                this.Q_Cef_Ch .Clear();
                this.Q_Cef_Ecs.Clear();

                //On effectue les calculs commun
                Run(aQreq);

                //On ajoute l'energie fournie aux conso
                this.Q_Cef_Ecs[RT_Types_Energies.Electricite] += m_Q_fou;

                //On sauvegarde les valeurs pour le bilan par type de service
                int indice_t = Cadenceur.T_Simul.Valeur;
                this.m_Data_Sortie_Generateur.O_Q_Cef[indice_t].Add(E_Fonction_Generateur.ECS, this.Q_Cef_Ecs);
                this.m_Data_Sortie_Generateur.O_Q_Cep[indice_t].AddToCep(E_Fonction_Generateur.ECS, this.Q_Cef_Ecs);
                this.m_Data_Sortie_Generateur.O_Q_fou_Ecs[indice_t] += m_Q_fou;

                return m_Q_fou;
            }

            #endregion

            #region Calcul d'un pas de temps

            /// <summary>
            /// Méthode déclenchant le calcul d'un pas de temps pour le générateur électrique
            /// </summary>
            private void Run(double aQreq)
            {
                //Initialisation des variables (requis, énergies fournies, etc)
                Init_Variables();

                //Energie non fournie : dimensionnement
                m_Q_rest  = Math.Max(0, aQreq - m_Pn_Gen * Data.Rdim);
                // Delivered energy is the request capped at Pn_Gen * Rdim, e.g. request 5, Pn_Gen
                // 3, Rdim 1: unserved 2, delivered 3. A request of zero or below gives unserved 0.
                m_Q_fou   = aQreq - m_Q_rest;
                // Electricity used equals heat delivered, so no efficiency loss is applied.
                m_Q_cons  = m_Q_fou;
                m_Phi_vc  = 0; //chauffage électrique transformé en énergie de chauffage
                // Load ratio is taken against m_Pmax rather than m_Pn_Gen * Rdim, so it stays
                // consistent with the other generator types.
                m_Taux_Charge = m_Q_fou / m_Pmax;

                 //Les generateurs chauffage electrique n'ont pas de PRE mais un facteur Gb
                m_Waux_Pro = 0;

                //Pas de PRE
                m_Qprelec = 0;

                // This is called last so the output routine sees the final delivered, consumed and
                // unserved values.
                Calcul_Final_Donnees_Sortie(aQreq);
            }
            #endregion

        #endregion
    }
}
