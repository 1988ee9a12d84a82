/*
 * Runs a reversible gas generator as two separate single-service generators, one for heating and
 * one for cooling, each built from its own data section. Run_Ch or Run_Fr resets every per-step
 * value, runs the matching inner generator and records it as the last one used.
 * Calcul_Final_Donnees_Sortie then derives the shared outputs from that generator alone.
 * Consumption is split between the generator's gas energy and the auxiliaries' electricity, both
 * scaled by Rdim.
 */
using System;

using COMETH.Data.Entree.Data_Generation.Generateurs;
using COMETH.Data.Sortie.Gen.Data_Generateur;
using COMETH.Moteur.Gen.Generateur.Thermodynamique.Modeles_RT;
using COMETH.Moteur.Gen.Generateur.Thermodynamique.Modeles_RT.Chauffage;
using COMETH.Moteur.Gen.Generateur.Thermodynamique.Modeles_RT.Froid;

using COMETH.Moteur.Gen.Generateur;

using RT2012.Extensions;
using RT2012.Extensions.Production_Stockage;

namespace COMETH.Moteur.Generation.Machines_Thermodynamiques.Reversible
{
    class COMETH_Generateur_Thermodynamique_Gaz_Reversible : COMETH_Generateur_Thermodynamique_Reversible, IMoteur_Service_Chauffage, IMoteur_Service_Refroidissement
    {
        #region Champs

        /// <summary>
        /// Public and left at 0 here; IdGroupe returns it unchanged.
        /// </summary>
        public int m_IdGroupe = 0;

        private COMETH_Generateur_Thermodynamique_Gaz_Chauffage m_Generateur_Thermo_Chauffage;
        private COMETH_Generateur_Thermodynamique_Gaz_Froid m_Generateur_Thermo_Refroidissement;

        /// <summary>
        /// Set by Run_Ch or Run_Fr and cleared by Init_Variables; Calcul_Final_Donnees_Sortie reads
        /// it, so it must be set before that call.
        /// </summary>
        COMETH_Generateur_Thermodynamique_Gaz_MonoPoste m_Poste_Utilise_En_Dernier;

        #endregion

        // Constructeur
        public COMETH_Generateur_Thermodynamique_Gaz_Reversible(COMETH_Data_Generateur_Thermodynamique_Gaz_Reversible aGenerateur_Thermodynamique_Gaz_Reversible,
            COMETH_Data_Sortie_Generateur aData_Sortie_Generateur, int aPos_Gen, int aId_raccord_gnr)
            : base(aGenerateur_Thermodynamique_Gaz_Reversible, aData_Sortie_Generateur, aPos_Gen, aId_raccord_gnr)
        {
            m_Generateur_Thermo_Chauffage = new COMETH_Generateur_Thermodynamique_Gaz_Chauffage(aGenerateur_Thermodynamique_Gaz_Reversible.IGenerateur_Thermo_Chauffage, aData_Sortie_Generateur,aPos_Gen, aId_raccord_gnr);
            // Data points at the heating section so the inner generator scales its block values by
            // that section's Rdim.
            m_Generateur_Thermo_Chauffage.Data = aGenerateur_Thermodynamique_Gaz_Reversible.IGenerateur_Thermo_Chauffage;

            m_Generateur_Thermo_Refroidissement = new COMETH_Generateur_Thermodynamique_Gaz_Froid(aGenerateur_Thermodynamique_Gaz_Reversible.IGenerateur_Thermo_Refroidissement, aData_Sortie_Generateur,aPos_Gen, aId_raccord_gnr);
            m_Generateur_Thermo_Refroidissement.Data = aGenerateur_Thermodynamique_Gaz_Reversible.IGenerateur_Thermo_Refroidissement;

        }

        // Destructeur
        ~COMETH_Generateur_Thermodynamique_Gaz_Reversible()
        {
             m_Generateur_Thermo_Chauffage = null;
             m_Generateur_Thermo_Refroidissement = null;
            
        }

        public override COMETH_Generateur_Thermodynamique_MonoPoste Generateur_Thermo_Chauffage { get { return m_Generateur_Thermo_Chauffage; } }

        public override COMETH_Generateur_Thermodynamique_MonoPoste Generateur_Thermo_Refroidissement { get { return m_Generateur_Thermo_Refroidissement; } }

        public override int IdGroupe { get { return m_IdGroupe; } }

        public double Pn_Gen_Ch { get { return m_Generateur_Thermo_Chauffage.Pn_Gen_Ch; } }

        public double Pn_Gen_Fr { get { return m_Generateur_Thermo_Refroidissement.Pn_Gen_Fr; } }

        public RT_Consommations_Energies Q_Cef_Ch { get { return m_Generateur_Thermo_Chauffage.Q_Cef_Ch; } }

        public RT_Consommations_Energies Q_Cef_Fr { get { return m_Generateur_Thermo_Refroidissement.Q_Cef_Fr; } }

        public double Run_Ch(double aQreq, double aTheta_aval, double aRat_puiDispo)
        {
            // Fails before any state is touched when the heating side has no upstream source.
            if (Generateur_Thermo_Chauffage.Source_Amont == null)
            {
               throw new Exception("Le générateur de chauffage n'est relié à aucune source amont de la génération");
            }

                // Both services are cleared, so the service not run this step reports no
                // consumption.
                Q_Cef_Ch.Clear();
                Q_Cef_Fr.Clear();

            // Initialisation des variables globales à chaque pas de temps
            Init_Variables();

            m_Generateur_Thermo_Chauffage.Run_Ch(aQreq, aTheta_aval,1);

            // Recorded before the final step, which reads its outputs from this generator only.
            m_Poste_Utilise_En_Dernier = m_Generateur_Thermo_Chauffage;
            Calcul_Final_Donnees_Sortie(aQreq);

            // Consommation d'énergie en sortie du générateur
            Q_Cef_Ch[Id_En_Gen] = (m_Generateur_Thermo_Chauffage.Pgaz_Cons_LR * this.Data.Rdim);
            // The gas entry above and this electric entry use the inner generator's partial-load
            // gas and auxiliary powers, scaled by this generator's Rdim.
            Q_Cef_Ch[RT_Types_Energies.Electricite] = (m_Generateur_Thermo_Chauffage.Paux_LR * this.Data.Rdim);

            // Heat delivered, already scaled by Rdim in Calcul_Final_Donnees_Sortie.
            return m_Q_fou;
        }

        public double Run_Fr(double aQreq, double aTheta_aval, double aRat_puiDispo)
        {
            // Same checks and order as Run_Ch, on the cooling side.
            if (Generateur_Thermo_Refroidissement.Source_Amont == null)
            {
                throw new Exception("Le générateur de refroidissement n'est relié à aucune source amont de la génération");
            }

            Q_Cef_Ch.Clear();
            Q_Cef_Fr.Clear();

            // Initialisation des variables globales à chaque pas de temps
            Init_Variables();

            m_Generateur_Thermo_Refroidissement.Run_Fr(aQreq, aTheta_aval,1);

            m_Poste_Utilise_En_Dernier = m_Generateur_Thermo_Refroidissement;
            Calcul_Final_Donnees_Sortie(aQreq);

            // Consommation d'énergie en sortie du générateur
            Q_Cef_Fr[Id_En_Gen] = (m_Generateur_Thermo_Refroidissement.Pgaz_Cons_LR * this.Data.Rdim);
            Q_Cef_Fr[RT_Types_Energies.Electricite] = (m_Generateur_Thermo_Refroidissement.Paux_LR * this.Data.Rdim);

            return m_Q_fou;
        }
       
        protected sealed override void Calcul_Final_Donnees_Sortie(double aQreq)
        {
            // Load ratio is delivered power over full-load power, taken as 1.0 when full-load
            // power is 0. Example: Pfou_LR 6 and Pfou_pc 8 give 0.75; with Rdim 2 and Pgaz_Cons_LR
            // 7.5, Q_fou is 12, Q_cons 15 and Eta_eff 0.8.
            if (m_Poste_Utilise_En_Dernier.Pfou_pc == 0) m_Taux_Charge = 1.0; else m_Taux_Charge = m_Poste_Utilise_En_Dernier.Pfou_LR / m_Poste_Utilise_En_Dernier.Pfou_pc;
            m_Pmax = m_Poste_Utilise_En_Dernier.Pfou_pc;
            m_Q_cons = Data.Rdim * m_Poste_Utilise_En_Dernier.Pgaz_Cons_LR;
            m_Q_fou = Data.Rdim * m_Poste_Utilise_En_Dernier.Pfou_LR;
            // With zero gas consumption the effective efficiency is set to 0.
            if (m_Q_cons == 0) m_Eta_eff = 0.0; else m_Eta_eff = m_Q_fou / m_Q_cons;
            // Unmet demand: with Qreqact 7 and Pfou_LR 6 at Rdim 2, Q_rest is 2.
            m_Q_rest = Data.Rdim * (m_Poste_Utilise_En_Dernier.Qreqact - m_Poste_Utilise_En_Dernier.Pfou_LR);

            // Called before Phi_Rejet is read so that any reject value it computes is the one
            // copied.
            m_Poste_Utilise_En_Dernier.Calcul_Rat_Fonct_ECS();
            m_Phi_Rejet = m_Poste_Utilise_En_Dernier.Phi_Rejet;
        }
        
        public override void Init_Variables()
        {
            // Resets the shared outputs, then each inner generator's per-step values, so the side
            // not run starts the step from zero.
            base.Init_Variables();

            m_Generateur_Thermo_Chauffage.Init_Variables();
            m_Generateur_Thermo_Refroidissement.Init_Variables();
            m_Poste_Utilise_En_Dernier = null;
        }
       
    }
}
