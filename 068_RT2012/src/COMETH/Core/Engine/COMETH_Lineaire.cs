// Brought from 046_RE2020 (Core/Engine/COMETH_Lineaire.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using System;
using COMETH.Moteur.Bat.Lineaire;
using RT2012.Extensions.EspaceTampon;
using RT2012.Extensions.PlugOut;

namespace COMETH
{
    /// <summary>
    /// Represents a linear envelope element whose loss coefficient is Psil times Ll and whose solar
    /// and sky-vault fluxes scale with its length Ll. Data are copied once from a
    /// NORBEMEX_Lineaire. The constructor then hooks an hourly Cadenceur handler that refreshes the
    /// solar factor m_Sfl, and uses the input's flags to choose the sky-vault formula and the
    /// vegetated or plain factor rule. Calcul_ISR must run before Calcul_Flux_sh_s, which reads the
    /// irradiance it stores.
    /// </summary>
    public class COMETH_Lineaire : COMETH_Objet, IMoteur_Element_Enveloppe_Connecte_EspaceTampon, IMoteur_Lineaire
    {
        private int m_Id_Et;
        private int m_Id_Ori;
        private double m_bl;
        private double m_Ll;
        private double m_Psil;
        private int[] m_Id_Mas;
        private double m_Sfl_NonVegetalise_annee;
        private double m_Sfl_NonVegetalise_ete;
        private double m_Sfl_Vegetalise_annee;
        private double m_Sfl_Vegetalise_ete;
        private int m_T_Simul_Deb_V;
        private int m_T_Simul_Fin_V;
        private double m_FfDir = 1;
        private double m_FfDiff = 1;
        private double m_Bther = 1;
        private double m_Bvoute = 1;
        private double m_Bsol = 1;
        /// <summary>
        /// This factor converts degrees to radians for the orientation angle Beta.
        /// </summary>
        private const double m_Pi_Par_180 = Math.PI / 180;
        private double m_Isr_or;
        private double m_Sfl;
        public D_Calcul_Phi_Sh_Vc Calcul_Flux_sh_vc;
        /// <summary>
        /// The rule is set once in the constructor and runs only on each new hour, so m_Sfl stays 0
        /// until the first hour event.
        /// </summary>
        private D_Calcul_Sfl Calcul_Sfl;

        #region Constructeur_Simple

        public COMETH_Lineaire(NORBEMEX_Lineaire aILineaire)
        {
            Copy(aILineaire);
            Cadenceur.OnNewHour += COMETH_Lineaire_OnNewHour;

            if (!aILineaire.Is_Detail_Calcul)
                Calcul_Flux_sh_vc = Calcul_Flux_sh_vc_Detaille;
            else
                Calcul_Flux_sh_vc = Calcul_Flux_sh_vc_Simplifie;

            if (aILineaire.Is_Vegetalise)
                Calcul_Sfl = Calcul_Sfl_Vegetalise;
            else
                Calcul_Sfl = Calcul_Sfl_Non_Vegetalise;
        }

        private void COMETH_Lineaire_OnNewHour(object sender, EventArgs e)
        {
            Calcul_Sfl();
        }

        #endregion

        #region Propriétés

        public int Id_Et { get => m_Id_Et; set => m_Id_Et = value; }
        public int Id_Ori { get => m_Id_Ori; set => m_Id_Ori = value; }
        public double bl { get => m_bl; set => m_bl = value; }
        public double Ll { get => m_Ll; set => m_Ll = value; }
        public double Psil { get => m_Psil; set => m_Psil = value; }
        public int[] Id_Mas { get => m_Id_Mas; set => m_Id_Mas = value; }
        public int T_Simul_Deb_V { get => m_T_Simul_Deb_V; set => m_T_Simul_Deb_V = value; }
        public int T_Simul_Fin_V { get => m_T_Simul_Fin_V; set => m_T_Simul_Fin_V = value; }
        public double Bther { get => m_Bther; set => m_Bther = value; }
        /// <summary>
        /// Becl reads and writes m_Bvoute, the factor applied to the sky-vault flux.
        /// </summary>
        public double Becl { get => m_Bvoute; set => m_Bvoute = value; }
        public double Bsol { get => m_Bsol; set => m_Bsol = value; }

        public double FfDir { get => m_FfDir; set => m_FfDir = value; }
        public double FfDiff { get => m_FfDiff; set => m_FfDiff = value; }
        public double Isr { get => m_Isr_or; set => m_Isr_or = value; }
        #endregion

        #region

        public void Copy(NORBEMEX_Lineaire alineaire)
        {
            m_bl = alineaire.bl;
            m_Id_Ori = alineaire.Id_Ori;
            m_Id_Mas = alineaire.Id_Mas;
            m_Ll = alineaire.Ll;
            m_Psil = alineaire.Psil;
            m_Sfl_NonVegetalise_annee = alineaire.Sfl_NonVegetalise_annee;
            m_Sfl_NonVegetalise_ete = alineaire.Sfl_NonVegetalise_ete;
            m_Sfl_Vegetalise_annee = alineaire.Sfl_Vegetalise_annee;
            m_Sfl_Vegetalise_ete = alineaire.Sfl_Vegetalise_ete;
            m_T_Simul_Deb_V = alineaire.T_Simul_Deb_V;
            m_T_Simul_Fin_V = alineaire.T_Simul_Fin_V;
            m_Id_Et = alineaire.Id_Et;
        }

        /// <summary>
        /// Unlike Calcul_H_THl, this omits Bther: Psil 0.5 and Ll 4 give 2 here, but give 1 in
        /// Calcul_H_THl when Bther is 0.5.
        /// </summary>
        public double Calcul_H_THl_ET()
        {
            return m_Psil * m_Ll;
        }

        public void Calcul_ISR()
        {
            // The direct and diffuse parts for this orientation are weighted by FfDir and FfDiff,
            // both 1 unless set, and the reflected part is added unweighted; the result is stored
            // rather than returned.
            m_Isr_or = m_FfDir * EnvironnementProcheDuProjet.Get_R_Direct_Paroi(m_Id_Ori)
                + m_FfDiff * EnvironnementProcheDuProjet.Get_R_Diffus_Paroi(m_Id_Ori)
                + EnvironnementProcheDuProjet.Get_R_Reflechi_Paroi(m_Id_Ori);
        }


        private void Calcul_Sfl_Non_Vegetalise()
        {
            // Climat.Is_Conf_Adapt selects the summer value instead of the year-round one.
            if (Climat.Is_Conf_Adapt)
                m_Sfl = m_Sfl_NonVegetalise_ete;
            else
                m_Sfl = m_Sfl_NonVegetalise_annee;
        }

        private void Calcul_Sfl_Vegetalise()
        {
            int a = Cadenceur.T_Simul.Valeur;
            // The comparisons are strict, so the start and end steps themselves use the
            // non-vegetated factors.
            if (m_T_Simul_Deb_V < a && a < m_T_Simul_Fin_V)
            {
                if (Climat.Is_Conf_Adapt)
                    m_Sfl = m_Sfl_Vegetalise_ete;
                else
                    m_Sfl = m_Sfl_Vegetalise_annee;
            }
            else
            {
                if (Climat.Is_Conf_Adapt)
                    m_Sfl = m_Sfl_NonVegetalise_ete;
                else
                    m_Sfl = m_Sfl_NonVegetalise_annee;
            }
        }

        public double Calcul_Flux_sh_s()
        {
            // This reads the irradiance from the last Calcul_ISR and the factor from the last
            // hourly update.
            return m_Ll * m_Sfl * m_Isr_or * m_Bsol;
        }

        public double Calcul_H_THl()
        {
            return m_Psil * m_Ll * m_Bther;
        }

        public double Calcul_Flux_sh_vc_Detaille()
        {
            // A negative cosine, meaning Beta beyond 90 degrees, is clamped to zero. For example,
            // Beta 0 and dTeciel 10 give a = 55; with Psil 0.5, Ll 4 and Bvoute 1 the flux is 4 *
            // 55 * 0.5 / 25 = 4.4.
            double a = 5.5 * Climat.dTeciel * Math.Max(0, Math.Cos(EnvironnementProcheDuProjet.Beta[m_Id_Ori] * m_Pi_Par_180));
            return m_Ll * m_Bvoute * (a * m_Psil / 25);
        }

        public double Calcul_Flux_sh_vc_Simplifie()
        {
            return 0;
        }
        #endregion

        #region Delegate
        public delegate double D_Calcul_Phi_Sh_Vc();
        private delegate void D_Calcul_Sfl();
        #endregion
    }
}
