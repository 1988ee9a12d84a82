/*
 * Models a vertical fin on the right of an element, with depth Dvd, offset Dpd and element width
 * lp_b. For windows and buffer-space walls it computes the share of direct sun the fin leaves
 * unshaded, but only for vertical orientations with the sun in front of the facade. Every other
 * case leaves FfDir at 1, and each assignment of FfDiff in this class sets it to 1. The calls read
 * Climat.As and EnvironnementProcheDuProjet, so they must follow the step's climate update.
 */
using System;

namespace RE2020.Core.Engine
{
    internal class COMETH_Masque_Vert_Droite : COMETH_Objet, IMoteur_Masque
    {
        private int m_Id_Mas;

        private double m_Dvd;

        private double m_Dpd;

        protected double m_lp_b;

        private double m_FfDir = 1.0;

        public double m_FfDiff = 1.0;

        public int Id_Mas { get => m_Id_Mas; set => m_Id_Mas = value; }

        public double Dpd { get => m_Dpd; set => m_Dpd = value; }

        public double Dvd { get => m_Dvd; set => m_Dvd = value; }

        public double lp_b { get => m_lp_b; set => m_lp_b = value; }

        public double FfDir { get => m_FfDir; set => m_FfDir = value; }

        public double FfDiff { get => m_FfDiff; set => m_FfDiff = value; }

        public COMETH_Masque_Vert_Droite(NORBEMEX_Masque_Vert_Droite aMVD)
            : base()
        {
            Copy(aMVD);
        }

        private void Copy(NORBEMEX_Masque_Vert_Droite aMVD)
        {
            m_Dpd = aMVD.Dpd;
            m_Dvd = aMVD.Dvd;
            m_Id_Mas = aMVD.Index;
            m_lp_b = aMVD.lp_b;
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
            // The tilt Beta, in degrees, must convert to exactly π/2; any other tilt keeps both
            // factors at 1.
            if (EnvironnementProcheDuProjet.Beta[aBaie.Id_Ori] * Math.PI / 180.0 == Math.PI / 2.0)
            {
                double AzSoleil_MoinsAlpha = (Climat.As.Valeur - EnvironnementProcheDuProjet.Alpha[aBaie.Id_Ori]) * Math.PI / 180.0;
                if (Math.Cos(AzSoleil_MoinsAlpha) >= 0.00005 && m_Dvd > 0.0)
                {
                    // The minus sign makes the shadow length positive only when tan(As-Alpha) is
                    // negative, i.e. for relative azimuths between -90° and 0°. On the other side
                    // Math.Max yields 0, and the clamp then keeps FfDir at 1 when Dpd ≥ 0.
                    dist_ch_m = Math.Max(0.0, (0.0 - m_Dvd) * Math.Tan(AzSoleil_MoinsAlpha));
                    // This is the unshaded share of width lp_b, clamped to [0,1]. For example,
                    // Dvd=0.5 and a relative azimuth of -45° give dist_ch_m=0.5. With Dpd=0.2 and
                    // lp_b=1.2 the result is 1-0.3/1.2=0.75. lp_b is expected to be non-zero.
                    m_FfDir = Math.Min(Math.Max(0.0, 1.0 - (dist_ch_m - m_Dpd) / m_lp_b), 1.0);
                }
            }
        }

        /// <summary>
        /// For solar loops every path ends with FfDir and FfDiff at 1, whatever the sun position.
        /// </summary>
        public void calcul_coefficient_affaiblissement_solaire(IMoteur_Boucle_Solaire aBoucleSolaire)
        {
            m_FfDiff = 1.0;
            m_FfDir = 1.0;
            if (EnvironnementProcheDuProjet.Beta[aBoucleSolaire.Id_Ori] * Math.PI / 180.0 == Math.PI / 2.0)
            {
                double AzSoleil_MoinsAlpha = (Climat.As.Valeur - EnvironnementProcheDuProjet.Alpha[aBoucleSolaire.Id_Ori]) * Math.PI / 180.0;
                if (Math.Cos(AzSoleil_MoinsAlpha) >= 0.00005 && m_Dvd > 0.0)
                {
                    Math.Max(0.0, (0.0 - m_Dvd) * Math.Tan(AzSoleil_MoinsAlpha));
                    m_FfDir = 1.0;
                }
            }
        }

        public void calcul_coefficient_affaiblissement_solaire(IMoteur_Capteur_PV aCapteur_PV)
        {
            m_FfDir = 1.0;
        }

        public void calcul_coefficient_affaiblissement_solaire(IMoteur_Lineaire aLineaire)
        {
            m_FfDir = 1.0;
        }

        /// <summary>
        /// Applies the same calculation as for windows to walls bordering a buffer space, so lp_b
        /// must be non-zero here too.
        /// </summary>
        public void calcul_coefficient_affaiblissement_solaire(IMoteur_Paroi_Ext_Espace_Tampon aParoi_Ext_Espace_Tampon)
        {
            double dist_ch_m = 0.0;
            m_FfDiff = 1.0;
            m_FfDir = 1.0;
            if (EnvironnementProcheDuProjet.Beta[aParoi_Ext_Espace_Tampon.Id_Ori] * Math.PI / 180.0 == Math.PI / 2.0)
            {
                double AzSoleil_MoinsAlpha = (Climat.As.Valeur - EnvironnementProcheDuProjet.Alpha[aParoi_Ext_Espace_Tampon.Id_Ori]) * Math.PI / 180.0;
                if (Math.Cos(AzSoleil_MoinsAlpha) >= 0.00005 && m_Dvd > 0.0)
                {
                    dist_ch_m = Math.Max(0.0, (0.0 - m_Dvd) * Math.Tan(AzSoleil_MoinsAlpha));
                    m_FfDir = Math.Min(Math.Max(0.0, 1.0 - (dist_ch_m - m_Dpd) / m_lp_b), 1.0);
                }
            }
        }
    }
}
