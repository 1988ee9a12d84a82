// Brought from 046_RE2020 (Core/Engine/COMETH_Distribution_CTA_Chaud.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using COMETH.Moteur.Dis.Distribution_CTA;
using RT2012.Extensions.Distribution_Groupe_Chaud;
using COMETH.Data.Sortie.Dis.Data_Distribution;
namespace COMETH
{
    using System;

    /// <summary>
    /// Hot-water distribution of an air handling unit: Init sets the maximum temperature, and each
    /// hydraulic step computes mean water temperature, pipe losses and pump power, then shares them
    /// among the groups.
    /// </summary>
    public class COMETH_Distribution_CTA_Chaud : COMETH_Distribution_CTA, IMoteur_Distribution_Groupe_Chaud
    {
        #region Champs Privé

        /// <summary>
        /// Champs pour la propriété <see cref="Gestion_Regulation_Chaud"/>.
        /// </summary>
        private COMETH_Gestion_Regulation_CTA_Chaud m_Gestion_Regulation_CTA_Chaud;

        /// <summary>
        /// Délta d'air int maximum.
        /// </summary>
        private double m_Theta_Max_Ch;

        /// <summary>
        /// Set only by Init; stays 0 until Init has run.
        /// </summary>
        public double Theta_Max_Ch => m_Theta_Max_Ch;

        /// <summary>
        /// Always false for this distribution.
        /// </summary>
        public bool IsConnectedToBoucheConduit => false;

        #endregion

        #region Méthodes

        /// <summary>
        /// Constructeur du système de distribution d'air neuf.
        /// </summary>
        /// <param name="aDist_CTA">Interface qui transmettre les informations de la distribution CTA.</param>
        public COMETH_Distribution_CTA_Chaud(NORBEMEX_Distribution_CTA aDist_CTA, COMETH_Data_Sortie_Distribution_Groupe aData_Sortie_Distribution) : base(aDist_CTA, aData_Sortie_Distribution)
        {
        }

        #endregion

        #region Propriétés Public

        /// <summary>
        /// Accéder ou modifier le système de gestion des systèmes de
        /// ventilation mécaniques de Chaud <see cref="IMoteur_Gestion_Regulation_Groupe_Chaud" /> . 
        /// </summary>
        public IMoteur_Gestion_Regulation_Groupe_Chaud Gestion_Regulation_Chaud
        {
            get
            {
                return m_Gestion_Regulation_CTA_Chaud;
            }

            set
            {
                // The cast throws InvalidCastException if the value is any other implementation of
                // the interface.
                m_Gestion_Regulation_CTA_Chaud = (COMETH_Gestion_Regulation_CTA_Chaud)value;
            }
        }
        #endregion

        #region Methode_Public

        /// <summary>
        /// Initialisation.
        /// </summary>
        public override void Init()
        {
            // Needs Gestion_Regulation_Chaud to be set first. With constant return temperature,
            // Theta_Ret_Dim 40 and Delta_Theta_Em_Dim 10 give 50; otherwise the design supply
            // temperature is used, and a fictitious network gives 0.
            if (m_Gestion_Regulation_CTA_Chaud.Type_2nd == RT_Type_2nd.Reseau_Distribution_Fictif)
            {
                m_Theta_Max_Ch = 0;
            }
            else
            {
                if (m_Gestion_Regulation_CTA_Chaud.Gest_2nd_Ch == RT_Gest_2nd_Ch.Temperature_Retour_Constante)
                {
                    m_Theta_Max_Ch = m_Gestion_Regulation_CTA_Chaud.Theta_Ret_Dim + m_Gestion_Regulation_CTA_Chaud.Delta_Theta_Em_Dim;
                }
                else
                {
                    m_Theta_Max_Ch = m_Gestion_Regulation_CTA_Chaud.Theta_Dep_Dim;
                }
            }
        }

        #endregion

        #region Methode Propre

        /// <summary>
        /// Calcul des pertes.
        /// </summary>
        protected override void Calcul_Pertes()
        {
            // Mean of supply and return water: 70 and 50 give 60.
            m_Theta_moyen_2nd = (m_Gestion_Regulation_CTA_Chaud.Theta_Depart_2nd + m_Gestion_Regulation_CTA_Chaud.Theta_Retour_2nd) / 2.0;

            // Math.Max keeps only a positive difference, so this term is 0 whenever the mean water
            // temperature is at or below the mean indoor air temperature.
            m_Phi_Pertes_Vc_2nd = m_Gestion_Regulation_CTA_Chaud.Mod_pertes * m_Umoyen_Vc * m_Lvc * Math.Max(0, m_Theta_moyen_2nd - m_Gestion_Regulation_CTA_Chaud.Ventilation_Mecanique.T_air_int_moy);

            // Ambient of the pipes outside the heated volume, weighted by m_B2nd: 0.5 with 0 °C
            // outside and 20 °C inside gives 10 °C.
            m_Theta_Hvc_2nd = m_B2nd * Climat.Theta_ext.Valeur + (1 - m_B2nd) * m_Gestion_Regulation_CTA_Chaud.Ventilation_Mecanique.T_air_int_moy;

            // m_B2nd scales this loss a second time, on top of its use in the ambient temperature
            // above.
            m_Phi_Pertes_Hvc_2nd = m_Gestion_Regulation_CTA_Chaud.Mod_pertes * m_Umoyen_Hvc * m_Lhvc * m_B2nd * Math.Max(0, m_Theta_moyen_2nd - m_Theta_Hvc_2nd);
        }

        /// <summary>
        /// Calcul la consommation auxiliaire.
        /// </summary>
        protected override void Calcul_Consommation_Auxiliaire()
        {
            // Pump power scaled by the regulation's circulation modulation.
            m_Waux = m_Gestion_Regulation_CTA_Chaud.Mod_Circ * m_Pcirculateur;

            m_Phi_Aux_Vc_2nd = m_Waux * m_Pcirc_Vc;
        }

        public override void Calcul_Besoin_Energie()
        {
            // The energy required is the regulation's Q plus both pipe losses computed by
            // Calcul_Pertes.
            m_Phi_Sys_CTA = m_Gestion_Regulation_CTA_Chaud.Q + m_Phi_Pertes_Vc_2nd + m_Phi_Pertes_Hvc_2nd;
        }

        protected override void Send_Pertes_Au_Groupe()
        {
            // Each group receives its share, given by Rat_Bes_Gr at the group's Index, of the pump
            // heat and the indoor pipe loss; m_Phi_Pertes_Hvc_2nd is not sent to the groups.
            foreach (var item in m_Gestion_Regulation_CTA_Chaud.Groupe_Collection)
            {
                double ratio = m_Gestion_Regulation_CTA_Chaud.Rat_Bes_Gr[item.Index];

                item.Pertes_Recuperable.Phi_Aux_Vc_2nd += m_Phi_Aux_Vc_2nd * ratio;

                item.Pertes_Recuperable.Phi_pertes_vc_2nd += m_Phi_Pertes_Vc_2nd * ratio;
            }
        }

        protected override void Send_Consos_Au_Groupe()
        {
            foreach (var item in m_Gestion_Regulation_CTA_Chaud.Groupe_Collection)
            {
                // Pump consumption is shared with the same ratios used for the recoverable losses.
                item.O_CeF_aux_ds += m_Waux * m_Gestion_Regulation_CTA_Chaud.Rat_Bes_Gr[item.Index];
            }
        }

        /// <summary>
        /// The order matters: flow ratios first, then the hourly start of the regulation, then its
        /// network calculation, so that the base sees this step's temperatures and Q.
        /// </summary>
        public override void Mode_Calcul_Reseau_Hydraulique()
        {
            m_Gestion_Regulation_CTA_Chaud.Calcul_Ratio_Debit();

            m_Gestion_Regulation_CTA_Chaud.Start_Horaire_Gestion_Regulation();

            m_Gestion_Regulation_CTA_Chaud.Calcul_Reseau_Hydraulique();

            base.Mode_Calcul_Reseau_Hydraulique();
        }

        public override void Mode_Calcul_Reseau_Fictif()
        {
            m_Gestion_Regulation_CTA_Chaud.Calcul_Ratio_Debit();

            m_Gestion_Regulation_CTA_Chaud.Start_Horaire_Gestion_Regulation();

            m_Gestion_Regulation_CTA_Chaud.Calcul_Reseau_Fictif();

            // On a fictitious network the energy required is Q alone, with no pipe loss added
            // here.
            m_Phi_Sys_CTA = m_Gestion_Regulation_CTA_Chaud.Q;

            base.Mode_Calcul_Reseau_Fictif();
        }
        #endregion
    }
}
