/*
 * Computes the direct-sun factor FfDir that this mask applies to an element, from the length of
 * shadow it casts along a vertical facade. Only bays and buffer-space exterior walls get a
 * computed value, and both use the same steps. Each resets the factors to 1, requires a vertical
 * orientation (Beta of 90°) and requires the sun in front of the facade. It then turns the shadow
 * length into a fraction between 0 and 1. Opaque walls, linear elements, PV collectors and solar
 * loops end with FfDir at 1. Sun azimuth comes from Climat and orientation angles from
 * EnvironnementProcheDuProjet, indexed by the element's Id_Ori.
 */
using System;
using System.ComponentModel.Composition;
using System.Linq;


using RT2012.Extensions;

using COMETH.Moteur.Eex.Meteo;
using RT2012.Extensions.Boucle_Solaire;
using RT2012.Extensions.PlugOut;
using RT2012.Extensions.EspaceTampon;


namespace COMETH.Moteur.Eex.Masque
{
    internal class COMETH_Masque_Vert_Droite : COMETH_Objet, IMoteur_Masque
    {
        private int m_Id_Mas = 0;

        /// <summary>
        /// m_Dvd multiplies the tangent of the azimuth difference to give the shadow length; m_Dpd
        /// is the part of that length that causes no loss.
        /// </summary>
        private double m_Dvd = 0.0;
        private double m_Dpd = 0.0;
        /// <summary>
        /// Divisor of the shadow length beyond Dpd: the factor falls from 1 to 0 as the shadow
        /// grows from Dpd to Dpd + lp_b.
        /// </summary>
        protected double m_lp_b = 0.0;

        private double m_FfDir = 1.0;
        public double m_FfDiff = 1.0;

        public int Id_Mas
        {
            get
            {
                return this.m_Id_Mas;
            }
            set
            {
                this.m_Id_Mas = value;
            }
        }
        public double Dpd
        {
            get
            {
                return this.m_Dpd;
            }
            set
            {
                this.m_Dpd = value;
            }
        }
        public double Dvd
        {
            get
            {
                return this.m_Dvd;
            }
            set
            {
                this.m_Dvd = value;
            }
        }
        public double lp_b
        {
            get
            {
                return this.m_lp_b;
            }
            set
            {
                this.m_lp_b = value;
            }
        }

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

        public COMETH_Masque_Vert_Droite(NORBEMEX_Masque_Vert_Droite aMVD)
        {
            this.Copy(aMVD);
        }

        private void Copy(NORBEMEX_Masque_Vert_Droite aMVD)
        {
            this.m_Dpd = aMVD.Dpd;
            this.m_Dvd = aMVD.Dvd;
            this.m_Id_Mas = aMVD.Index;
            this.m_lp_b = aMVD.lp_b;
        }

        /// <summary>
        /// Sets only FfDir; FfDiff keeps the value left by the previous call on this object.
        /// </summary>
        public void calcul_coefficient_affaiblissement_solaire(IMoteur_Paroi_Opaque aParoi_Opaque)
        {
            // Aucun effet de masque proche sur les maçonneries et fenêtres de toits (masque vert levant)
            this.m_FfDir = 1.0;
            // ffDiff assumé dans le Moteur Scd_Limitation_Apport_Solaire_Depassement
        }


        public void calcul_coefficient_affaiblissement_solaire(IMoteur_Baie aBaie)
        {
            double dist_ch_m = 0.0;

            this.m_FfDiff = 1.0;
            this.m_FfDir = 1.0;
            // Beta is converted to radians and compared with π/2 by exact equality, so any other
            // inclination leaves both factors at 1.
            if((EnvironnementProcheDuProjet.Beta[aBaie.Id_Ori] * Math.PI/180) == Math.PI/2)
            {
                double AzSoleil_MoinsAlpha = (Climat.As.Valeur - EnvironnementProcheDuProjet.Alpha[aBaie.Id_Ori]) * (Math.PI / 180.0);

                // Skips suns about 90° or more away from the facade normal; FfDir then stays 1.
                if (Math.Cos(AzSoleil_MoinsAlpha) >= .00005)
                {
                    if (this.m_Dvd > 0.0)
                    {
                        // Shadow length along the facade. -Dvd · tan is positive only when the sun
                        // azimuth is below the orientation azimuth; otherwise it clamps to 0 and
                        // FfDir stays 1.
                        dist_ch_m = Math.Max(0.0, -this.m_Dvd * Math.Tan(AzSoleil_MoinsAlpha));
                        // Fraction of lp_b not covered by the shadow past Dpd, clamped to [0, 1].
                        // Example: Dvd = 2 and difference -30° (tan ≈ -0.577) give 1.155; with Dpd
                        // = 0.5 and lp_b = 1.3, 1 - 0.655/1.3 ≈ 0.50. A shadow shorter than Dpd
                        // gives more than 1, which is clamped to 1.
                        this.m_FfDir = Math.Min(Math.Max(0.0, 1.0 - ((dist_ch_m - this.m_Dpd) / this.m_lp_b)), 1.0);
                    }
                }
            }
        }

        /// <summary>
        /// Goes through the same orientation and sun checks as the bay version, but FfDir ends at 1
        /// on every path.
        /// </summary>
        public void calcul_coefficient_affaiblissement_solaire(IMoteur_Boucle_Solaire aBoucleSolaire)
        {
            double dist_ch_m = 0.0;

            this.m_FfDiff = 1.0;
            this.m_FfDir = 1.0;
            if ((EnvironnementProcheDuProjet.Beta[aBoucleSolaire.Id_Ori] * Math.PI / 180) == Math.PI / 2)
            {
                double AzSoleil_MoinsAlpha = (Climat.As.Valeur - EnvironnementProcheDuProjet.Alpha[aBoucleSolaire.Id_Ori]) * (Math.PI / 180.0);

                if (Math.Cos(AzSoleil_MoinsAlpha) >= .00005)
                {
                    if (this.m_Dvd > 0.0)
                    {
                        dist_ch_m = Math.Max(0.0, -this.m_Dvd * Math.Tan(AzSoleil_MoinsAlpha));
                        this.m_FfDir = 1.0;
                    }
                }
            }
        }

        /// <summary>
        /// Leaves FfDiff as the previous call on this object set it.
        /// </summary>
        public void calcul_coefficient_affaiblissement_solaire(IMoteur_Capteur_PV aCapteur_PV)
        {
            this.m_FfDir = 1.0;
        }

        public void calcul_coefficient_affaiblissement_solaire(IMoteur_Lineaire aLineaire)
        {
            // Aucun effet de masque proche sur les ponts thermiques
            this.m_FfDir = 1.0;
            // ffDiff assumé dans le Moteur Scd_Limitation_Apport_Solaire_Depassement 
        }
        /// <summary>
        /// Same calculation as the bay overload, applied to the orientation of the buffer-space
        /// exterior wall.
        /// </summary>
        public void calcul_coefficient_affaiblissement_solaire(IMoteur_Paroi_Ext_Espace_Tampon aParoi_Ext_Espace_Tampon)
        {
            // ffpr_vd
            double dist_ch_m = 0.0;

            this.m_FfDiff = 1.0;
            this.m_FfDir = 1.0;
            if ((EnvironnementProcheDuProjet.Beta[aParoi_Ext_Espace_Tampon.Id_Ori] * Math.PI / 180) == Math.PI / 2)
            {
                double AzSoleil_MoinsAlpha = (Climat.As.Valeur - EnvironnementProcheDuProjet.Alpha[aParoi_Ext_Espace_Tampon.Id_Ori]) * (Math.PI / 180.0);

                if (Math.Cos(AzSoleil_MoinsAlpha) >= .00005)
                {
                    if (this.m_Dvd > 0.0)
                    {
                        dist_ch_m = Math.Max(0.0, -this.m_Dvd * Math.Tan(AzSoleil_MoinsAlpha));
                        this.m_FfDir = Math.Min(Math.Max(0.0, 1.0 - ((dist_ch_m - this.m_Dpd) / this.m_lp_b)), 1.0);
                    }
                }
            }
        }
    }
}
