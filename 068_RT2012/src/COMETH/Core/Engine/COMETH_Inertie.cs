// Brought from 046_RE2020 (Core/Engine/COMETH_Inertie.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using System;
using COMETH.Moteur.Bat.Inertie;

namespace COMETH
{
    /// <summary>
    /// Holds inertia parameters copied once from a NORBEMEX_Inertie at construction, forcing them
    /// into the order Cmq ≤ Cms ≤ Cma and Ama ≤ Ams ≤ Amq, while Nbj_seq passes through unchanged.
    /// </summary>
    public class COMETH_Inertie : COMETH_Objet
    {
        private double m_Amq;
        private double m_Cmq;
        protected double m_Cms;

        #region Constructeur_Simple

        public COMETH_Inertie(NORBEMEX_Inertie aInertie)
        {
            Copy(aInertie);
        }
        #endregion

        #region Propriétés

        public double Amq 
        { 
            get { return m_Amq; } 
            set { m_Amq = value; } 
        }
        public double Cmq
        {
            get { return m_Cmq; }
            set { m_Cmq = value; }
        }
        public double Cms
        {
            get { return m_Cms; }
            set { m_Cms = value; }
        }
        public double Cma { get; set; }
        public double Ams { get; set; }
        public double Ama { get; set; }
        public int Nbj_seq { get; set; }
        #endregion

        #region

        private void Copy(NORBEMEX_Inertie aInertie)
        {
            m_Amq = aInertie.Amq;
            m_Cmq = aInertie.Cmq;
            // Each value is clamped against the one set just before it, so the line order matters.
            // With Cmq 100 and an input Cms of 80, Cms becomes 100, and an input Cma of 90 then
            // also becomes 100.
            m_Cms = Math.Max(aInertie.Cms, m_Cmq);
            Ams = Math.Min(aInertie.Ams, m_Amq);
            Cma = Math.Max(aInertie.Cma, m_Cms);
            Ama = Math.Min(aInertie.Ama, Ams);
            Nbj_seq = aInertie.Nbj_seq;
        }
        #endregion
    }
}
