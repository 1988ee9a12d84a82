// Brought from 046_RE2020 (Core/Engine/COMETH_Generateur_Thermodynamique_Elec_Reversible.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using RT2012;
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using COMETH.Moteur.Gen.Generateur.Thermodynamique.Modeles_RT.Chauffage;
using COMETH.Moteur.Gen.Generateur.Thermodynamique.Modeles_RT.Refroidissement;
using COMETH.Data.Sortie.Gen.Data_Generateur;
using COMETH.Data.Entree.Gen.Data_Generateur.Thermodynamique.Algo_RT;
using COMETH.Moteur.Gen.Generateur;
namespace COMETH
{
    /// <summary>
    /// Wraps two single-duty engines, one for heating and one for cooling, each writing to its own
    /// output record. Run_Ch or Run_Fr first resets everything and then runs one engine. It then
    /// copies that engine's results into this generator's totals and hourly output series.
    /// </summary>
    public class COMETH_Generateur_Thermodynamique_Elec_Reversible : COMETH_Generateur_Thermodynamique_Reversible, IMoteur_Service_Chauffage, IMoteur_Service_Refroidissement
    {
        #region Propriétés

        /// <summary>
        /// Group number copied from the input by Copy and returned by the IdGroupe override.
        /// </summary>
        public int m_IdGroupe;

        private COMETH_Generateur_Thermodynamique_Elec_Chauffage m_Generateur_Thermo_Chauffage;
        private COMETH_Generateur_Thermodynamique_Elec_Refroidissement m_Generateur_Thermo_Refroidissement;
        /// <summary>
        /// The engine run by the current Run_Ch or Run_Fr call. Calcul_Final_Donnees_Sortie reads
        /// it directly, so it must be set before that method runs. Init_Variables sets it back to
        /// null.
        /// </summary>
        private COMETH_Generateur_Thermodynamique_Elec_MonoPoste m_Poste_Utilise_En_Dernier;

        public COMETH_Data_Sortie_Generateur m_Data_Sortie_Thermo_Chauffage;
        public COMETH_Data_Sortie_Generateur m_Data_Sortie_Thermo_Refroidissement;
        #endregion

        #region Constructeur
        public COMETH_Generateur_Thermodynamique_Elec_Reversible(COMETH_Data_Generateur_Thermodynamique_Elec_Reversible aGenerateur_Thermodynamique_Algo_RT, COMETH_Data_Sortie_Generateur aData_Sortie_Generateur  , int aPos_Gen, int aId_raccord_gnr)
            : base(aGenerateur_Thermodynamique_Algo_RT, aData_Sortie_Generateur, aPos_Gen, aId_raccord_gnr)
        {
            Copy(aGenerateur_Thermodynamique_Algo_RT);
            // Each engine gets its own output record, distinct from the record passed to the base
            // constructor, which this class fills itself.
            m_Data_Sortie_Thermo_Chauffage = new COMETH_Data_Sortie_Generateur();
            m_Data_Sortie_Thermo_Refroidissement = new COMETH_Data_Sortie_Generateur();
            m_Generateur_Thermo_Chauffage = new COMETH_Generateur_Thermodynamique_Elec_Chauffage(aGenerateur_Thermodynamique_Algo_RT.IGenerateur_Thermo_Chauffage, m_Data_Sortie_Thermo_Chauffage, aPos_Gen, aId_raccord_gnr);
            m_Generateur_Thermo_Chauffage.Data = aGenerateur_Thermodynamique_Algo_RT.IGenerateur_Thermo_Chauffage; 
            m_Generateur_Thermo_Refroidissement = new COMETH_Generateur_Thermodynamique_Elec_Refroidissement(aGenerateur_Thermodynamique_Algo_RT.IGenerateur_Thermo_Refroidissement, m_Data_Sortie_Thermo_Refroidissement, aPos_Gen, aId_raccord_gnr);
            m_Generateur_Thermo_Refroidissement.Data = aGenerateur_Thermodynamique_Algo_RT.IGenerateur_Thermo_Refroidissement;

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

        private void Copy(COMETH_Data_Generateur_Thermodynamique_Elec_Reversible aGenerateur_Thermodynamique_Algo_RT)
        {
            m_IdGroupe = aGenerateur_Thermodynamique_Algo_RT.Id_Groupe;
        }

        public double Run_Ch(double aQreq, double aTheta_aval, double aRat_puiDispo)
        {
         
            // Both duty maps are cleared, so entries from an earlier call, whether heating or
            // cooling, do not stay in the maps.
            Q_Cef_Ch.Clear();
            Q_Cef_Fr.Clear();
            // Resets this generator and both engines and nulls the last-used engine. It has to
            // come before the engine run, or it would wipe that run's results.
            Init_Variables();
            m_Generateur_Thermo_Chauffage.Run_Ch(aQreq, aTheta_aval, aRat_puiDispo);

            // Set before Calcul_Final_Donnees_Sortie, which dereferences it to build every output.
            m_Poste_Utilise_En_Dernier = m_Generateur_Thermo_Chauffage;

            Calcul_Final_Donnees_Sortie(aQreq);

            // Consumption is the engine's absorbed power times Rdim, stored under Id_En_Gen. For
            // example, Pabs_LR = 2 with Rdim = 3 gives 6.
            Q_Cef_Ch[Id_En_Gen] = m_Generateur_Thermo_Chauffage.Pabs_LR * Data.Rdim;

            // The scheduler's current step selects the slot written in each hourly output array.
            int t_simul = this.Cadenceur.T_Simul.Valeur;
            m_Data_Sortie_Generateur.O_Q_fou_Ch[t_simul] = m_Q_fou;
            m_Data_Sortie_Generateur.O_Taux_Charge_Ch[t_simul] = m_Taux_Charge;
            m_Data_Sortie_Generateur.O_Q_Cef[t_simul].Add(E_Fonction_Generateur.Chauffage, Q_Cef_Ch);
            return m_Q_fou;
        }
        public double Run_Fr(double aQreq, double aTheta_aval, double aRat_puiDispo)
        {
            Q_Cef_Ch.Clear();
            Q_Cef_Fr.Clear();
            Init_Variables();
            m_Generateur_Thermo_Refroidissement.Run_Fr(aQreq, aTheta_aval, aRat_puiDispo);

           
            m_Poste_Utilise_En_Dernier = m_Generateur_Thermo_Refroidissement;

            Calcul_Final_Donnees_Sortie(aQreq);

            Q_Cef_Fr[Id_En_Gen] = m_Generateur_Thermo_Refroidissement.Pabs_LR * Data.Rdim;

            int t_simul = this.Cadenceur.T_Simul.Valeur;
            m_Data_Sortie_Generateur.O_Q_fou_Fr[t_simul] = m_Q_fou;
            m_Data_Sortie_Generateur.O_Taux_Charge_Fr[t_simul] = m_Taux_Charge;
            m_Data_Sortie_Generateur.O_Q_Cef[t_simul].Add(E_Fonction_Generateur.Refroidissement, Q_Cef_Fr);
            return m_Q_fou;
        }

        protected sealed override void Calcul_Final_Donnees_Sortie(double aQreq)
        {
           
            // With zero full-load power the ratio is set to 1, not 0 as in the single-duty
            // version. Otherwise, for example, Pfou_LR = 3 and Pfou_pc = 4 give 0.75.
            if (m_Poste_Utilise_En_Dernier.Pfou_pc == 0)
            {
                m_Taux_Charge = 1;
            }
            else
            {
                m_Taux_Charge = m_Poste_Utilise_En_Dernier.Pfou_LR / m_Poste_Utilise_En_Dernier.Pfou_pc;
            }
            m_Pmax = m_Poste_Utilise_En_Dernier.Pmax;
            m_Q_cons = Data.Rdim * m_Poste_Utilise_En_Dernier.Pabs_LR;
            m_Q_fou = Data.Rdim * m_Poste_Utilise_En_Dernier.Pfou_LR;
            // Ratio of energy supplied to energy consumed. For example, Q_fou = 6 and Q_cons = 2
            // give 3.
            m_Eta_eff = m_Q_fou / m_Q_cons;
            // Qreqact is set by Calcul_Differencie to aQreq / Rdim, so this gives the requested
            // energy minus the supplied energy. For example, aQreq = 10 and Rdim = 2 give Qreqact
            // = 5, and Pfou_LR = 4 then leaves Q_rest = 2.
            m_Q_rest = Data.Rdim * (m_Poste_Utilise_En_Dernier.Qreqact - m_Poste_Utilise_En_Dernier.Pfou_LR);
            // Runs the engine's hot-water hook, which is an empty virtual in the single-duty base.
            m_Poste_Utilise_En_Dernier.Calcul_Rat_Fonct_ECS();

            // The rejection flux is taken from whichever engine ran last.
            m_Phi_Rejet = m_Poste_Utilise_En_Dernier.Phi_Rejet;
        }
        public override void Init_Variables()
        {
            base.Init_Variables();
            // Both engines are reset on every call, whichever one runs next. The last-used engine
            // becomes null, so a Run call must set it again before outputs are computed.
            m_Generateur_Thermo_Chauffage.Init_Variables();
            m_Generateur_Thermo_Refroidissement.Init_Variables();
            m_Poste_Utilise_En_Dernier = null;

        }
        #endregion
    }
}
