// Brought from 046_RE2020 (Core/Engine/COMETH_Reseau_Chaud.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using RT2012;
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using System;
using COMETH.Data.Sortie.Gen.Data_Generateur;

namespace COMETH
{
    /// <summary>
    /// Each Run_ call resets the working variables and caps the delivered energy by the available
    /// power. It adds the m_Q_ss term to get consumption, then writes consumption and delivered
    /// energy at the current tick into the shared output data.
    /// </summary>
    public class COMETH_Reseau_Chaud : COMETH_Generateur_Reseau_Chaleur, IMoteur_Service_Chauffage, IMoteur_Service_ECS
    {
        /// <summary>
        /// Set by the Calcul_Differencies_Par_Poste_ methods. It stays from the previous call until
        /// they run again.
        /// </summary>
        private double m_Q_ss = 0d;

        public E_Id_Saisonnier_ECS Id_Saisonnier_ECS { get; set; } = E_Id_Saisonnier_ECS.Annuel;

        public COMETH_Reseau_Chaud(
            COMETH_Data_Generateur_Reseau_Chaleur aGenerateur_Reseau_Chaleur,
            COMETH_Data_Sortie_Generateur aData_Sortie_Generateur,
            int aId_raccord_gnr) : base(aGenerateur_Reseau_Chaleur, aData_Sortie_Generateur, 0, aId_raccord_gnr)
        {
            // Copy reads m_Pn_Gen, so the base constructor must set it first. m_H_ss =
            // B_ss·(Pn/1e6)^(1/3): Pn = 1e6 gives B_ss, and Pn = 8e6 gives 2·B_ss.
            Copy(aGenerateur_Reseau_Chaleur);
            Q_Cef_Ch = new RT_Consommations_Energies();
            Q_Cef_Ecs = new RT_Consommations_Energies();
            m_Data_Sortie_Generateur.O_IsRd_Chaleur = true;
        }

        /// <summary>
        /// Heating and hot water report the same nominal power.
        /// </summary>
        public double Pn_Gen_Ch
        {
            get
            {
                return m_Pn_Gen;
            }
        }

        public double Pn_Gen_Ecs
        {
            get
            {
                return m_Pn_Gen;
            }
        }

        public RT_Consommations_Energies Q_Cef_Ch { get; private set; }

        public RT_Consommations_Energies Q_Cef_Ecs { get; private set; }

        public int IdGnr_ecs_saisonnier { get; set; }


        private void Copy(COMETH_Data_Generateur_Reseau_Chaleur aGenerateur_Reseau_Chaleur)
        {
            m_Theta_prs = aGenerateur_Reseau_Chaleur.Theta_prs;
            m_B_ss = aGenerateur_Reseau_Chaleur.B_ss;
            m_D_ss = aGenerateur_Reseau_Chaleur.D_ss;
            m_H_ss = m_B_ss * Math.Pow(m_Pn_Gen / 1e6, 1 / 3d);
            Id_Saisonnier_ECS = aGenerateur_Reseau_Chaleur.Id_Saisonnier_ECS;
        }

        /// <summary>
        /// Calcul_Energie_Fournie must come first because the m_Q_ss step reads the m_Theta_ss and
        /// m_Q_fou it sets. Q_Cef_Ch is replaced on each call, so the object added to the output at
        /// an earlier tick is not reused.
        /// </summary>
        public double Run_Ch(double aQreq, double aTheta_aval, double aRat_puiDispo)
        {
            Init_Variables();
            Q_Cef_Ch = new RT_Consommations_Energies();

            Calcul_Energie_Fournie(aQreq, aTheta_aval, aRat_puiDispo);

            Calcul_Differencies_Par_Poste_Chauffage(aRat_puiDispo);

            m_Q_cons = m_Q_fou + m_Q_ss;
            Q_Cef_Ch[Id_En_Gen] += m_Q_cons;

            m_Eta_eff = m_Q_fou / Q_Cef_Ch[Id_En_Gen];
            m_Q_rest = Data.Rdim * (m_Q_req_eff - m_Qfouact);
            // For example, Q_fou = 20, Pn = 20, Rdim = 1 and a ratio of 1 give a load rate of 1.
            m_Taux_Charge = m_Q_fou / (m_Pn_Gen * Data.Rdim * aRat_puiDispo);

            Calcul_Final_Donnees_Sortie(aQreq);
            // Written after Calcul_Final_Donnees_Sortie, so the supply-network entry always equals
            // this call's consumption.
            Q_Cef_Ch[RT_Types_Energies.Reseau_de_fourniture] = m_Q_cons;       
            int tick = Cadenceur.T_Simul.Valeur;
            m_Data_Sortie_Generateur.O_Q_Cef[tick].Add(E_Fonction_Generateur.Chauffage, Q_Cef_Ch);
            m_Data_Sortie_Generateur.O_Q_fou_Ch[tick] += m_Q_fou;

            return m_Q_fou;
        }

        public double Run_Ecs(double aQreq, double aTheta_aval, double aRat_puiDispo)
        {
            Init_Variables();
            Q_Cef_Ecs = new RT_Consommations_Energies();

            Calcul_Energie_Fournie(aQreq, aTheta_aval, aRat_puiDispo);

            Calcul_Differencies_Par_Poste_ECS(aRat_puiDispo);

            m_Q_cons = m_Q_fou + m_Q_ss;
            Q_Cef_Ecs[Id_En_Gen] += m_Q_cons;

            m_Eta_eff = m_Q_fou / Q_Cef_Ecs[Id_En_Gen];
            m_Q_rest = Data.Rdim * (m_Q_req_eff - m_Qfouact);
            m_Taux_Charge = m_Q_fou / (m_Pn_Gen * Data.Rdim * aRat_puiDispo);

            Calcul_Final_Donnees_Sortie(aQreq);
            Q_Cef_Ecs[RT_Types_Energies.Reseau_de_fourniture] = m_Q_cons;

            int tick = Cadenceur.T_Simul.Valeur;
            m_Data_Sortie_Generateur.O_Q_Cef[tick].Add(E_Fonction_Generateur.ECS, Q_Cef_Ecs);
            m_Data_Sortie_Generateur.O_Q_fou_Ecs[tick] += m_Q_fou;
            return m_Q_fou;
        }

        /// <summary>
        /// m_Theta_ss blends m_Theta_prs and the downstream temperature by weight D_ss. Example:
        /// aQreq = 30, Rdim = 1, ratio 1 and Pn = 20 give Q_req_eff = 30, Qfouact = 20 and Q_fou =
        /// 20, so Q_rest later becomes 10.
        /// </summary>
        private void Calcul_Energie_Fournie(double aQreq, double aTheta_aval, double aRat_puiDispo)
        {
            // Données d'entrées puissance :
            m_Theta_wh_ss = aTheta_aval;

            m_Theta_ss = m_D_ss * m_Theta_prs + (1 - m_D_ss) * m_Theta_wh_ss;      // Equation 308

            m_Q_req_eff = aQreq / Data.Rdim;
            m_Qfouact = Math.Min(m_Q_req_eff, aRat_puiDispo * m_Pn_Gen);
            m_Q_fou = Data.Rdim * m_Qfouact;
        }

        protected void Calcul_Differencies_Par_Poste_Chauffage(double aRat_puiDispo)
        {
            // Scaled by the availability ratio, not by the energy actually delivered.
            m_Q_ss = Data.Rdim * aRat_puiDispo * m_H_ss * (m_Theta_ss - m_Theta_amb);  // Equation 315
        }

        protected void Calcul_Differencies_Par_Poste_ECS(double aRat_puiDispo)
        {
            m_Rat_Fonct_ECS = m_Q_fou / (m_Pn_Gen * Data.Rdim * aRat_puiDispo);

            // For hot water, m_IdEcs_Seul = 1 takes the full term. Otherwise the term is scaled by
            // the operating ratio: Q_fou = 10, Pn = 20, Rdim = 1 and ratio 1 give 0.5, so half.
            if (m_IdEcs_Seul == 1)
            {
                m_Q_ss = Data.Rdim * m_H_ss * (m_Theta_ss - m_Theta_amb);
            }
            else
            {
                m_Q_ss = m_Rat_Fonct_ECS * Data.Rdim * m_H_ss * (m_Theta_ss - m_Theta_amb);
            }
        }
    }
}
