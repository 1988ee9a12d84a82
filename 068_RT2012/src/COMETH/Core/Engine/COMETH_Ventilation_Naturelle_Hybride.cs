// Brought from 046_RE2020 (Core/Engine/COMETH_Ventilation_Naturelle_Hybride.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using System;
using System.Collections.Generic;
using COMETH.Data.Sortie.Ven.Data_Ventilations_Mecaniques;

namespace COMETH
{
    /// <summary>
    /// Classe manageant la ventilation de type naturelle hybride
    /// </summary>
    public class COMETH_Ventilation_Naturelle_Hybride : COMETH_Objet
    {
        #region Private Members

        /// <summary>
        /// Set each step by Gestion_Assistance_Mecanique and read by Calcul_Consommations_Ven_Hyb.
        /// At most one of the two is true, because the weather condition is tested only outside the
        /// scheduled hours.
        /// </summary>
        protected bool m_Is_Horaire_Ven_Hyb;
        protected bool m_Is_Condition_Ven_Hyb;

        protected double[] m_Theta_ext_reg;
        protected double[] m_V_vent_reg;

        /// <summary>
        /// Fan power table indexed [wind band, temperature band], used when the weather condition
        /// triggers assistance.
        /// </summary>
        protected double[,] m_Pvent;
        protected double m_Pvent_pointe;

        /// <summary>
        /// Two inclusive hour ranges, [H_gd[0], H_gd[1]] and [H_gd[2], H_gd[3]], so four entries
        /// are read.
        /// </summary>
        protected int[] m_H_gd;
        protected double m_V_vent_hyb;
        protected double m_Theta_hyb;

        /// <summary>
        /// Lengths of the wind and temperature tables. They stay 0 when the input array is null,
        /// which keeps that lookup index at 0.
        /// </summary>
        private int m_Dim_V_Vent_Reg_Tab;
        private int m_Dim_Theta_Reg_Tab;
        private double m_C_vent_Qv;

        private D_Calcul_Consommation Calcul_Consommation;

        private List<COMETH_Conduit_Ventilation_Naturelle_Hybride> m_Conduit_Ventilation_Naturelle_Hybride_Collection;
        protected COMETH_Data_Sortie_Ventilation_Naturelle_Hybride m_Data_Sortie_Ventilation_Naturelle_Hybride;

        #endregion Private Members

        private delegate void D_Calcul_Consommation();

        #region Public Members

        //  Propriétés publiques
        public double C_vent_Qv { get { return m_C_vent_Qv; } }

        public double[] V_vent_reg
        {
            get { return m_V_vent_reg; }
            set { m_V_vent_reg = value; }
        }

        public double[] Theta_ext_reg
        {
            get { return m_Theta_ext_reg; }
            set { m_Theta_ext_reg = value; }
        }

        public double[,] Pvent
        {
            get { return m_Pvent; }
            set { m_Pvent = value; }
        }

        public double Pvent_pointe
        {
            get { return m_Pvent_pointe; }
            set { m_Pvent_pointe = value; }
        }

        internal List<COMETH_Conduit_Ventilation_Naturelle_Hybride> Conduit_Ventilation_Naturelle_Hybride_Collection
        {
            get { return m_Conduit_Ventilation_Naturelle_Hybride_Collection; }
            set { m_Conduit_Ventilation_Naturelle_Hybride_Collection = value; }
        }

        //  Constructeurs

        public COMETH_Ventilation_Naturelle_Hybride(NORBEMEX_Ventilation_Naturelle_Hybride aVentilationData, 
            COMETH_Data_Sortie_Ventilation_Naturelle_Hybride a_Data_Sortie_Ventilation_Naturelle_Hybride)
        {
            Copy(aVentilationData);
            m_Conduit_Ventilation_Naturelle_Hybride_Collection = new List<COMETH_Conduit_Ventilation_Naturelle_Hybride>();

            if (aVentilationData.V_vent_reg != null)
            {
                m_Dim_V_Vent_Reg_Tab = aVentilationData.V_vent_reg.Length;
            }
            if (aVentilationData.Theta_ext_reg != null)
            {
                m_Dim_Theta_Reg_Tab = aVentilationData.Theta_ext_reg.Length;
            }

            // Natural ventilation uses an empty consumption step, so C_vent_Qv stays at 0. Hybrid
            // ventilation recomputes it and shares it out on every Run.
            if (aVentilationData.id_type_vent == E_Type_Ventilation_NatHyb.Ventilation_Naturelle)
            {
                Calcul_Consommation = new D_Calcul_Consommation(Calcul_Consommations_Ven_Nat);
            }
            else if (aVentilationData.id_type_vent == E_Type_Ventilation_NatHyb.Ventilation_Hybride)
            {
                Calcul_Consommation = new D_Calcul_Consommation(Calcul_Consommations_Ven_Hyb);
            }

            m_Data_Sortie_Ventilation_Naturelle_Hybride = a_Data_Sortie_Ventilation_Naturelle_Hybride;
            Cadenceur.OnEndHour += this.Set_Data_OnEndHour;
        }

        //  Méthodes privées

        private void Copy(NORBEMEX_Ventilation_Naturelle_Hybride aVentilationData)
        {
            m_V_vent_reg = aVentilationData.V_vent_reg;
            m_Theta_ext_reg = aVentilationData.Theta_ext_reg;
            m_Pvent = aVentilationData.Pvent;
            m_Pvent_pointe = aVentilationData.Pvent_pointe;
            m_V_vent_hyb = aVentilationData.V_vent_hyb;
            m_H_gd = aVentilationData.H_gd;
            m_Theta_hyb = aVentilationData.Theta_hyb;
        }

        /// <summary>
        /// Méthode permettant de checker les conditions de fonctionnement de l'assistance mécanique
        /// </summary>
        private bool Gestion_Assistance_Mecanique()
        {
            m_Is_Horaire_Ven_Hyb = false;
            m_Is_Condition_Ven_Hyb = false;
            int lH = Cadenceur.Heure_Legal.Valeur;
            // For example, H_gd {7, 9, 17, 19} at hour 8 is scheduled. At hour 12 the weather test
            // applies: wind below m_V_vent_hyb and outdoor temperature above m_Theta_hyb.
            if ((m_H_gd[0] <= lH && lH <= m_H_gd[1]) || (m_H_gd[2] <= lH && lH <= m_H_gd[3]))
            {
                m_Is_Horaire_Ven_Hyb = true;
            }
            else
            {
                if (Climat.Vent.Valeur < m_V_vent_hyb && Climat.Theta_ext.Valeur > m_Theta_hyb)
                {
                    m_Is_Condition_Ven_Hyb = true;
                }
            }

            return m_Is_Condition_Ven_Hyb || m_Is_Horaire_Ven_Hyb;
        }

        private void Calcul_Consommations_Ven_Nat()
        {
        }

        private void Calcul_Consommations_Ven_Hyb()
        {
            // Priority: scheduled hours give the peak power, the weather condition gives the table
            // value, and otherwise the consumption is 0.
            if (m_Is_Horaire_Ven_Hyb)
            {
                m_C_vent_Qv = m_Pvent_pointe;
            }
            else if (m_Is_Condition_Ven_Hyb)
            {
                // Tableau en fonction de la vitesse du vent 
                int i = 0;
                // The index advances while the wind is below the next entry. For example,
                // V_vent_reg {10, 5, 2} with wind 3 stops at i = 1, because 3 < 5 but not 3 < 2.
                while (i < m_Dim_V_Vent_Reg_Tab - 1)
                {
                    if (Climat.Vent.Valeur < m_V_vent_reg[i + 1])
                    {
                        ++i;
                    }
                    else
                    {
                        break;
                    }
                }

                // Tableau en fonction de l'écart de température à l'intérieur. 
                int j = 0;
                // The index advances while the outdoor temperature exceeds the next entry. For
                // example, Theta_ext_reg {0, 10, 20} at 15 stops at j = 1.
                while (j < m_Dim_Theta_Reg_Tab - 1 && Climat.Theta_ext.Valeur > m_Theta_ext_reg[j + 1])
                {
                    ++j;
                }

                m_C_vent_Qv = m_Pvent[i, j];
            }
            else
            {
                m_C_vent_Qv = 0;
            }

            // The total is shared out even when it is 0, overwriting each duct's previous share.
            AttributConsommationsAuxBouches(m_C_vent_Qv);
        }

        private void AttributConsommationsAuxBouches(double aConsommationTotale)
        {
            //--- Finalement pour le moment, on attribue la conso à tous les conduits (pas besoin de descendre aux bouches)
            double lConsommationAuProrata = aConsommationTotale / m_Conduit_Ventilation_Naturelle_Hybride_Collection.Count;

            foreach (var item in m_Conduit_Ventilation_Naturelle_Hybride_Collection)
            {
                item.Ventil_Specifique_Repris_Ven_Nat.C_vent_Qv = lConsommationAuProrata;
            }
        }


        #endregion Private Members

        #region Public Methods

        /// <summary>
        /// The assistance flags have to be computed before the ducts run and before
        /// Calcul_Consommation reads them.
        /// </summary>
        public void Run(double aPib)
        {
            bool lIs_Gestion_Assistance_Mecanique = Gestion_Assistance_Mecanique();
            foreach (var item in m_Conduit_Ventilation_Naturelle_Hybride_Collection)
            {
                item.Is_Gestion_Assistance_Mecanique = lIs_Gestion_Assistance_Mecanique;
                item.Run(aPib);
            }

            Calcul_Consommation();


            int lT_Simul = Cadenceur.T_Simul.Valeur;
            // Writes 1 into Taux_AN at the current step on every call.
            m_Data_Sortie_Ventilation_Naturelle_Hybride.Taux_AN[lT_Simul] = 1;
        }

        public void Set_Data_OnEndHour(object sender, EventArgs e)
        {
            // RE2020-only part left out: the hourly duct outputs (q_spec_*, Omega_air_souffle, Qv_cond, dP_*), absent from
            // 068's hybrid-ventilation outputs (Taux_AN, C_Vent).
        }

        #endregion Public Methods
    }
}
