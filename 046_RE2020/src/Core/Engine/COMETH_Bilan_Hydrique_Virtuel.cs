/*
 * For a group with no moisture balance of its own, sets its air temperature and end humidity to
 * the flow-weighted averages of the supply-air exchanges with positive flow. It then raises the
 * temperature event and the humidity event.
 */
namespace RE2020.Core.Engine
{
    internal class COMETH_Bilan_Hydrique_Virtuel : COMETH_Bilan_Hydrique
    {

        #region Constructeur

        public COMETH_Bilan_Hydrique_Virtuel(COMETH_Groupe aGroupe)
            : base(aGroupe)
        {
        }
        #endregion

        #region Services
        public override void Bilan_hydrique()
        {   
            double lSomme_Qm_souf = 0;
            double lSomme_Qma_Wj = 0;
            // Total of the positive supply flows, used as the divisor below; entries with zero or
            // negative flow are ignored.
            for (int i = 0; i < m_Groupe.Echange_Air_Souffle.Count; i++)
            {
                if (m_Groupe.Echange_Air_Souffle[i].Qmaj > 0)
                {
                    lSomme_Qm_souf += m_Groupe.Echange_Air_Souffle[i].Qmaj;
                    lSomme_Qma_Wj += m_Groupe.Echange_Air_Souffle[i].Wj;
                }
            }

            m_Groupe.Croisement_Emetteur_Rc.Rc.Temp_air = 0;
            m_Groupe.Wi_fin = 0;
            // For example, flows of 1 and 3 at 20 and 24 °C give (20 + 72)/4 = 23 °C; humidity is
            // averaged the same way.
            for (int i = 0; i < m_Groupe.Echange_Air_Souffle.Count; i++)
            {
                if (m_Groupe.Echange_Air_Souffle[i].Qmaj > 0)
                {
                    m_Groupe.Croisement_Emetteur_Rc.Rc.Temp_air += m_Groupe.Echange_Air_Souffle[i].Taj * m_Groupe.Echange_Air_Souffle[i].Qmaj;
                    m_Groupe.Wi_fin += m_Groupe.Echange_Air_Souffle[i].Wj * m_Groupe.Echange_Air_Souffle[i].Qmaj;
                }
            }
            // With no positive flow, both temperature and humidity are set to 0.
            if (lSomme_Qm_souf != 0)
            {
                m_Groupe.Croisement_Emetteur_Rc.Rc.Temp_air /= lSomme_Qm_souf;
                m_Groupe.Wi_fin /= lSomme_Qm_souf;
            }
            else
            {
                m_Groupe.Croisement_Emetteur_Rc.Rc.Temp_air = 0;
                m_Groupe.Wi_fin = 0;
            }
            // Temperature is broadcast before humidity.
            m_Groupe.Croisement_Emetteur_Rc.Rc.Call_Broadcast_Ti_Event();
            Call_Broadcast_Wi_Event();
        }
        #endregion

    }
}
