/*
 * Decides, for the current sun position, whether a distant vertical mask hides the direct sun from
 * an element. Every element-typed overload ignores its argument and calls the integer version with
 * the orientation index copied at construction, so all elements sharing this mask get the same
 * result. That version reads the sun azimuth and height from Climat and the orientation azimuth
 * from EnvironnementProcheDuProjet. It resets both factors to 1 and drops FfDir to 0 when the mask
 * is taller than the sun ray at the mask's distance; FfDiff is always left at 1. Callers read
 * FfDir after each calculation call.
 */
using System;
using System.ComponentModel.Composition;


using RT2012.Extensions;
using RT2012.Extensions.Boucle_Solaire;
using RT2012.Extensions.PlugOut;
using RT2012.Extensions.EspaceTampon;

namespace COMETH.Moteur.Eex.Masque
{
    internal class COMETH_Masque_Lointain_Vertical : COMETH_Objet, IMoteur_Masque
    {
        /// <summary>
        /// Orientation index used to look up Alpha; the element passed to the overloads has no
        /// effect on it.
        /// </summary>
        private int m_Id_Ori = 0;
        private int m_Id_Mas = 0;

        /// <summary>
        /// m_De and m_Hpe share a length unit: De times tan(sun height) is compared with Hpe.
        /// </summary>
        private double m_De = 0.0;
        private double m_Hpe = 0.0;

        public double m_FfDir = 1.0;
        public double m_FfDiff = 1.0;

        public double FfDir
        {
            get
            {
                return this.m_FfDir;
            }
            set
            {
                this.m_FfDir = value;
            }
        }
        public double FfDiff
        {
            get
            {
                return this.m_FfDiff;
            }
            set
            {
                this.m_FfDiff = value;
            }
        }
        public double De
        {
            get
            {
                return this.m_De;
            }
            set
            {
                this.m_De = value;
            }
        }
        public double Hpe
        {
            get
            {
                return this.m_Hpe;
            }
            set
            {
                this.m_Hpe = value;
            }
        }



        public COMETH_Masque_Lointain_Vertical(NORBEMEX_Masque_Lointain_Vertical aMLV)
        {
            // Copy takes the distance, height, mask index and orientation index from the input
            // object.
            this.Copy(aMLV);
        }

        public void Copy(NORBEMEX_Masque_Lointain_Vertical aMLV)
        {
            this.m_De = aMLV.De;
            this.m_Hpe = aMLV.Hpe;
            this.m_Id_Mas = aMLV.Index;
            this.m_Id_Ori = aMLV.Id_Ori;
        }



        public void calcul_coefficient_affaiblissement_solaire(IMoteur_Paroi_Ext_Espace_Tampon aParoi_Ext_Espace_Tampon)
        {
            this.calcul_coefficient_affaiblissement_solaire(this.m_Id_Ori);
        }
        public void calcul_coefficient_affaiblissement_solaire(IMoteur_Paroi_Opaque aParoi_Opaque)
        {
            this.calcul_coefficient_affaiblissement_solaire(this.m_Id_Ori);
        }
        public void calcul_coefficient_affaiblissement_solaire(IMoteur_Baie aBaie)
        {
            this.calcul_coefficient_affaiblissement_solaire(this.m_Id_Ori);
        }
        public void calcul_coefficient_affaiblissement_solaire(IMoteur_Lineaire aLineaire)
        {
            this.calcul_coefficient_affaiblissement_solaire(this.m_Id_Ori);
        }
        public void calcul_coefficient_affaiblissement_solaire(IMoteur_Capteur_PV aCapteur_PV)
        {
            this.calcul_coefficient_affaiblissement_solaire(this.m_Id_Ori);
        }
        public void calcul_coefficient_affaiblissement_solaire(IMoteur_Boucle_Solaire aBoucleSolaire)
        {
            this.calcul_coefficient_affaiblissement_solaire(this.m_Id_Ori);
        }

        /// <summary>
        /// The factors are reset on every call, so a result that blocked the sun at one position
        /// does not carry over to the next.
        /// </summary>
        public void calcul_coefficient_affaiblissement_solaire(int aId_Ori)
        {
            double Hp = 0.0;
            double Azs_MoinsAlpha = 0;

            this.m_FfDiff = 1.0;
            this.m_FfDir = 1.0;
            this.m_FfDir = 1;


            // Sun azimuth minus orientation azimuth, converted from degrees to radians.
            Azs_MoinsAlpha = (Climat.As.Valeur - EnvironnementProcheDuProjet.Alpha[aId_Ori]) * (Math.PI / 180.0);

            // A cosine below 0.00005 means the sun is about 90° or more off the facade normal, so
            // the test is skipped and FfDir stays 1.
            if (Math.Cos(Azs_MoinsAlpha) >= .00005)
            {
                // Att_ajustement_ombrage_lointain_vertical
                if (this.m_Hpe > 0.0)
                {
                    // Height of the sun ray after the horizontal distance De / cos(difference).
                    // Example: De = 10, sun height 30° (tan ≈ 0.577) and difference 0 give Hp ≈
                    // 5.77, so Hpe = 8 blocks; at a 60° difference cos = 0.5 gives Hp ≈ 11.5, and
                    // Hpe = 8 no longer blocks.
                    Hp = (this.m_De * Math.Tan(Climat.Hs.Valeur * Math.PI / 180)) / Math.Cos(Azs_MoinsAlpha);

                    if (Hp < this.m_Hpe)
                    {
                        this.m_FfDir = 0.0;
                        this.m_FfDir = 0.0;
                    }
                }
            }
        }

    }
}
