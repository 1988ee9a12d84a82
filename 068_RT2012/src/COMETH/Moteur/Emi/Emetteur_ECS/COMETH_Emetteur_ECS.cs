/*
 * Computes an emitter's daily domestic hot-water need for the current simulation step.
 * Calcul_Besoins_ECS reads that step's V40_h entry and the climate's water temperature. It fills
 * qw, corrected by corr_em_e, and qw_brut, uncorrected, both scaled by the gap to the draw-off
 * temperature m_Theta_uw of 40 °C.
 */
namespace COMETH.Moteur.Emi.Emetteur_ECS
{
    using COMETH.Moteur.Constantes;

    using RT2012.Extensions.Emetteur_ECS;

    public class COMETH_Emetteur_ECS : COMETH_Objet, IMoteur_Emetteur_ECS
    {
        public COMETH_Emetteur_ECS()
        {
            // Without an input description, i_ecs gets one zero entry per simulation step, and
            // V40_h stays unset until its setter is used.
            m_i_ecs = new double[this.Cadenceur.Duree_Simul.Valeur];
        }

        public COMETH_Emetteur_ECS(NORBEMEX_Emetteur_ECS aEmetteur_ECS)
        {
            Copy(aEmetteur_ECS);
        }

        public void Copy(NORBEMEX_Emetteur_ECS aEmetteur_ECS)
        {
            Index = aEmetteur_ECS.Index;
            m_V40_h = aEmetteur_ECS.V40_h;
            m_corr_em_e = aEmetteur_ECS.Corr_em_e;
            // The array reference is taken from the input object as it is.
            m_i_ecs = aEmetteur_ECS.Index_generation_ecs;
            m_agr_em_e = aEmetteur_ECS.Agr_em_e;
        }

        private double[] m_i_ecs;

        private double m_agr_em_e;

        private double[] m_V40_h; // Volume d’eau chaude calculé avec une température de puisage de 40°C

        private double m_corr_em_e;

        private double m_qw;

        private double m_qw_brut;

        public double[] V40_h
        {
            set { m_V40_h = value; }
        }

        public double corr_em_e
        {
            set { m_corr_em_e = value; }
        }

        public double[] i_ecs
        {
            get
            {
                return m_i_ecs;
            }
            set
            {
                m_i_ecs = value;
            }
        }

        public double agr_em_e
        {
            get
            {
                return m_agr_em_e;
            }
            set
            {
                m_agr_em_e = value;
            }
        }

        public double qw
        {
            get { return m_qw; }
        }

        public double qw_brut
        {
            get { return m_qw_brut; }
        }

        public void Calcul_Besoins_ECS()
        {
            // V40_h must hold an entry for the current step index.
            int i = this.Cadenceur.T_Simul.Valeur;

            double lTheta_w = Climat.Teau.Valeur;

            //qw : besoins spécifiques journaliers d’eau chaude sanitaire (en Wh/m2.j)
            // cf. ligne 210/atlase/module_rt/gaiagro.f
            m_qw = 1.160674 * (m_V40_h[i] * m_corr_em_e) * (COMETH_Constantes.m_Theta_uw - lTheta_w);
            // Example: V40_h 2, corr_em_e 0.9 and water at 10 °C give qw = 1.160674·1.8·30 ≈ 62.68
            // and qw_brut = 1.160674·2·30 ≈ 69.64.
            m_qw_brut = 1.160674 * m_V40_h[i] * (COMETH_Constantes.m_Theta_uw - lTheta_w);
        }
    }

    public class COMETH_Emetteur_ECS_Collection : COMETH_Collection_Base<COMETH_Emetteur_ECS>
    {

    }
}
