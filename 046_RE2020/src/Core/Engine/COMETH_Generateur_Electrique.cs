/*
 * Simulates an electric generator that serves space heating and hot water from one nominal power.
 * Each service call runs the shared capping step and records the supplied energy as electricity
 * consumption for that service in the hour's output. It also adds that energy to the service's
 * supplied total, which the base class sums at the end of the hour.
 */
using System;

namespace RE2020.Core.Engine
{
    internal class COMETH_Generateur_Electrique : COMETH_Generateur, IMoteur_Service_Chauffage, IMoteur_Service_ECS
    {
        // Variables
        protected double m_Pn_Gen;
        /// <summary>
        /// Annual until the constructor copies the configured value.
        /// </summary>
        public E_Id_Saisonnier_ECS Id_Saisonnier_ECS { get; set; } = E_Id_Saisonnier_ECS.Annuel;
        public COMETH_Generateur_Electrique(COMETH_Data_Generateur_Electrique aGenerateur_Electrique, COMETH_Data_Sortie_Generateur aData_Sortie_Generateur, int a_Pos_Gen, int aId_raccord_gnr)
          : base(aGenerateur_Electrique, aData_Sortie_Generateur, a_Pos_Gen, aId_raccord_gnr)
        {
            this.Q_Cef_Ch = new RT_Consommations_Energies();
            this.Q_Cef_Ecs = new RT_Consommations_Energies();
            this.m_Pn_Gen = aGenerateur_Electrique.Pn_Gen;
            this.Id_Saisonnier_ECS = aGenerateur_Electrique.Id_Saisonnier_ECS;

        }
        // Calls
        public double Pn_Gen_Ch { get { return this.m_Pn_Gen; } }
        public double Pn_Gen_Ecs { get { return this.m_Pn_Gen; } }
        public RT_Consommations_Energies Q_Cef_Ch { get; private set; }
        public RT_Consommations_Energies Q_Cef_Ecs { get; private set; }
        /// <summary>
        /// Hides the base virtual property with separate storage, so code holding a
        /// COMETH_Generateur reference reads the base value instead.
        /// </summary>
        public new int IdGnr_ecs_saisonnier { get; set; }
        public double Run_Ch(double aQreq, double aTheta_aval, double aRat_puiDispo)
        {
            this.Run(aQreq);
            // A fresh Q_Cef_Ch per call puts only this run's electricity into the hour's record,
            // and the same holds for Q_Cef_Ecs in Run_Ecs.
            this.Q_Cef_Ch = new RT_Consommations_Energies();
            this.Q_Cef_Ch[E_Id_En_Gen.Electricite] += this.m_Q_fou;
            int Pos_Heure = Cadenceur.T_Simul.Valeur;
            m_Data_Sortie_Generateur.O_Q_Cef[Pos_Heure].Add(E_Fonction_Generateur.Chauffage, Q_Cef_Ch);
            m_Data_Sortie_Generateur.O_Q_fou_Ch[Pos_Heure] += m_Q_fou;
            return m_Q_fou;
        }
        public double Run_Ecs(double aQreq, double aTheta_aval, double aRat_puiDispo)
        {
            this.Run(aQreq);
            this.Q_Cef_Ecs = new RT_Consommations_Energies();
            this.Q_Cef_Ecs[E_Id_En_Gen.Electricite] += this.m_Q_fou;
            int Pos_Heure = Cadenceur.T_Simul.Valeur;
            m_Data_Sortie_Generateur.O_Q_Cef[Pos_Heure].Add(E_Fonction_Generateur.ECS, Q_Cef_Ecs);
            m_Data_Sortie_Generateur.O_Q_fou_Ecs[Pos_Heure] += m_Q_fou;
            return m_Q_fou;
        }

        //Play
        private void Run(double aQreq)
        {
            this.Init_Variables();
            this.m_Q_rest = Math.Max(0, aQreq - this.m_Pn_Gen * this.Data.Rdim);
            this.m_Q_fou = aQreq - this.m_Q_rest;
            this.m_Q_cons = this.m_Q_fou;
            this.m_Phi_vc = 0;
            this.m_Taux_Charge = this.m_Q_fou / this.m_Pmax;
            this.gk = 0;
            this.m_Qprelec = 0;
            this.Calcul_Final_Donnees_Sortie(aQreq);
        }
    }
}
