/*
 * Models a cooling distribution network for a single group. Init derives a minimum cold
 * temperature from the regulation's design temperatures. Calcul_Pertes computes network losses
 * inside and outside the heated volume, and the override methods feed those losses, auxiliary
 * consumption and system demand back to the group. Most methods read the regulation object, so
 * Gestion_Regulation_Froid must be assigned before Init or any calculation runs.
 */
using System;

using RT2012.Extensions;
using RT2012.Extensions.Distribution_Groupe_Froid;
using COMETH.Data.Sortie.Dis.Data_Distribution;

namespace COMETH.Moteur.Dis.Distribution_Groupe
{
    internal class COMETH_Distribution_Groupe_Froid : COMETH_Distribution_Groupe, IMoteur_Distribution_Groupe_Froid 
    {
        private COMETH_Gestion_Regulation_Groupe_Froid m_Gestion_Regulation_Froid;
        private double m_Theta_Min_Fr;
        private bool m_IsConnectedToBoucheConduit;
        private int m_IdBoucheConduit;

        public COMETH_Distribution_Groupe_Froid(COMETH_Data_Distribution_Groupe_Froid aDist_Second_Froid,
             COMETH_Data_Sortie_Distribution_Groupe aData_Sortie_Distribution)

            : base(aDist_Second_Froid, aData_Sortie_Distribution)
        {
            Copy(aDist_Second_Froid);
        }

        public IMoteur_Gestion_Regulation_Groupe_Froid Gestion_Regulation_Froid
        {
            get { return m_Gestion_Regulation_Froid; }
            // Stored as the concrete regulation type. Assigning any other implementation throws
            // InvalidCastException.
            set { m_Gestion_Regulation_Froid = (COMETH_Gestion_Regulation_Groupe_Froid)value; }
        }

        public bool IsConnectedToBoucheConduit
        {
            get { return m_IsConnectedToBoucheConduit; }
        }

        public int IdBoucheConduit
        {
            get { return m_IdBoucheConduit; }
            set { m_IdBoucheConduit = value; }
        }

        public double Theta_Min_Fr
        {
            get { return m_Theta_Min_Fr; }
        }

        /// <summary>
        /// Copies the duct-outlet connection settings from the input data during construction.
        /// </summary>
        private void Copy(NORBEMEX_Distribution_Groupe_Froid  aDist_Second_Froid)
        {
            m_IsConnectedToBoucheConduit = aDist_Second_Froid.IsConnectedToBoucheConduit;
            m_IdBoucheConduit = aDist_Second_Froid.IdBoucheConduit;

        }
        public override void Init()
        {
            // Takes the lower of departure plus half the emitter design spread and return minus
            // half the spread. For example, departure 7, return 12 and spread 4 give min(9, 10) =
            // 9.
            m_Theta_Min_Fr = Math.Min(m_Gestion_Regulation_Froid.Theta_Dep_Dim + 0.5 * m_Gestion_Regulation_Froid.Delta_Theta_Em_Dim, m_Gestion_Regulation_Froid.Theta_Ret_Dim - 0.5 * m_Gestion_Regulation_Froid.Delta_Theta_Em_Dim);
        }

        protected override void Calcul_Pertes()
        {
            m_Theta_moyen_2nd = (m_Gestion_Regulation_Froid.Theta_Depart_2nd + m_Gestion_Regulation_Froid.Theta_Retour_2nd) / 2;

            // Math.Min(0, …) keeps only a negative difference, which happens when the network is
            // colder than the group air. For example, a mean of 10 against air at 26 contributes
            // −16 times the factors, while a warmer network contributes 0.
            m_Phi_Pertes_Vc_2nd = m_Gestion_Regulation_Froid.Mod_pertes * m_Umoyen_Vc * m_Lvc * Math.Min(0, m_Theta_moyen_2nd - m_Gestion_Regulation_Froid.Groupe.Temp_air_moy);
            // The ambient temperature outside the heated volume mixes the outdoor and group air
            // temperatures, weighted by m_B2nd.
            m_Theta_Hvc_2nd = m_B2nd * Climat.Theta_ext.Valeur + (1 - m_B2nd) * m_Gestion_Regulation_Froid.Groupe.Temp_air_moy;
            m_Phi_Pertes_Hvc_2nd = m_Gestion_Regulation_Froid.Mod_pertes * m_Umoyen_Hvc * m_Lhvc * m_B2nd * Math.Min(0, m_Theta_moyen_2nd - m_Theta_Hvc_2nd);
        }

        protected override void Calcul_Consommation_Auxiliaire()
        {
            m_Waux = m_Gestion_Regulation_Froid.Mod_Circ * m_Pcirculateur;
            m_Phi_Aux_Vc_2nd = m_Waux * m_Pcirc_Vc;
        }

        public override void Calcul_Besoin_Energie()
        {
            // Demand is the emitter output plus both loss terms. Those terms are never positive,
            // so they can only lower the result.
            m_Phi_Sys_2nd = m_Gestion_Regulation_Froid.Emetteur.Psys + m_Phi_Pertes_Vc_2nd + m_Phi_Pertes_Hvc_2nd;
        }

        protected override void Send_Pertes_Au_Groupe()
        {
            // Only the losses and auxiliary heat inside the heated volume are added to the group's
            // recoverable losses. The other loss term stays out.
            m_Gestion_Regulation_Froid.Groupe.Pertes_Recuperable.Phi_Aux_Vc_2nd += m_Phi_Aux_Vc_2nd;
            m_Gestion_Regulation_Froid.Groupe.Pertes_Recuperable.Phi_pertes_vc_2nd += m_Phi_Pertes_Vc_2nd;
        }

        protected override void Send_Consos_Au_Groupe()
        {
            m_Gestion_Regulation_Froid.Groupe.O_CeF_aux_ds += m_Waux;
        }

        public override void Mode_Calcul_Reseau_Hydraulique()
        {
            // The regulation's hydraulic calculation runs before the base step, so the base step
            // sees updated regulation values.
            m_Gestion_Regulation_Froid.Calcul_Reseau_Hydraulique();
            base.Mode_Calcul_Reseau_Hydraulique();
        }

        public override void Mode_Calcul_Reseau_Fictif()
        {
            m_Gestion_Regulation_Froid.Calcul_Reseau_Fictif();
            // In the fictitious network, demand is the emitter output alone and no losses are
            // added.
            m_Phi_Sys_2nd = m_Gestion_Regulation_Froid.Emetteur.Psys;
            base.Mode_Calcul_Reseau_Fictif();
        }
    }
}
