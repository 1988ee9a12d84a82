/*
 * Models an oil-fuelled combustion generator serving both heating and hot-water requests. Its two
 * Run methods share the same sequence: reset, the four base steps, then writing a fresh
 * consumption record and the supplied energy into the output-data object at the current simulation
 * step. Unlike the fixed-efficiency case, it corrects the nominal and intermediate efficiencies
 * for the corrected downstream temperature, using per-generator slopes around measured reference
 * temperatures. It also scales maximum power by the corrected efficiency, grows standby losses
 * with the downstream-to-ambient temperature gap, and adds the m_Q_veilleuse term to the losses
 * while the burner is stopped.
 */
using System;
using System.Linq;

namespace RE2020.Core.Engine
{
    class COMETH_Generateur_ChaudiereFioul : COMETH_Generateur_Combustion, IMoteur_Service_Chauffage, IMoteur_Service_ECS
    {

        /// <summary>
        /// Copies the efficiency slopes and their reference temperatures, which the
        /// RendementEnCharge overrides need, along with the seasonal ECS identifier.
        /// </summary>
        private void Copy(COMETH_Data_Generateur_ChaudiereFioul aGenerateur_Combustion)
        {
            m_a_int         = aGenerateur_Combustion.a_int;
            m_a_nom         = aGenerateur_Combustion.a_nom;
            m_Theta_mes_int = aGenerateur_Combustion.Theta_mes_int;
            m_Theta_mes_nom = aGenerateur_Combustion.Theta_mes_nom;
            Id_Saisonnier_ECS = aGenerateur_Combustion.Id_Saisonnier_ECS;
        }


        /// <summary>
        /// new hides the inherited member of the same name; code that holds a base-typed reference
        /// keeps the inherited value.
        /// </summary>
        public new E_Id_Saisonnier_ECS Id_Saisonnier_ECS { get; set; } = E_Id_Saisonnier_ECS.Annuel;

        public double Pn_Gen_Ch => m_Pn_Gen;
        public RT_Consommations_Energies Q_Cef_Ch { get; private set; }

        public double Pn_Gen_Ecs => m_Pn_Gen;
        public RT_Consommations_Energies Q_Cef_Ecs { get; private set; }

        public COMETH_Generateur_ChaudiereFioul(COMETH_Data_Generateur_ChaudiereFioul aGenerateur_Combustion, COMETH_Data_Sortie_Generateur aData_Sortie_Generateur, int aPos_Gen, int Id_raccord_gnr) :
            base(aGenerateur_Combustion, aData_Sortie_Generateur, aPos_Gen, Id_raccord_gnr)
        {
             Copy(aGenerateur_Combustion);

            Q_Cef_Ch  = new RT_Consommations_Energies();
            Q_Cef_Ecs = new RT_Consommations_Energies();
        }

        // indice de charge du générateur, défini pour les puissances chauffage et ECS de façon indépendante
        public int IdGnr_ecs_saisonnier { get; set; }

        /// <summary>
        /// Returns the energy supplied for this heating request after the base steps have filled
        /// m_Q_cons, gk and m_Q_fou.
        /// </summary>
        public double Run_Ch(double aQreq, double aTheta_aval, double aRat_puiDispo)
        {
            Init_Variables();

            Pre_Calculs_Communs_Tous_Postes(aTheta_aval);
            Calcul_Differencies_Par_Poste_Chauffage(aQreq, aRat_puiDispo);
            Post_Calculs_Communs_Tous_Postes(aQreq);
            Calcul_Final_Donnees_Sortie(aQreq);

            Q_Cef_Ch = new RT_Consommations_Energies();
            Q_Cef_Ch[Id_En_Gen] = m_Q_cons;
            // += keeps the fuel consumption if Id_En_Gen is itself Electricite.
            Q_Cef_Ch[E_Id_En_Gen.Electricite] += gk;
            int i = Cadenceur.T_Simul.Valeur;

            m_Data_Sortie_Generateur.O_Q_Cef[i].Add(E_Fonction_Generateur.Chauffage, Q_Cef_Ch);
            // Summed with any other heating supply already recorded for the same step.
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
            m_Data_Sortie_Generateur.O_Q_fou_Ecs[i] += m_Q_fou;

            return m_Q_fou;
        }

        protected override void PertesChargeNulle()
        {
            // Below ambient the loss is set to zero. This also keeps Math.Pow from getting a
            // negative base with a fractional exponent, which would return NaN.
            if (m_Theta_aval_corr < m_Theta_amb)
            {
                m_Qp0 = 0;
            }
            else
            {
                // Example: m_Qpo30 = 0.2 and m_Rpn = 90 give 0.2222 at a 30 K gap. At 60 K the
                // factor 2^1.25 ≈ 2.378 raises this to about 0.528.
                m_Qp0 = m_Qpo30 / (m_Rpn / 100.0) * Math.Pow((m_Theta_aval_corr - m_Theta_amb) / 30.0, 1.25);
            }
        }
        protected override void RendementEnCharge_Chauffage()
        {
            // Efficiencies rise by the slope for each degree below the reference temperature and
            // are capped at their maxima. Example: m_Rpn 90, m_a_nom 0.1, reference 70, corrected
            // downstream temperature 50 gives 92, unless Rpnom_max is lower.
            m_Rpn_theta   = Math.Min(Rpnom_max, m_Rpn + m_a_nom * (m_Theta_mes_nom - m_Theta_aval_corr));
            m_Rpint_theta = Math.Min(Rpint_max, m_Rpint + m_a_int * (m_Theta_mes_int - m_Theta_aval_corr));
        }
        protected override void PuissanceMaximale_Chauffage(double aRat_puiDispo)
        {
            // Scales the maximum power by m_Rpn_theta/m_Rpn. Example: ratio 1, m_Pn_Gen 20, m_Rpn
            // 90, m_Rpn_theta 92 gives about 20.44.
            m_Pmax = aRat_puiDispo * m_Pn_Gen / m_Rpn * m_Rpn_theta;
        }
        protected override void EnergieFournie_Chauffage()
        {
            // Caps the supply at m_Pmax and sets the load rate. A zero m_Pmax makes that division
            // NaN or infinite.
            m_Qfouact = Math.Min(m_Qreqact, m_Pmax);
            m_Taux_Charge = m_Qfouact / m_Pmax;
        }

        /// <summary>
        /// Splits into intermittent and continuous modes at m_Pint, as with the load ratio, but
        /// uses the temperature-corrected efficiencies. A negative ratio enters neither branch, so
        /// m_ETAeff_pc keeps its earlier value. m_Qpx is recomputed from the efficiency after
        /// either branch.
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
                m_Qparret = (1.0 - m_Fx) * (m_Qp0 + m_Q_veilleuse);
                // pertes moyennes totales
                m_Qpx = aRat_puiDispo * (m_Fx * m_Qpmini + m_Qparret);
                // rendement effectif
                m_ETAeff_pc = (m_Qreqact / (m_Qreqact + m_Qpx)) * m_PCSI * 100.0;
            }
            // calcul générateur en mode continu
            else if (m_Pint <= Rat_char)
            {
                // rendement effectif
                m_ETAeff_pc = m_Rpint_theta - (aRat_puiDispo * m_Pint - m_Qfouact) * ((m_Rpint_theta - m_Rpn_theta) / ( aRat_puiDispo * m_Pint - m_Pmax));
            }
            // calcul des pertes totales
            m_Qpx = (100.0 - m_ETAeff_pc / m_PCSI) * m_Qfouact * m_PCSI / m_ETAeff_pc;
        }

        /// <summary>
        /// For hot water the slope correction is applied without the Rpnom_max cap, and m_Pmax uses
        /// the full nominal power with no available-power ratio.
        /// </summary>
        protected override void RendementEnCharge_ECS()
        {
            // correction $R_{p,n,\theta} = R_{p,n}$ (6.10.4.2.27)
            m_Rpn_theta = m_Rpn + m_a_nom * (m_Theta_mes_nom - m_Theta_aval_corr);
            m_ETAeff_pc = m_Rpn_theta;
            // $P_{max} = P_{n,gen}$ (6.10.4.2.47-48)
            m_Pmax = m_Pn_Gen / m_Rpn * m_Rpn_theta;
        }
    }
}
