using System;
using System.Linq;

namespace RE2020.Core
{
    /// <summary>
    /// Computing boiler acting as a DHW generator. It delivers heat within a temperature-dependent
    /// power limit and books zero consumption on the electricity entry, only the auxiliary power
    /// Waux_Pro.
    /// </summary>
    class T5_Valtador_Computing_Chaudiere_Numerique_QB1 : Moteur_Object_Base, IMoteur_Generateur_Extension
    {
        public T5_Valtador_Computing_Chaudiere_Numerique_QB1()
        {
            Q_Cef_Ecs = new RT_Consommations_Energies();
        }

        ~T5_Valtador_Computing_Chaudiere_Numerique_QB1()
        {
            Q_Cef_Ecs = null;
        }

        /// <summary>
        /// Sorties calendrier de la simulation construites automatiquement au lancement de la simulation à partir des sorties du moteur de calcul.
        /// Elles peuvent être accédées pour utilisation en interne du moteur avec var.Valeur (où var correspond au nom de la sortie moteur). 
        /// Le nom des sorties pouvant être accédées depuis les autres calculs de la simulation ou les sorties de la simulation pour les traces est défini via les attributs RT_SortieCalendrier().
        /// </summary>
        [RT_SortieCalendrier(RT_Types_SortiesCalendrier.T_Simul)]
        public ISortieMoteur<int> T_simul { get; set; }


        #region Implémentation IMoteur_Extension
        #region Properties
        private T5_Valtador_Computing_Chaudiere_Numerique_QB1_Data pData { get { return Data as T5_Valtador_Computing_Chaudiere_Numerique_QB1_Data; } }

        public double Phi_Vc_Gen { get { return Phi_vc; } }

        public double Q_fou { get; set; }


        #endregion Properties

        public NORBEMEX_Data_Generateur Data { get; set; }
        public E_Id_En_Gen Id_En_Gen { get { return E_Id_En_Gen.Electricite; } }
        public RT_Types_Fonctionnements_Generateur Id_Fou_Gen { get { return pData.Id_Fou_Gen; } }
        public double Qrest { get; private set; }
        public double Waux_Pro { get; private set; }
        public double Pmax { get; private set; }
        public double Q_cons { get; private set; }
        public double Taux_Charge { get; private set; }

        public RT_Consommations_Energies Q_Cef_Ecs { get; private set; }
        public double Phi_vc { get; private set; }
        public double Phi_Rejet { get { return 0; } }
        public double Qprelec { get { return 0; } }

        //Nouvelles variables pour Run_Gen_Sat_Group_ECS_Collection
        public int IdEcs_Seul { get; set; }
        public double R_fonctecs { get; set; }
        public double Pn_Gen_Ecs { get; set; }

        /// <summary>
        /// Identifiant saisonnier propre au gestionnaire de generateurs individuels du service ECS
        /// </summary>
        public E_Id_Saisonnier_ECS Id_Saisonnier_ECS { get; set; } = E_Id_Saisonnier_ECS.Annuel;
        /// <summary>
        /// Température ambiante utilisée pour le calcul des besoins de chauffage (°C)
        /// Valeur analogue à Teta_air_int de RT, à récupérer pour les moteurs géométriques RE et interfacer avec RE
        /// </summary>
        public double Theta_amb { get; set; }

        public int Id_Parent_Production_Stockage { get; set; }

        public int IdGnr_ecs_saisonnier { get; set; }

        #endregion Implémentation IGenerateur



        #region Methods

        public void Initialise()
        {
            m_Id = pData.Index;
            m_Name = pData.Name;
        }
        public void Termine(object sender, EventArgs e)
        {
        }

        /// <summary>
        /// Run_Ecs only sets Waux_Pro when demand is positive, so this hourly reset is what makes
        /// hours without demand report zero.
        /// </summary>
        public void Init_OnNewHour(object sender, EventArgs e)
        {
            Q_fou = 0;
            Qrest = 0;
            Waux_Pro = 0;
            Taux_Charge = 0;
            Phi_vc = 0;
            Q_Cef_Ecs.Clear();
        }

        public double Run_Ecs(double aQreq, double aTheta_aval, double aRat_puiDispo)
        {
            Pn_Gen_Ecs = 0;
            // Power limit by downstream temperature: Pnom_chaudiere × Rdim × 1000 up to
            // Theta_max_Pmax, then (Alpha_Pfou × θ + Beta_Pfou) × Rdim up to Theta_max, and zero
            // above that.
            if (aTheta_aval <= pData.Theta_max_Pmax)
            {
                Pn_Gen_Ecs = pData.Pnom_chaudiere * pData.Rdim * 1000;
            }
            else if (pData.Theta_max_Pmax < aTheta_aval && aTheta_aval <= pData.Theta_max)
            {
                Pn_Gen_Ecs = (pData.Alpha_Pfou * aTheta_aval + pData.Beta_Pfou) * pData.Rdim;
            }
            else
            {
                Pn_Gen_Ecs = 0;
            }

            // Demand above the limit is passed on as Qrest: 5000 requested against 3000 available
            // gives Q_fou 3000 and Qrest 2000.
            Q_fou = Math.Min(aQreq, Pn_Gen_Ecs * aRat_puiDispo);
            Qrest = aQreq - Q_fou;
            Q_Cef_Ecs[Id_En_Gen] = 0;

            //Pour R_fonctEcs
            if (aQreq > 0)
            {
                // The full Paux_chaudiere is charged for any positive demand, not prorated by
                // load.
                Waux_Pro = pData.Paux_chaudiere;
            }

            return Q_fou;
        }

        #endregion Methods
    }
}
