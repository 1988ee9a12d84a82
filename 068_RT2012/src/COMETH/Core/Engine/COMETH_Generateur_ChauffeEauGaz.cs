// Brought from 046_RE2020 (Core/Engine/COMETH_Generateur_ChauffeEauGaz.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using RT2012;
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using System;
using System.Linq;
using COMETH.Data.Sortie.Gen.Data_Generateur;

namespace COMETH
{
    /// <summary>
    /// Gas water heater that serves hot water only. It gives working bodies to the zero-load losses
    /// and the ECS efficiency step, while its chauffage overrides stay empty.
    /// </summary>
    public class COMETH_Generateur_ChauffeEauGaz : COMETH_Generateur_Combustion, IMoteur_Service_ECS
    {

        /// <summary>
        /// Copies only the seasonal hot-water setting. This class does not set the temperature
        /// slopes and reference temperatures that the boilers copy.
        /// </summary>
        private void Copy(COMETH_Data_Generateur_ChauffeEauGaz aGenerateur_Combustion)
        {
            Id_Saisonnier_ECS = aGenerateur_Combustion.Id_Saisonnier_ECS;
        }

        public new E_Id_Saisonnier_ECS Id_Saisonnier_ECS { get; set; } = E_Id_Saisonnier_ECS.Annuel;

        // le pn du générateur ECS est son Pn par défaut
        public double Pn_Gen_Ecs => m_Pn_Gen;
        public RT_Consommations_Energies Q_Cef_Ecs { get; private set; }

        public COMETH_Generateur_ChauffeEauGaz(COMETH_Data_Generateur_ChauffeEauGaz aGenerateur_Combustion, COMETH_Data_Sortie_Generateur aData_Sortie_Generateur, int aPos_Gen, int aId_raccord_gnr) :
            base(aGenerateur_Combustion, aData_Sortie_Generateur, aPos_Gen, aId_raccord_gnr)
        {
            Copy(aGenerateur_Combustion);

            // The instance made here is cleared and refilled by every Run_Ecs call instead of
            // being replaced.
            Q_Cef_Ecs = new RT_Consommations_Energies();
        }

        // indice de charge du générateur, défini pour les puissances chauffage et ECS de façon indépendante
        public int IdGnr_ecs_saisonnier { get; set; }

        
        public double Run_Ecs(double aQreq, double aTheta_aval, double aRat_puiDispo)
        {        
            // Clearing first means the electricity entry starts from zero each call before m_Waux_Pro is
            // added.
            Q_Cef_Ecs.Clear();
            Init_Variables();

            Pre_Calculs_Communs_Tous_Postes(aTheta_aval);
            Calcul_Differencies_Par_Poste_ECS(aQreq, aRat_puiDispo);
            Post_Calculs_Communs_Tous_Postes(aQreq);
            Calcul_Final_Donnees_Sortie(aQreq);

            Q_Cef_Ecs[Id_En_Gen] = m_Q_cons;
            Q_Cef_Ecs[RT_Types_Energies.Electricite] += m_Waux_Pro;
            // Step index under which the hot-water consumption and delivered heat are recorded.
            int i = Cadenceur.T_Simul.Valeur;

            m_Data_Sortie_Generateur.O_Q_Cef[i].Add(E_Fonction_Generateur.ECS, Q_Cef_Ecs);

            m_Data_Sortie_Generateur.O_Q_fou_Ecs[i] += m_Q_fou;

            return m_Q_fou;
        }

        /// <summary>
        /// Same form as the boilers' zero-load losses, except that Qpo30 is multiplied by Rpn/100
        /// rather than divided by it. With Qpo30 = 200 W and Rpn = 90, the base term is 180 W
        /// before the temperature factor.
        /// </summary>
        protected override void PertesChargeNulle()
        {
            if (m_Theta_aval_corr < m_Theta_amb)
            {
                m_Qp0 = 0;
            }
            else
            {
                m_Qp0 = m_Qpo30 / (100.0 / m_Rpn) * Math.Pow((m_Theta_aval_corr - m_Theta_amb) / 30.0, 1.25);
            }
        }
        /// <summary>
        /// This is reached only through RunFonctionnementEnChauffage, and Run_Ecs does not lead
        /// there: it goes to RunFonctionnementEnECS or the ECS stop losses.
        /// </summary>
        protected override void RendementEnCharge_Chauffage()
        {
            m_Rpn_theta = Math.Min(Rpnom_max, m_Rpn + m_a_nom * (m_Theta_mes_nom - m_Theta_aval_corr));
            m_Rpint_theta = Math.Min(Rpint_max, m_Rpint + m_a_int * (m_Theta_mes_int - m_Theta_aval_corr));
        }
        /// <summary>
        /// No temperature correction: the effective efficiency is Rpn and Pmax is the nominal
        /// power, so EnergieFournie_ECS caps delivered heat at Pn_Gen.
        /// </summary>
        protected override void RendementEnCharge_ECS()
        {
            m_ETAeff_pc = m_Rpn;
            m_Pmax = m_Pn_Gen;
        }
        /// <summary>
        /// Left empty, like the other chauffage steps below, because the hot-water path of this
        /// class does not use them.
        /// </summary>
        protected override void PuissanceMaximale_Chauffage(double aRat_puiDispo)
        {
            
        }
        protected override void EnergieFournie_Chauffage()
        { 
            
        }

        protected override void PertesEtRendementReel_Chauffage(double aRat_puiDispo)
        {
            
        }
        

    }
}
