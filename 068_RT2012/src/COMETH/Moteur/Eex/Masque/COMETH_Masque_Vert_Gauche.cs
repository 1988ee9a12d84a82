/*
 * Works like COMETH_Masque_Vert_Droite and computes FfDir for bays and buffer-space exterior walls
 * from the shadow this mask casts along a vertical facade. The sign of the tangent is reversed, so
 * the shadow appears when the sun azimuth is above the orientation azimuth. Both computed
 * overloads reset the factors to 1 and apply the same vertical-orientation and sun-in-front checks
 * before clamping the result to [0, 1]. Opaque walls, linear elements, PV collectors and solar
 * loops only set FfDir to 1 and leave FfDiff as it was.
 */
using System;
using System.ComponentModel.Composition;
using System.Linq;


using RT2012.Extensions;
using RT2012.Extensions.Boucle_Solaire;
using RT2012.Extensions.PlugOut;
using RT2012.Extensions.EspaceTampon;

using COMETH.Moteur.Eex.Meteo;

namespace COMETH.Moteur.Eex.Masque
{
    internal class COMETH_Masque_Vert_Gauche : COMETH_Objet, IMoteur_Masque
    {
        private int m_Id_Mas = 0;

        /// <summary>
        /// m_Dvg scales the tangent of the azimuth difference into a shadow length; m_Dpg is the
        /// part of that length that causes no loss.
        /// </summary>
        private double m_Dvg = 0.0;
        /// <summary>
        /// Length over which the factor falls from 1 to 0 once the shadow passes Dpg.
        /// </summary>
        protected double m_lp_b = 0.0;
        private double m_Dpg = 0.0;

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
        private double Dpg
        {
            get
            {
                return this.m_Dpg;
            }
            set
            {
                this.m_Dpg = value;
            }
        }
        private double Dvg
        {
            get
            {
                return this.m_Dpg;
            }
            set
            {
                this.m_Dpg = value;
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

        public COMETH_Masque_Vert_Gauche(NORBEMEX_Masque_Vert_Gauche aMVG)
        {
            this.Copy(aMVG);
        }

        /// <summary>
        /// Fills the fields from the input object. The constructor calls it, and it is public, so
        /// it can also refresh an existing instance.
        /// </summary>
        public void Copy(NORBEMEX_Masque_Vert_Gauche aMVG)
        {
            this.m_Dpg = aMVG.Dpg;
            this.m_Dvg = aMVG.Dvg;
            this.m_Id_Mas = aMVG.Index;
            this.m_lp_b = aMVG.lp_b;
        }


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
            // Exact floating-point comparison of Beta in radians with π/2; any other inclination
            // leaves both factors at 1.
            if ((EnvironnementProcheDuProjet.Beta[aBaie.Id_Ori] * Math.PI / 180) == Math.PI / 2)
            {
                double AzSoleil_MoinsAlpha = (Climat.As.Valeur - EnvironnementProcheDuProjet.Alpha[aBaie.Id_Ori]) * (Math.PI / 180.0);
                
                // A sun about 90° or more off the facade normal leaves FfDir at 1.
                if (Math.Cos(AzSoleil_MoinsAlpha) >= .00005)
                {
                    if (this.m_Dvg > 0.0)
                    {
                        // Positive when the sun azimuth lies between the orientation azimuth and
                        // 90° above it; otherwise the length clamps to 0 and FfDir stays 1.
                        dist_ch_m = Math.Max(0.0, this.m_Dvg * Math.Tan(AzSoleil_MoinsAlpha));
                        // Example: Dvg = 2 and difference 45° (tan = 1) give a shadow of 2; with
                        // Dpg = 1 and lp_b = 2, 1 - (2 - 1)/2 = 0.5. Shadows longer than Dpg +
                        // lp_b give 0.
                        this.m_FfDir = Math.Min(Math.Max(0.0, 1.0 - ((dist_ch_m - this.m_Dpg) / this.m_lp_b)), 1.0);
                    }
                }
            }
        }

        public void calcul_coefficient_affaiblissement_solaire(IMoteur_Lineaire aLineaire)
        {
            // Aucun effet de masque proche sur les ponts thermiques
            this.m_FfDir = 1.0;
            // ffDiff assumé dans le Moteur Scd_Limitation_Apport_Solaire_Depassement 
        }
        
        public void calcul_coefficient_affaiblissement_solaire(IMoteur_Capteur_PV aCapteur_PV)
        {
            this.m_FfDir = 1.0;
        }
        public void calcul_coefficient_affaiblissement_solaire(IMoteur_Boucle_Solaire aBoucleSolaire)
        {
            this.m_FfDir = 1.0;
        }

        /// <summary>
        /// Same calculation as the bay overload, for the orientation of the buffer-space exterior
        /// wall.
        /// </summary>
        public void calcul_coefficient_affaiblissement_solaire(IMoteur_Paroi_Ext_Espace_Tampon aParoi_Ext_Espace_Tampon)
        {
            // ffpr_vg
            double dist_ch_m = 0.0;

            this.m_FfDiff = 1.0;
            this.m_FfDir = 1.0;
            if ((EnvironnementProcheDuProjet.Beta[aParoi_Ext_Espace_Tampon.Id_Ori] * Math.PI / 180) == Math.PI / 2)
            {
                double AzSoleil_MoinsAlpha = (Climat.As.Valeur - EnvironnementProcheDuProjet.Alpha[aParoi_Ext_Espace_Tampon.Id_Ori]) * (Math.PI / 180.0);
                
                if (Math.Cos(AzSoleil_MoinsAlpha) >= .00005)
                {
                    if (this.m_Dvg > 0.0)
                    {
                        dist_ch_m = Math.Max(0.0, this.m_Dvg * Math.Tan(AzSoleil_MoinsAlpha));
                        this.m_FfDir = Math.Min(Math.Max(0.0, 1.0 - ((dist_ch_m - this.m_Dpg) / this.m_lp_b)), 1.0);
                    }
                }
            }
        }
    }
}
