/*
 * Models a distant vertical mask, given by distance De and height Hpe, for one stored orientation.
 * Every element-specific overload ignores its argument and passes that orientation to the int
 * overload. The int overload resets both factors to 1, then sets FfDir to 0 when the sun ray
 * toward that orientation passes below the mask top. It reads the Climat sun position and
 * EnvironnementProcheDuProjet.Alpha, so it must run after the climate update for the step.
 */
using System;

namespace RE2020.Core.Engine
{
    internal class COMETH_Masque_Lointain_Vertical : COMETH_Objet, IMoteur_Masque
    {
        private int m_Id_Ori;

        private int m_Id_Mas;

        private double m_De;

        private double m_Hpe;
        public double m_FfDir = 1;

        public double m_FfDiff = 1;

        public double FfDir { get => m_FfDir; set => m_FfDir = value; }

        public double FfDiff { get => m_FfDiff; set => m_FfDiff = value; }

        public double De { get => m_De; set => m_De = value; }

        public double Hpe { get => m_Hpe; set => m_Hpe = value; }

        public COMETH_Masque_Lointain_Vertical(NORBEMEX_Masque_Lointain_Vertical aMLV)
            : base()
        {
            Copy(aMLV);
        }

        /// <summary>
        /// Takes the mask id from the source's Index and the orientation from its Id_Ori.
        /// </summary>
        public void Copy(NORBEMEX_Masque_Lointain_Vertical aMLV)
        {
            m_De = aMLV.De;
            m_Hpe = aMLV.Hpe;
            m_Id_Mas = aMLV.Index;
            m_Id_Ori = aMLV.Id_Ori;
        }

        public void calcul_coefficient_affaiblissement_solaire(IMoteur_Paroi_Ext_Espace_Tampon aParoi_Ext_Espace_Tampon)
        {
            calcul_coefficient_affaiblissement_solaire(m_Id_Ori);
        }

        public void calcul_coefficient_affaiblissement_solaire(IMoteur_Paroi_Opaque aParoi_Opaque)
        {
            calcul_coefficient_affaiblissement_solaire(m_Id_Ori);
        }

        public void calcul_coefficient_affaiblissement_solaire(IMoteur_Baie aBaie)
        {
            calcul_coefficient_affaiblissement_solaire(m_Id_Ori);
        }

        public void calcul_coefficient_affaiblissement_solaire(IMoteur_Lineaire aLineaire)
        {
            calcul_coefficient_affaiblissement_solaire(m_Id_Ori);
        }

        public void calcul_coefficient_affaiblissement_solaire(IMoteur_Capteur_PV aCapteur_PV)
        {
            calcul_coefficient_affaiblissement_solaire(m_Id_Ori);
        }

        public void calcul_coefficient_affaiblissement_solaire(IMoteur_Boucle_Solaire aBoucleSolaire)
        {
            calcul_coefficient_affaiblissement_solaire(m_Id_Ori);
        }

        public void calcul_coefficient_affaiblissement_solaire(int aId_Ori)
        {
            double Azs_MoinsAlpha = 0.0;
            m_FfDiff = 1.0;
            m_FfDir = 1.0;
            m_FfDir = 1.0;
            Azs_MoinsAlpha = (Climat.As.Valeur - EnvironnementProcheDuProjet.Alpha[aId_Ori]) * Math.PI / 180.0;
            // A cosine of at least 0.00005 keeps only suns in front of the facade.
            // De·tan(Hs)/cos(As-Alpha) is the ray height at the mask: De=10, Hs=30° and relative
            // azimuth 0 give about 5.77, below Hpe=8, so FfDir becomes 0. Hpe ≤ 0 never shades,
            // and FfDiff stays 1.
            if (Math.Cos(Azs_MoinsAlpha) >= 0.00005 && m_Hpe > 0.0 && m_De * Math.Tan(Climat.Hs.Valeur * Math.PI / 180.0) / Math.Cos(Azs_MoinsAlpha) < m_Hpe)
            {
                m_FfDir = 0.0;
                m_FfDir = 0.0;
            }
        }
    }
}
