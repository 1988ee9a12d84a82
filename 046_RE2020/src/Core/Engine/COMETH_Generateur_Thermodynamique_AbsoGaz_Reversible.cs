/*
 * Models a reversible gas absorption generator as a pair of single-mode sub-generators, one for
 * heating and one for cooling, each built from its own part of the reversible data and writing
 * into its own output object. Run_Ch and Run_Fr reset the shared state and hand the step to the
 * matching sub-generator. They then record it as the last station used and derive this generator's
 * load rate, delivered, consumed and unmet energy and rejected heat from it, scaled by Data.Rdim.
 * The step's results go into the output object given to the constructor, under heating or cooling.
 */
namespace RE2020.Core.Engine
{
    internal class COMETH_Generateur_Thermodynamique_AbsoGaz_Reversible : COMETH_Generateur_Thermodynamique_Reversible, IMoteur_Service_Chauffage, IMoteur_Service_Refroidissement
    {
        #region Propriétés

        /// <summary>
        /// Public field returned by the IdGroupe override.
        /// </summary>
        public int m_IdGroupe;

        private COMETH_Generateur_Thermodynamique_AbsoGaz_Chauffage m_Generateur_Thermo_Chauffage;
        private COMETH_Generateur_Thermodynamique_AbsoGaz_Froid m_Generateur_Thermo_Refroidissement;
        /// <summary>
        /// Run_Ch or Run_Fr sets this just before Calcul_Final_Donnees_Sortie, which reads every
        /// per-unit result from it. Init_Variables sets it back to null, so it must be assigned
        /// after that reset.
        /// </summary>
        private COMETH_Generateur_Thermodynamique_AbsoGaz_MonoPoste m_Poste_Utilise_En_Dernier;

        public COMETH_Data_Sortie_Generateur m_Data_Sortie_Thermo_Chauffage;
        public COMETH_Data_Sortie_Generateur m_Data_Sortie_Thermo_Refroidissement;
        #endregion

        #region Constructeur
        public COMETH_Generateur_Thermodynamique_AbsoGaz_Reversible(COMETH_Data_Generateur_Thermodynamique_AbsoGaz_Reversible aGenerateur_Thermodynamique_Gaz_Reversible, COMETH_Data_Sortie_Generateur aData_Sortie_Generateur  , int aPos_Gen, int aId_raccord_gnr)
            : base(aGenerateur_Thermodynamique_Gaz_Reversible, aData_Sortie_Generateur, aPos_Gen, aId_raccord_gnr)
        {
            // Each sub-generator gets a fresh output object, so its own outputs stay apart from
            // the combined outputs this generator records in m_Data_Sortie_Generateur.
            m_Data_Sortie_Thermo_Chauffage = new COMETH_Data_Sortie_Generateur();
            m_Data_Sortie_Thermo_Refroidissement = new COMETH_Data_Sortie_Generateur();
            m_Generateur_Thermo_Chauffage = new COMETH_Generateur_Thermodynamique_AbsoGaz_Chauffage(aGenerateur_Thermodynamique_Gaz_Reversible.IGenerateur_Thermo_Chauffage, m_Data_Sortie_Thermo_Chauffage, aPos_Gen, aId_raccord_gnr);
            m_Generateur_Thermo_Chauffage.Data = aGenerateur_Thermodynamique_Gaz_Reversible.IGenerateur_Thermo_Chauffage;
            m_Generateur_Thermo_Refroidissement = new COMETH_Generateur_Thermodynamique_AbsoGaz_Froid(aGenerateur_Thermodynamique_Gaz_Reversible.IGenerateur_Thermo_Refroidissement, m_Data_Sortie_Thermo_Refroidissement, aPos_Gen, aId_raccord_gnr);
            m_Generateur_Thermo_Refroidissement.Data = aGenerateur_Thermodynamique_Gaz_Reversible.IGenerateur_Thermo_Refroidissement;
        }
        #endregion

        #region Propriétés

        public override COMETH_Generateur_Thermodynamique_MonoPoste Generateur_Thermo_Chauffage { get { return m_Generateur_Thermo_Chauffage; } }
        public override COMETH_Generateur_Thermodynamique_MonoPoste Generateur_Thermo_Refroidissement { get { return m_Generateur_Thermo_Refroidissement; } }
        public override int IdGroupe { get { return m_IdGroupe; } }

        public double Pn_Gen_Ch
        {
            get { return m_Generateur_Thermo_Chauffage.Pn_Gen_Ch; }
        }
        public double Pn_Gen_Fr
        {
            get { return m_Generateur_Thermo_Refroidissement.Pn_Gen_Fr; }
        }

        /// <summary>
        /// Returns the heating sub-generator's own consumption collection, so clearing or filling
        /// it here changes that sub-generator's values.
        /// </summary>
        public RT_Consommations_Energies Q_Cef_Ch
        {
            get { return m_Generateur_Thermo_Chauffage.Q_Cef_Ch; }
        }

        public RT_Consommations_Energies Q_Cef_Fr
        {
            get { return m_Generateur_Thermo_Refroidissement.Q_Cef_Fr; }
        }

        #endregion

        #region Méthodes

        public double Run_Ch(double aQreq, double aTheta_aval, double aRat_puiDispo)
        {
            // Both collections are emptied, so after a heating run the cooling consumptions read
            // as empty.
            Q_Cef_Ch.Clear();
            Q_Cef_Fr.Clear();
            // Must come before the assignment below, because Init_Variables resets the last-used
            // station to null.
            Init_Variables();
            m_Generateur_Thermo_Chauffage.Run_Ch(aQreq, aTheta_aval, aRat_puiDispo);

            // Calcul_Final_Donnees_Sortie dereferences this station, so it has to be set before
            // that call.
            m_Poste_Utilise_En_Dernier = m_Generateur_Thermo_Chauffage;

            Calcul_Final_Donnees_Sortie(aQreq);

            // Gas consumed at the operating load and auxiliary electricity are per-unit values
            // scaled by Rdim; Pgaz_Cons_LR 4 with Rdim 3 gives 12 under the generator's energy.
            Q_Cef_Ch[Id_En_Gen] = m_Generateur_Thermo_Chauffage.Pgaz_Cons_LR * Data.Rdim;
            Q_Cef_Ch[E_Id_En_Gen.Electricite] = m_Generateur_Thermo_Chauffage.Paux_LR * Data.Rdim;
            
            // Results are stored at the index of the current simulation step taken from the timer.
            int t_simul = this.Cadenceur.T_Simul.Valeur;
            m_Data_Sortie_Generateur.O_Q_fou_Ch[t_simul] = m_Q_fou;
            m_Data_Sortie_Generateur.O_Taux_Charge_Ch[t_simul] = m_Taux_Charge;
            m_Data_Sortie_Generateur.O_Q_Cef[t_simul].Add(E_Fonction_Generateur.Chauffage, Q_Cef_Ch);
            return m_Q_fou;
        }
        /// <summary>
        /// Same sequence as Run_Ch, driven by the cooling sub-generator and written to the cooling
        /// output arrays.
        /// </summary>
        public double Run_Fr(double aQreq, double aTheta_aval, double aRat_puiDispo)
        {
            Q_Cef_Ch.Clear();
            Q_Cef_Fr.Clear();
            Init_Variables();
            m_Generateur_Thermo_Refroidissement.Run_Fr(aQreq, aTheta_aval, aRat_puiDispo);

            m_Poste_Utilise_En_Dernier = m_Generateur_Thermo_Refroidissement;

            Calcul_Final_Donnees_Sortie(aQreq);

            Q_Cef_Fr[Id_En_Gen] = m_Generateur_Thermo_Refroidissement.Pgaz_Cons_LR * Data.Rdim;
            Q_Cef_Fr[E_Id_En_Gen.Electricite] = m_Generateur_Thermo_Refroidissement.Paux_LR * Data.Rdim;

            int t_simul = this.Cadenceur.T_Simul.Valeur;
            m_Data_Sortie_Generateur.O_Q_fou_Fr[t_simul] = m_Q_fou;
            m_Data_Sortie_Generateur.O_Taux_Charge_Fr[t_simul] = m_Taux_Charge;
            m_Data_Sortie_Generateur.O_Q_Cef[t_simul].Add(E_Fonction_Generateur.Refroidissement, Q_Cef_Fr);
            return m_Q_fou;
        }
        /// <summary>
        /// All figures come from the last station used; aQreq is not read here.
        /// </summary>
        protected sealed override void Calcul_Final_Donnees_Sortie(double aQreq)
        {
            // A zero full-load power gives a load rate of 1 instead of a division by zero;
            // otherwise Pfou_LR 3 and Pfou_pc 12 give 0.25.
            if (m_Poste_Utilise_En_Dernier.Pfou_pc == 0)
            {
                m_Taux_Charge = 1;
            }
            else
            {
                m_Taux_Charge = m_Poste_Utilise_En_Dernier.Pfou_LR / m_Poste_Utilise_En_Dernier.Pfou_pc;
            }
            m_Pmax = m_Poste_Utilise_En_Dernier.Pfou_pc;
            // Per-unit consumed and delivered powers become totals through Rdim, and their ratio
            // is the effective efficiency: Pgaz_Cons_LR 4, Pfou_LR 6 and Rdim 2 give 8, 12 and
            // 1.5.
            m_Q_cons = Data.Rdim * m_Poste_Utilise_En_Dernier.Pgaz_Cons_LR;
            m_Q_fou = Data.Rdim * m_Poste_Utilise_En_Dernier.Pfou_LR;
            m_Eta_eff = m_Q_fou / m_Q_cons;

            // Unmet demand is the station's actual request minus what it delivered, scaled the
            // same way: Qreqact 10, Pfou_LR 6 and Rdim 2 give 8.
            m_Q_rest = Data.Rdim * (m_Poste_Utilise_En_Dernier.Qreqact - m_Poste_Utilise_En_Dernier.Pfou_LR);
            m_Poste_Utilise_En_Dernier.Calcul_Rat_Fonct_ECS();

            m_Phi_Rejet = m_Poste_Utilise_En_Dernier.Phi_Rejet;
        }
        /// <summary>
        /// Resets the base state and both sub-generators so neither keeps values from the previous
        /// step, then clears the last-used station.
        /// </summary>
        public override void Init_Variables()
        {
            base.Init_Variables();
            m_Generateur_Thermo_Chauffage.Init_Variables();
            m_Generateur_Thermo_Refroidissement.Init_Variables();
            m_Poste_Utilise_En_Dernier = null;

        }

        #endregion

    }
}
