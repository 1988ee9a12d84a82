/*
 * Models a gas combustion generator serving both heating and hot-water requests. Each Run method
 * resets the working variables, runs the four base steps in order, and records a fresh consumption
 * record (fuel plus gk on the electricity entry) and the supplied energy at the current simulation
 * step. Efficiencies are corrected for the corrected downstream temperature through slopes around
 * reference temperatures, and are capped for heating. Standby losses grow with the temperature gap
 * to ambient, and the m_Q_veilleuse term is added to the losses while the burner is stopped.
 */
using System;
using System.Linq;

namespace RE2020.Core.Engine
{
    class COMETH_Generateur_ChaudiereGaz : COMETH_Generateur_Combustion, IMoteur_Service_Chauffage, IMoteur_Service_ECS
    {

        /// <summary>
        /// Brings in the slopes and reference temperatures that the efficiency corrections read,
        /// along with the seasonal ECS identifier.
        /// </summary>
        private void Copy(COMETH_Data_Generateur_ChaudiereGaz aGenerateur_Combustion)
        {
            m_a_int = aGenerateur_Combustion.a_int;
            m_a_nom = aGenerateur_Combustion.a_nom;
            m_Theta_mes_int = aGenerateur_Combustion.Theta_mes_int;
            m_Theta_mes_nom = aGenerateur_Combustion.Theta_mes_nom;
            Id_Saisonnier_ECS = aGenerateur_Combustion.Id_Saisonnier_ECS;
        }

        /// <summary>
        /// new hides the inherited member; base-typed access still reads the inherited one.
        /// </summary>
        public new E_Id_Saisonnier_ECS Id_Saisonnier_ECS { get; set; } = E_Id_Saisonnier_ECS.Annuel;

        public double Pn_Gen_Ch => m_Pn_Gen;
        public RT_Consommations_Energies Q_Cef_Ch { get; private set; }

        public double Pn_Gen_Ecs => m_Pn_Gen;
        public RT_Consommations_Energies Q_Cef_Ecs { get; private set; }
        public COMETH_Generateur_ChaudiereGaz(COMETH_Data_Generateur_ChaudiereGaz aGenerateur_Combustion, COMETH_Data_Sortie_Generateur aData_Sortie_Generateur, int aPos_Gen, int Id_raccord_gnr) :
            base(aGenerateur_Combustion, aData_Sortie_Generateur, aPos_Gen, Id_raccord_gnr)
        {
            Copy(aGenerateur_Combustion);

            Q_Cef_Ch  = new RT_Consommations_Energies();
            Q_Cef_Ecs = new RT_Consommations_Energies();
        }

        // indice de charge du générateur, défini pour les puissances chauffage et ECS de façon indépendante
        public int IdGnr_ecs_saisonnier { get; set; }

        public double Run_Ch(double aQreq, double aTheta_aval, double aRat_puiDispo)
        {
            
            Init_Variables();

            Pre_Calculs_Communs_Tous_Postes(aTheta_aval);
            Calcul_Differencies_Par_Poste_Chauffage(aQreq, aRat_puiDispo);
            Post_Calculs_Communs_Tous_Postes(aQreq);
            Calcul_Final_Donnees_Sortie(aQreq);

            Q_Cef_Ch = new RT_Consommations_Energies();
            Q_Cef_Ch[Id_En_Gen] = m_Q_cons;
            // += keeps the fuel entry intact if Id_En_Gen is Electricite.
            Q_Cef_Ch[E_Id_En_Gen.Electricite] += gk;
            int i = Cadenceur.T_Simul.Valeur;

            m_Data_Sortie_Generateur.O_Q_Cef[i].Add(E_Fonction_Generateur.Chauffage, Q_Cef_Ch);
            // Accumulates, so repeated heating calls in one step add up.
            m_Data_Sortie_Generateur.O_Q_fou_Ch[i] += m_Q_fou;

            return m_Q_fou;
        }

        public double Run_Ecs(double aQreq, double aTheta_aval, double aRat_puiDispo)
        {
            Init_Variables();

            Pre_Calculs_Communs_Tous_Postes(aTheta_aval);
            Calcul_Differencies_Par_Poste_ECS(aQreq, aRat_puiDispo);
            Post_Calculs_Communs_Tous_Postes(aQreq);
            Calcul_Final_Donnees_Sortie(aQreq);

            Q_Cef_Ecs = new RT_Consommations_Energies();
            Q_Cef_Ecs[Id_En_Gen] = m_Q_cons;
            Q_Cef_Ecs[E_Id_En_Gen.Electricite] += gk;
            int i = Cadenceur.T_Simul.Valeur;

            m_Data_Sortie_Generateur.O_Q_Cef[i].Add(E_Fonction_Generateur.ECS, Q_Cef_Ecs);

            // ECS supply for the step is summed with any earlier ECS calls in that step.
            m_Data_Sortie_Generateur.O_Q_fou_Ecs[i] += m_Q_fou;

            return m_Q_fou;
        }

        protected override void PertesChargeNulle()
        {
            // A downstream temperature below ambient gives no standby loss and avoids a NaN from
            // Math.Pow on a negative base.
            if (m_Theta_aval_corr < m_Theta_amb)
            {
                m_Qp0 = 0;
            }
            else
            {
                // Example: m_Qpo30 0.2, m_Rpn 90 and a 30 K gap give about 0.222; the loss grows
                // as the gap to the power 1.25.
                m_Qp0 = m_Qpo30 / (m_Rpn / 100.0) * Math.Pow((m_Theta_aval_corr - m_Theta_amb) / 30.0, 1.25);
            }
        }
        protected override void RendementEnCharge_Chauffage()
        {
            // Example: m_Rpint 95, m_a_int 0.2, reference 30 and a corrected downstream
            // temperature of 40 give 93, capped by Rpint_max.
            m_Rpn_theta = Math.Min(Rpnom_max, m_Rpn + m_a_nom * (m_Theta_mes_nom - m_Theta_aval_corr));
            m_Rpint_theta = Math.Min(Rpint_max, m_Rpint + m_a_int * (m_Theta_mes_int - m_Theta_aval_corr));
        }
        protected override void PuissanceMaximale_Chauffage(double aRat_puiDispo)
        {
            // Example: ratio 0.5, m_Pn_Gen 20, m_Rpn 90, m_Rpn_theta 88 give about 9.78.
            m_Pmax = aRat_puiDispo * m_Pn_Gen / m_Rpn * m_Rpn_theta;
        }
        protected override void EnergieFournie_Chauffage()
        {
            m_Qfouact = Math.Min(m_Qreqact, m_Pmax);
            m_Taux_Charge = m_Qfouact / m_Pmax;
        }

        /// <summary>
        /// Same intermittent/continuous split as the other heating overrides, but here only the
        /// continuous branch recomputes m_Qpx from the efficiency. In intermittent mode m_Qpx keeps
        /// the averaged-loss value. A negative load ratio changes nothing.
        /// </summary>
        protected override void PertesEtRendementReel_Chauffage(double aRat_puiDispo)
        {
            // calcul du rapport de charge
            double Rat_char = m_Qreqact / (aRat_puiDispo);

            // calcul générateur en mode intermittent
            if ((Rat_char >= 0) & (Rat_char < m_Pint))
            {
                // calcul du rendement minini
                m_Qpmini = (100.0 - m_Rpint_theta / m_PCSI) * (m_Pint * m_PCSI / m_Rpint_theta);
                // valeur de F(x)
                m_Fx = m_Qreqact / (aRat_puiDispo * m_Pint);
                // pertes à l'arret
                m_Qparret = (1 - m_Fx) * (m_Qp0 + m_Q_veilleuse);
                // pertes moyennes totales
                m_Qpx = aRat_puiDispo * (m_Fx * m_Qpmini + m_Qparret);
                // rendement effectif
                m_ETAeff_pc = (m_Qreqact / (m_Qreqact + m_Qpx)) * m_PCSI * 100.0;
            }
            // calcul générateur en mode continu
            else if  (m_Pint <= Rat_char)
            {
                // rendement effectif
                m_ETAeff_pc = m_Rpint_theta - (aRat_puiDispo * m_Pint - m_Qfouact) * ((m_Rpint_theta - m_Rpn_theta) / ( aRat_puiDispo * m_Pint - m_Pmax));
                // calcul des pertes totales
                m_Qpx = (100.0 - m_ETAeff_pc / m_PCSI) * m_Qfouact * m_PCSI / m_ETAeff_pc;
            }
        }

        /// <summary>
        /// For hot water the nominal efficiency gets the slope correction without a cap, and m_Pmax
        /// is the full nominal power scaled by m_Rpn_theta/m_Rpn.
        /// </summary>
        protected override void RendementEnCharge_ECS()
        {
            m_Rpn_theta = m_Rpn + m_a_nom * (m_Theta_mes_nom - m_Theta_aval_corr);
            m_ETAeff_pc = m_Rpn_theta;
            m_Pmax = m_Pn_Gen / m_Rpn * m_Rpn_theta;
        }
    }
}
