// Brought from 046_RE2020 (Core/Engine/COMETH_Apport_Interne.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
namespace COMETH
{
    /// <summary>
    /// Per-zone internal gains, held as one value per simulation step. They are split into
    /// radiative and convective heat, occupant and process shares, and moisture. The properties
    /// return the entry for the current step of the shared Cadenceur.
    /// </summary>
    public class COMETH_Apport_Interne : COMETH_Objet, I_COMETH_Apport_Interne
    {
        private double[] m_Phi_Int_Rad;

        private double[] m_Phi_Int_Conv;

        private double[] m_Phi_Int_Rad_Occ;

        private double[] m_Phi_Int_Conv_Occ;

        private double[] m_Omega_Int_Occ;

        private double[] m_Phi_Int_Rad_Proc;

        private double[] m_Phi_Int_Conv_Proc;

        private double[] m_Omega_Int_Proc;

        private double[] m_Phi_Int_Elec;

        private double[] m_Phi_Int_Gaz;

        /// <summary>
        /// Reads the slot at the current T_Simul, so T_Simul must lie in 0..Duree_Simul-1 or an
        /// IndexOutOfRangeException is thrown.
        /// </summary>
        public double Phi_Int_Rad => m_Phi_Int_Rad[base.Cadenceur.T_Simul.Valeur];

        public double Phi_Int_Conv => m_Phi_Int_Conv[base.Cadenceur.T_Simul.Valeur];

        public double Phi_Int_Rad_Occ => m_Phi_Int_Rad_Occ[base.Cadenceur.T_Simul.Valeur];

        public double Phi_Int_Conv_Occ => m_Phi_Int_Conv_Occ[base.Cadenceur.T_Simul.Valeur];

        public double Omega_Int_Occ => m_Omega_Int_Occ[base.Cadenceur.T_Simul.Valeur];

        public double Phi_Int_Rad_Proc => m_Phi_Int_Rad_Proc[base.Cadenceur.T_Simul.Valeur];

        public double Phi_Int_Conv_Proc => m_Phi_Int_Conv_Proc[base.Cadenceur.T_Simul.Valeur];

        public double Omega_Int_Proc => m_Omega_Int_Proc[base.Cadenceur.T_Simul.Valeur];

        public COMETH_Apport_Interne(NORBEMEX_Apport_Interne aApport_Interne)
        {
            // Each array gets one slot per step of Duree_Simul and holds 0 until Transfert_Data
            // fills it.
            int valeur = Cadenceur.Duree_Simul.Valeur;
            m_Phi_Int_Rad = new double[valeur];
            m_Phi_Int_Conv = new double[valeur];
            m_Phi_Int_Rad_Occ = new double[valeur];
            m_Phi_Int_Conv_Occ = new double[valeur];
            m_Omega_Int_Occ = new double[valeur];
            m_Phi_Int_Rad_Proc = new double[valeur];
            m_Phi_Int_Conv_Proc = new double[valeur];
            m_Omega_Int_Proc = new double[valeur];
            m_Phi_Int_Elec = new double[valeur];
            m_Phi_Int_Gaz = new double[valeur];
        }

        /// <summary>
        /// Copies each typology profile scaled by aRatgr, step by step. With
        /// ApportChaleurConvZone[5] = 200 and aRatgr = 0.5, m_Phi_Int_Conv[5] becomes 100. Each
        /// typology array needs at least Duree_Simul entries, and a later call overwrites the
        /// earlier values.
        /// </summary>
        internal void Transfert_Data(COMETH.Typologie.Typologie_Base aTypologie, double aRatgr)
        {
            int valeur = base.Cadenceur.Duree_Simul.Valeur;
            for (int i = 0; i < valeur; i++)
            {
                m_Phi_Int_Conv[i] = aTypologie.ApportChaleurConvZone[i] * aRatgr;
                m_Phi_Int_Rad[i] = aTypologie.ApportChaleurRadZone[i] * aRatgr;
                m_Phi_Int_Conv_Occ[i] = aTypologie.ApportChaleurConvOccZone[i] * aRatgr;
                m_Phi_Int_Rad_Occ[i] = aTypologie.ApportChaleurRadOccZone[i] * aRatgr;
                m_Omega_Int_Occ[i] = aTypologie.ApportHumiditeOccZone[i] * aRatgr;
                m_Phi_Int_Conv_Proc[i] = aTypologie.ApportChaleurConvProcZone[i] * aRatgr;
                m_Phi_Int_Rad_Proc[i] = aTypologie.ApportChaleurRadProcZone[i] * aRatgr;
                m_Omega_Int_Proc[i] = aTypologie.ApportHumiditeProcZone[i] * aRatgr;
            }
        }
    }
}
