/*
 * Mirrors the right fin for a fin on the left, with depth Dvg, offset Dpg and width lp_b. The
 * window and buffer-space wall overloads compute an unshaded direct fraction for vertical
 * orientations when the sun faces the facade. The opaque wall, linear, PV and solar loop overloads
 * only reset FfDir to 1. Results depend on the current Climat sun azimuth, so calls must follow
 * the step's climate update.
 */
using System;

namespace RE2020.Core.Engine
{
    internal class COMETH_Masque_Vert_Gauche : COMETH_Objet, IMoteur_Masque
    {
        private int m_Id_Mas;

        private double m_Dpg;

        private double m_Dvg;

        protected double m_lp_b;

        private double m_FfDir = 1.0;

        public double m_FfDiff = 1.0;

        public int Id_Mas { get => m_Id_Mas; set => m_Id_Mas = value; }

        public double lp_b { get => m_lp_b; set => m_lp_b = value; }

        public double FfDir { get => m_FfDir; set => m_FfDir = value; }

        public double FfDiff { get => m_FfDiff; set => m_FfDiff = value; }

        private double Dpg { get => m_Dpg; set => m_Dpg = value; }

        private double Dvg { get => m_Dpg; set => m_Dpg = value; }

        public COMETH_Masque_Vert_Gauche(NORBEMEX_Masque_Vert_Gauche aMVG)
            : base()
        {
            Copy(aMVG);
        }

        public void Copy(NORBEMEX_Masque_Vert_Gauche aMVG)
        {
            m_Dpg = aMVG.Dpg;
            m_Dvg = aMVG.Dvg;
            m_Id_Mas = aMVG.Index;
            m_lp_b = aMVG.lp_b;
        }

        public void calcul_coefficient_affaiblissement_solaire(IMoteur_Paroi_Opaque aParoi_Opaque)
        {
            m_FfDir = 1.0;
        }

        public void calcul_coefficient_affaiblissement_solaire(IMoteur_Baie aBaie)
        {
            double dist_ch_m = 0.0;
            m_FfDiff = 1.0;
            m_FfDir = 1.0;
            // Only elements whose tilt converts to exactly π/2 are handled; other tilts keep both
            // factors at 1.
            if (EnvironnementProcheDuProjet.Beta[aBaie.Id_Ori] * Math.PI / 180.0 == Math.PI / 2.0)
            {
                double AzSoleil_MoinsAlpha = (Climat.As.Valeur - EnvironnementProcheDuProjet.Alpha[aBaie.Id_Ori]) * Math.PI / 180.0;
                if (Math.Cos(AzSoleil_MoinsAlpha) >= 0.00005 && m_Dvg > 0.0)
                {
                    // Without a minus sign, the shadow length is positive only for relative
                    // azimuths between 0° and 90°, the side opposite to the right fin. Otherwise
                    // it is 0, and FfDir stays 1 for a non-negative Dpg.
                    dist_ch_m = Math.Max(0.0, m_Dvg * Math.Tan(AzSoleil_MoinsAlpha));
                    // For example, Dvg=0.5 and a relative azimuth of 30° give tan≈0.577 and
                    // dist_ch_m≈0.289. With Dpg=0.1 and lp_b=1 the result is 1-0.189≈0.81. The value is
                    // clamped to [0,1].
                    m_FfDir = Math.Min(Math.Max(0.0, 1.0 - (dist_ch_m - m_Dpg) / m_lp_b), 1.0);
                }
            }
        }

        public void calcul_coefficient_affaiblissement_solaire(IMoteur_Lineaire aLineaire)
        {
            m_FfDir = 1.0;
        }

        public void calcul_coefficient_affaiblissement_solaire(IMoteur_Capteur_PV aCapteur_PV)
        {
            m_FfDir = 1.0;
        }

        public void calcul_coefficient_affaiblissement_solaire(IMoteur_Boucle_Solaire aBoucleSolaire)
        {
            m_FfDir = 1.0;
        }

        public void calcul_coefficient_affaiblissement_solaire(IMoteur_Paroi_Ext_Espace_Tampon aParoi_Ext_Espace_Tampon)
        {
            double dist_ch_m = 0.0;
            m_FfDiff = 1.0;
            m_FfDir = 1.0;
            if (EnvironnementProcheDuProjet.Beta[aParoi_Ext_Espace_Tampon.Id_Ori] * Math.PI / 180.0 == Math.PI / 2.0)
            {
                double AzSoleil_MoinsAlpha = (Climat.As.Valeur - EnvironnementProcheDuProjet.Alpha[aParoi_Ext_Espace_Tampon.Id_Ori]) * Math.PI / 180.0;
                if (Math.Cos(AzSoleil_MoinsAlpha) >= 0.00005 && m_Dvg > 0.0)
                {
                    // Same formula as for windows, so lp_b must be non-zero. A shadow shorter than
                    // Dpg leaves FfDir clamped at 1.
                    dist_ch_m = Math.Max(0.0, m_Dvg * Math.Tan(AzSoleil_MoinsAlpha));
                    m_FfDir = Math.Min(Math.Max(0.0, 1.0 - (dist_ch_m - m_Dpg) / m_lp_b), 1.0);
                }
            }
        }
    }
}
