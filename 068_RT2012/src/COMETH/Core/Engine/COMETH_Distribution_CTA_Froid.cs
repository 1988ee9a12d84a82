// Brought from 046_RE2020 (Core/Engine/COMETH_Distribution_CTA_Froid.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using COMETH.Moteur.Dis.Distribution_CTA;
using RT2012.Extensions.Distribution_Groupe_Froid;
using COMETH.Data.Sortie.Dis.Data_Distribution;
namespace COMETH
{
    using System;

    /// <summary>
    /// Chilled-water distribution of an air handling unit, mirroring the hot version, except that
    /// losses are kept at or below zero and Init sets a minimum temperature.
    /// </summary>
    public class COMETH_Distribution_CTA_Froid : COMETH_Distribution_CTA, IMoteur_Distribution_Groupe_Froid
    {
        #region Champs_Privé

        /// <summary>
        /// Champs pour la propriété <see cref="Gestion_Regulation_Froid"/>.
        /// </summary>
        private COMETH_Gestion_Regulation_CTA_Froid m_Gestion_Regulation_CTA_Froid;


        /// <summary>
        /// Delta d'air int minimum.
        /// </summary>
        private double m_Theta_Min_Fr;
        #endregion

        //-------------------------- Method -----------------------//

        #region Method_Propriété

        /// <summary>
        /// Accéder ou modifier la gestion des système
        /// de ventilation mécanique <see cref="IMoteur_Gestion_Regulation_Groupe_Froid" /> . 
        /// </summary>
        public IMoteur_Gestion_Regulation_Groupe_Froid Gestion_Regulation_Froid
        {
            get { return m_Gestion_Regulation_CTA_Froid; }
            // The cast throws InvalidCastException if the value is any other implementation of the
            // interface.
            set { m_Gestion_Regulation_CTA_Froid = (COMETH_Gestion_Regulation_CTA_Froid)value; }
        }

        /// <summary>
        /// Always false for this distribution.
        /// </summary>
        public bool IsConnectedToBoucheConduit => false;

        #endregion

        /// <summary>
        /// Constructeur du système de distribution d'air neuf.
        /// </summary>
        /// <param name="aDist_CTA">Interface qui transmettre les informations de la distribution CTA.</param>
        public COMETH_Distribution_CTA_Froid(NORBEMEX_Distribution_CTA_Froid aDist_CTA, COMETH_Data_Sortie_Distribution_Groupe aData_Sortie_Distribution) : base(aDist_CTA, aData_Sortie_Distribution)
        {
        }

        /// <summary>
        /// Accéder on récupère le température minimal maximal de froid en output.
        /// </summary>
        public double Theta_Min_Fr
        {
            // Set only by Init; stays 0 until Init has run.
            get { return m_Theta_Min_Fr; }
        }

        /// <summary>
        /// Initialisation.
        /// </summary>
        public override void Init()
        {
            // Needs Gestion_Regulation_Froid to be set first. A fictitious network gives 100; with
            // constant return temperature, Theta_Ret_Dim 12 and Delta_Theta_Em_Dim 5 give 17;
            // otherwise the design supply temperature is used.
            if (m_Gestion_Regulation_CTA_Froid.Type_2nd == RT_Type_2nd.Reseau_Distribution_Fictif)
            {
                m_Theta_Min_Fr = 100;
            }
            else
            {
                if (m_Gestion_Regulation_CTA_Froid.Gest_2nd_Fr == RT_Gest_2nd_Fr.Temperature_Retour_Constante)
                {
                    m_Theta_Min_Fr = m_Gestion_Regulation_CTA_Froid.Theta_Ret_Dim + m_Gestion_Regulation_CTA_Froid.Delta_Theta_Em_Dim;
                }
                else
                {
                    m_Theta_Min_Fr = m_Gestion_Regulation_CTA_Froid.Theta_Dep_Dim;
                }
            }
        }
        #region Methode Propre

        /// <summary>
        /// Calcul des pertes.
        /// </summary>
        protected override void Calcul_Pertes()
        {
            // Mean of supply and return water: 7 and 12 give 9.5.
            m_Theta_moyen_2nd = (m_Gestion_Regulation_CTA_Froid.Theta_Depart_2nd + m_Gestion_Regulation_CTA_Froid.Theta_Retour_2nd) / 2.0;

            // Math.Min keeps only a negative difference: a mean of 9.5 against 25 °C indoors gives
            // -15.5, and a mean water temperature at or above the indoor temperature gives 0.
            m_Phi_Pertes_Vc_2nd = m_Gestion_Regulation_CTA_Froid.Mod_pertes * m_Umoyen_Vc * m_Lvc * Math.Min(0, m_Theta_moyen_2nd - m_Gestion_Regulation_CTA_Froid.Ventilation_Mecanique.T_air_int_moy);

            // Ambient of the pipes outside the cooled volume, weighted by m_B2nd between outdoor
            // and indoor mean temperature.
            m_Theta_Hvc_2nd = m_B2nd * Climat.Theta_ext.Valeur + (1 - m_B2nd) * m_Gestion_Regulation_CTA_Froid.Ventilation_Mecanique.T_air_int_moy;

            // Like the indoor term, this loss is non-positive, and m_B2nd scales it again after
            // its use in the ambient temperature.
            m_Phi_Pertes_Hvc_2nd = m_Gestion_Regulation_CTA_Froid.Mod_pertes * m_Umoyen_Hvc * m_Lhvc * m_B2nd * Math.Min(0, m_Theta_moyen_2nd - m_Theta_Hvc_2nd);
        }

        /// <summary>
        /// Calcul la consommation auxiliaire.
        /// </summary>
        protected override void Calcul_Consommation_Auxiliaire()
        {
            m_Waux = m_Gestion_Regulation_CTA_Froid.Mod_Circ * m_Pcirculateur;

            m_Phi_Aux_Vc_2nd = m_Waux * m_Pcirc_Vc;
        }

        public override void Calcul_Besoin_Energie()
        {
            // The energy required is the regulation's Q plus the two non-positive pipe losses.
            m_Phi_Sys_CTA = m_Gestion_Regulation_CTA_Froid.Q + m_Phi_Pertes_Vc_2nd + m_Phi_Pertes_Hvc_2nd;
        }

        protected override void Send_Pertes_Au_Groupe()
        {
            // Each group receives its share, given by Rat_Bes_Gr at the group's Index, of the pump
            // heat and the indoor pipe loss; the loss outside the cooled volume is not sent.
            foreach (var item in m_Gestion_Regulation_CTA_Froid.Groupe_Collection)
            {
                double ratio = m_Gestion_Regulation_CTA_Froid.Rat_Bes_Gr[item.Index];

                item.Pertes_Recuperable.Phi_Aux_Vc_2nd += m_Phi_Aux_Vc_2nd * ratio;

                item.Pertes_Recuperable.Phi_pertes_vc_2nd += m_Phi_Pertes_Vc_2nd * ratio;
            }
        }

        protected override void Send_Consos_Au_Groupe()
        {
            foreach (var item in m_Gestion_Regulation_CTA_Froid.Groupe_Collection)
            {
                // Pump consumption is shared with the same ratios used for the recoverable losses.
                item.O_CeF_aux_ds += m_Waux * m_Gestion_Regulation_CTA_Froid.Rat_Bes_Gr[item.Index];
            }
        }

        /// <summary>
        /// Flow ratios, the hourly start and the network calculation must precede the base call,
        /// which relies on this step's values.
        /// </summary>
        public override void Mode_Calcul_Reseau_Hydraulique()
        {
            m_Gestion_Regulation_CTA_Froid.Calcul_Ratio_Debit();

            m_Gestion_Regulation_CTA_Froid.Start_Horaire_Gestion_Regulation();

            m_Gestion_Regulation_CTA_Froid.Calcul_Reseau_Hydraulique();

            base.Mode_Calcul_Reseau_Hydraulique();
        }

        public override void Mode_Calcul_Reseau_Fictif()
        {
            m_Gestion_Regulation_CTA_Froid.Calcul_Ratio_Debit();

            m_Gestion_Regulation_CTA_Froid.Start_Horaire_Gestion_Regulation();

            m_Gestion_Regulation_CTA_Froid.Calcul_Reseau_Fictif();

            // On a fictitious network the energy required is Q alone, with no pipe loss added
            // here.
            m_Phi_Sys_CTA = m_Gestion_Regulation_CTA_Froid.Q;

            base.Mode_Calcul_Reseau_Fictif();
        }

        #endregion
    }
}
