/*
 * Computes the state of one group's secondary hydraulic loop at a time step: whether it runs, its
 * required and effective flow, the emitter temperature difference, departure and return
 * temperatures, and circulator load. The constructor binds the flow and circulator strategies to
 * delegates from the copied enums. Derived classes supply Indicateur_Fonctionnement, which sets
 * Delta_Fonc, and must assign Calcul_Temperature_Depart. Calcul_Reseau_Hydraulique runs the steps
 * in dependency order, and Calcul_Reseau_Fictif zeroes the outputs instead.
 */
using System;
using System.Linq;

using RT2012.Extensions.Enums;


using COMETH.Moteur.Emi.Emetteur;
using COMETH.Moteur.Bat.Groupe;

namespace COMETH.Moteur.Dis.Distribution_Groupe.Gestion_Regulation_Groupe
{
    public abstract class COMETH_Gestion_Regulation_Groupe : COMETH_Objet
    {
        #region Attribut

        protected D_Calcul_Debit_Requis Calcul_Debit_Requis;
        /// <summary>
        /// Never assigned in this class, yet Calcul_Reseau_Hydraulique invokes it. A derived class
        /// sets it, typically to one of the two Calcul_T_Depart methods.
        /// </summary>
        protected D_Calcul_T_Depart Calcul_Temperature_Depart;
        D_Calcul_Gestion_Circulateur Gestion_Circulateur;

        protected COMETH_Groupe m_Groupe;

        protected COMETH_Emetteur m_Emetteur;

        RT_Type_2nd m_Type_2nd;
        RT_Gest_Circ_2nd m_Gest_Circ_2nd;
        RT_Mode_Reg_Debit m_Mode_Reg_Debit;

        double m_Q2nd_Resid;
        double m_Qnom;
        protected double m_Delta_Theta_Em_Dim;
        protected double m_Theta_Dep_Dim;
        double m_Theta_Ret_Dim;

        protected double m_Delta_Theta_Em;
        double m_Q2nd_Req;
        double m_Qeff;
        double m_Mod_pertes;

        protected double m_Theta_Depart_2nd;
        protected double m_Theta_Retour_2nd;

        double m_Mod_Circ;
        protected int m_Delta_Fonc;

        #endregion 

        #region Constructeur

        protected COMETH_Gestion_Regulation_Groupe(NORBEMEX_Gestion_Regulation_Groupe aCOMETH_Gestion_Regulation)
        {
            Copy(aCOMETH_Gestion_Regulation);

            // Copy runs first because the choice reads the copied m_Mode_Reg_Debit and
            // m_Gest_Circ_2nd. Calling Copy again later does not reselect the delegates. Unlisted
            // modes leave the delegate unassigned.
            if (m_Mode_Reg_Debit == RT_Mode_Reg_Debit.Regulation_Debit_Variable)
                Calcul_Debit_Requis = Debit_Requis_Regulation_Debit_Variable;

            else if (m_Mode_Reg_Debit == RT_Mode_Reg_Debit.Regulation_Debit_Constant_et_Fonctionnement_Intermittent)
                Calcul_Debit_Requis = Debit_Requis_Regulation_Debit_Constant_Fonctionnement_Intermittent;

            else if (m_Mode_Reg_Debit == RT_Mode_Reg_Debit.Regulation_Debit_Constant_et_Fonctionnement_Continu)
                Calcul_Debit_Requis = Debit_Requis_Regulation_Debit_Constant_Fonctionnement_Continu;
            // else : pas de régulation de débit



            if (m_Gest_Circ_2nd == RT_Gest_Circ_2nd.Pas_De_Circulateurs)
                Gestion_Circulateur = Gestion_Circ_Pas_De_Circulateurs;

            else if (m_Gest_Circ_2nd == RT_Gest_Circ_2nd.Vitesse_Constante)
                Gestion_Circulateur = Gestion_Circ_Vitesse_Constante;

            else if (m_Gest_Circ_2nd == RT_Gest_Circ_2nd.Vitesse_Variable_Et_Maintien_Du_Reseau_Pression_Differentielle_constante)
                Gestion_Circulateur = Gestion_Circ_Vitesse_Variable_Et_Maintien_Du_Reseau_Pression_Differentielle_constante;

            else if (m_Gest_Circ_2nd == RT_Gest_Circ_2nd.Vitesse_Variable_Et_Variation_Du_Pression_Differentielle)
                Gestion_Circulateur = Gestion_Circ_Vitesse_Variable_Et_Variation_Du_Pression_Differentielle;
        }

        #endregion

        #region Accesseurs Publics

        public RT_Type_2nd Type_2nd { get => m_Type_2nd; set => m_Type_2nd = value; }
        public RT_Gest_Circ_2nd Gest_Circ_2nd { get => m_Gest_Circ_2nd; set => m_Gest_Circ_2nd = value; }
        public RT_Mode_Reg_Debit Mode_Reg_Debit { get => m_Mode_Reg_Debit; set => m_Mode_Reg_Debit = value; }
        public double Q2nd_Resid { get => m_Q2nd_Resid; set => m_Q2nd_Resid = value; }
        public double Qnom { get => m_Qnom; set => m_Qnom = value; }
        public double Delta_Theta_Em_Dim { get => m_Delta_Theta_Em_Dim; set => m_Delta_Theta_Em_Dim = value; }
        public double Theta_Dep_Dim { get => m_Theta_Dep_Dim; set => m_Theta_Dep_Dim = value; }
        public double Theta_Ret_Dim { get => m_Theta_Ret_Dim; set => m_Theta_Ret_Dim = value; }
        public COMETH_Groupe Groupe { get => m_Groupe; set => m_Groupe = value; }
        public COMETH_Emetteur Emetteur { get => m_Emetteur; set => m_Emetteur = value; }


        public double Qeff { get => m_Qeff; }
        public double Mod_pertes { get => m_Mod_pertes; }
        public bool Irelance { get => m_Groupe.Relance.Irelance; }
        public double Theta_Depart_2nd { get => m_Theta_Depart_2nd; }
        public double Theta_Retour_2nd { get => m_Theta_Retour_2nd; }
        public double Mod_Circ { get => m_Mod_Circ; }
        public int Delta_Fonc { get => m_Delta_Fonc; }

        #endregion

        #region Delegate

        private delegate void D_Calcul_Gestion_Circulateur();

        protected delegate void D_Calcul_Debit_Requis();

        protected delegate void D_Calcul_T_Depart();

        #endregion

        #region Abstract

        public abstract void Indicateur_Fonctionnement();

        #endregion

        #region Methodes Publiques

        /// <summary>
        /// Copies configuration only. m_Groupe and m_Emetteur come through their properties and
        /// must be set before any calculation, since Psys, Temp_air_moy and Irelance dereference
        /// them.
        /// </summary>
        public void Copy(NORBEMEX_Gestion_Regulation_Groupe aGestion_Regulation)
        {
            m_Type_2nd = aGestion_Regulation.Type_2nd;
            m_Gest_Circ_2nd = aGestion_Regulation.Gest_Circ_2nd;
            m_Qnom = aGestion_Regulation.Qnom;
            m_Q2nd_Resid = aGestion_Regulation.Q2nd_Resid;
            m_Delta_Theta_Em_Dim = aGestion_Regulation.Delta_Theta_Em_Dim;
            m_Theta_Dep_Dim = aGestion_Regulation.Theta_Dep_Dim;
            m_Mode_Reg_Debit = aGestion_Regulation.Mode_Reg_Debit;
            m_Theta_Ret_Dim = aGestion_Regulation.Theta_Ret_Dim;
        }

        public void Debit_Requis_Diminution_Theta_Fluide()
        {
            if (m_Delta_Fonc == 1)
                Calcul_Debit_Requis();
            else
            {
                // When the loop is off, flows and Mod_pertes drop to zero, while Q2nd_Resid and
                // Qnom keep their configured values.
                m_Delta_Theta_Em    = 0;
                m_Q2nd_Req          = 0;
                m_Qeff              = 0;
                m_Mod_pertes        = 0;
            }
        }

        private void Debit_Requis_Regulation_Debit_Variable()
        {
            // Example: Psys 11606.74 with Delta_Theta_Em_Dim 5 gives Q2nd_Req 2.
            m_Q2nd_Req = m_Emetteur.Psys / (1160.674 * m_Delta_Theta_Em_Dim);

            // The residual flow is a floor. With Q2nd_Resid 4, Qeff becomes 4 and Delta_Theta_Em
            // falls to 11606.74 / (1160.674 × 4) = 2.5 instead of 5.
            m_Qeff = Math.Max(m_Q2nd_Req, m_Q2nd_Resid);

            m_Mod_pertes = 1;

            m_Delta_Theta_Em = m_Emetteur.Psys / (1160.674 * m_Qeff);
        }

        private void Debit_Requis_Regulation_Debit_Constant_Fonctionnement_Intermittent()
        {
            m_Delta_Theta_Em = m_Delta_Theta_Em_Dim;

            m_Q2nd_Req = m_Qnom;

            m_Qeff = m_Qnom;

            // Flow stays at Qnom and the loss modulation scales with load, capped at 1. With Psys
            // 11606.74, Qnom 4 and a delta of 5, it gives 0.5.
            m_Mod_pertes = Math.Min(1, m_Emetteur.Psys / (1160.674 * m_Qnom * m_Delta_Theta_Em));
        }

        private void Debit_Requis_Regulation_Debit_Constant_Fonctionnement_Continu()
        {
            // Flow is fixed, so the emitter temperature difference carries the load instead.
            m_Delta_Theta_Em = m_Emetteur.Psys / (1160.674 * m_Qnom);

            m_Q2nd_Req = m_Qnom;

            m_Qeff = m_Qnom;

            m_Mod_pertes = 1;
        }

        /// <summary>
        /// Not used by this class's pipeline. It is available to derived classes as a nominal-flow
        /// shortcut that also forces Mod_Circ to 1.
        /// </summary>
        protected void Debit_Requis_Nominal()
        {
            m_Qeff = m_Qnom;
            m_Mod_pertes = Groupe.Aut_Ch_Eff;
            m_Mod_Circ = 1;
        }

        protected void Calcul_T_Depart_Temperature_Depart_Constante()
        {
            // Delta_Fonc is 0 or 1, so this selects rather than blends. Running uses the design
            // departure, and off uses the group's mean air temperature.
            m_Theta_Depart_2nd = m_Delta_Fonc * m_Theta_Dep_Dim + (1 - m_Delta_Fonc) * m_Groupe.Temp_air_moy;
        }

        protected void Calcul_T_Depart_Temperature_Retour_Constante()
        {
            // Uses m_Delta_Theta_Em, so the flow step must have run first.
            m_Theta_Depart_2nd = m_Delta_Fonc * (m_Theta_Ret_Dim + m_Delta_Theta_Em) + (1 - m_Delta_Fonc) * m_Groupe.Temp_air_moy;
        }
        public void Calcul_Temperature_Retour()
        {
            if (m_Delta_Fonc == 0)
                m_Theta_Retour_2nd = m_Theta_Depart_2nd;
            else
                m_Theta_Retour_2nd = m_Theta_Depart_2nd - m_Delta_Theta_Em;
        }

        private void Gestion_Circ_Pas_De_Circulateurs()
        {
            m_Mod_Circ = 0;
        }

        private void Gestion_Circ_Vitesse_Constante()
        {
            m_Mod_Circ = m_Delta_Fonc;
        }

        private void Gestion_Circ_Vitesse_Variable_Et_Maintien_Du_Reseau_Pression_Differentielle_constante()
        {
            // Scales with the flow ratio to the power 2/3. Qeff/Qnom = 0.125 gives 0.25, and
            // values above 1 are capped.
            m_Mod_Circ = m_Delta_Fonc * Math.Pow(m_Qeff / m_Qnom, 2.0 / 3.0);
            m_Mod_Circ = Math.Min(m_Mod_Circ, 1);
        }

        private void Gestion_Circ_Vitesse_Variable_Et_Variation_Du_Pression_Differentielle()
        {
            // Example: a flow ratio of 0.5 gives (0.25 + 0.125)^(2/3) ≈ 0.52. The result is capped
            // at 1 and zero when Delta_Fonc is 0.
            m_Mod_Circ = m_Delta_Fonc * Math.Pow(0.5 * (m_Qeff / m_Qnom) + 0.5 * Math.Pow((m_Qeff / m_Qnom), 2.0), 2.0 / 3.0);
            m_Mod_Circ = Math.Min(m_Mod_Circ, 1);
        }

        /// <summary>
        /// The order matters. Delta_Fonc must exist before the flow step, the flow gives
        /// Delta_Theta_Em for the temperatures, departure precedes return, and the circulator reads
        /// Qeff.
        /// </summary>
        public void Calcul_Reseau_Hydraulique()
        {
            Indicateur_Fonctionnement();

            Debit_Requis_Diminution_Theta_Fluide();

            Calcul_Temperature_Depart();

            Calcul_Temperature_Retour();
            
            Gestion_Circulateur();
        }

        /// <summary>
        /// Leaves Q2nd_Req and Delta_Theta_Em at their previous values.
        /// </summary>
        public void Calcul_Reseau_Fictif()
        {
            m_Theta_Depart_2nd = 0;
            m_Theta_Retour_2nd = 0;
            m_Mod_Circ = 0;
            m_Mod_pertes = 0;
            m_Delta_Fonc = 0;
            m_Qeff = 0;
        }
        #endregion
    }
}
