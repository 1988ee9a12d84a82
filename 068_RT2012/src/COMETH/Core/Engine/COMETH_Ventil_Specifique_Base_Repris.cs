// Brought from 046_RE2020 (Core/Engine/COMETH_Ventil_Specifique_Base_Repris.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using System;
using RT2012;

namespace COMETH
{
    /// <summary>
    /// Classe de base pour le calcul de la ventilation naturelle
    /// </summary>
    public class COMETH_Ventil_Specifique_Base_Repris : COMETH_Objet
    {
        // ---- Données concrète fournie via l'interface
        protected double m_Ratfuitevc;
        /// <summary>
        /// Copie fills this field, R_rep, the Ratfuitevc above, IsRelieClim, the three Qv_rep flows
        /// for leaks and occupancy, and Dugd. The two indexes below are not touched by Copie and
        /// must be assigned through their properties.
        /// </summary>
        protected double m_A_cond_rep;
        protected double m_R_rep;
        protected int m_Index_Systeme_Mecanique;
        protected int m_Index_Groupe;

        protected bool m_Irelance; // Information liée au terminal obtenu de la phase comptage
        protected double m_Dugd; // Ouverture des grilles (permanent ou réglable)
        /// <summary>
        /// The Ivent setter stores the caller's array reference, so later changes to that array are
        /// seen here; it stays null until assigned.
        /// </summary>
        protected int[] m_Ivent;
        protected int m_Ven_State;

        /// <summary>
        /// Calcul_Massique_Specifique reads Qv_rep and none of the other flows below; those are
        /// only stored and exposed through their properties.
        /// </summary>
        protected double m_Qv_rep;
        protected double m_Qv_rep_cond; // Débit volumique récupéré par le conduit mais ramené par l'extracteur
        protected double m_Qv_rep_fuites;
        protected double m_Qv_rep_dep_occ;
        protected double m_Qv_rep_dep_inocc;
        protected double m_Qv_modeCH_rep;
        protected double m_Qv_modeCH_rep_cond;

        protected double m_Qv_modeFR_rep;
        protected double m_Qv_modeFR_rep_cond;
        protected double m_Qv_modeECS_rep;
        protected double m_Qv_modeECS_rep_cond;

        /// <summary>
        /// Created in each constructor and not replaced by any code in this class, so Echange_Air
        /// and Qm always refer to the same exchange object.
        /// </summary>
        protected IMoteur_Echange_Air m_Echange_Air;

        /// <summary>
        /// Calcul_Massique_Specifique copies these two into the exchange object as Taj and Wj, so
        /// they must be set before that call.
        /// </summary>
        protected double m_Temp_Int;
        protected double m_W_Int;
        protected int m_Aut_Ch_Int;
        protected int m_Aut_Fr_Int;
        protected bool m_Aut_Fr_Int_pro;
        protected bool m_IsRelieClim; // Information liée au terminal obtenu de la phase comptage

        /// <summary>
        /// Utilisé pour le mode débits renforcés.
        /// Permet de surcharger le débit des bouches si renforcement.
        /// </summary>
        protected int m_I_rafnoc_active;

        /// <summary>
        /// Density multiplied by Qv_rep to get the mass flow; this default holds until Rho_Int is
        /// set.
        /// </summary>
        protected double m_Rho_Int = 1.2041237113402061;
        /// <summary>
        /// The float literal 18F widens exactly to 18.0 as a double.
        /// </summary>
        protected double m_Theta_op_h_1 = 18F;

        /// <summary>
        /// Leaves every field that Copie would fill at its default (zero or false) until Copie is
        /// called.
        /// </summary>
        public COMETH_Ventil_Specifique_Base_Repris()
        {
            m_Echange_Air = new COMETH_Echange_Air();
            // Ven_State starts at 0, its default value, in both constructors.
            m_Ven_State = 0;
        }

        /// <summary>
        /// Builds the exchange object, then takes the terminal's data through Copie.
        /// </summary>
        public COMETH_Ventil_Specifique_Base_Repris(NORBEMEX_Bouche_Conduit_Repris aBouche_Conduit)
        {
            m_Echange_Air = new COMETH_Echange_Air();
            m_Ven_State = 0;
            Copie(aBouche_Conduit);
        }


        public double Qv_rep_dep_inocc
        {
            get { return m_Qv_rep_dep_inocc; }
            set { m_Qv_rep_dep_inocc = value; }
        }

        public double Qv_rep_dep_occ
        {
            get { return m_Qv_rep_dep_occ; }
            set { m_Qv_rep_dep_occ = value; }
        }

        public double Qv_rep_fuites
        {
            get { return m_Qv_rep_fuites; }
            set { m_Qv_rep_fuites = value; }
        }

        public double Ratfuitevc
        {
            get { return m_Ratfuitevc; }
            set { m_Ratfuitevc = value; }
        }
        public double A_cond_rep
        {
            get { return m_A_cond_rep; }
            set { m_A_cond_rep = value; }
        }
        public double R_rep
        {
            get { return m_R_rep; }
            set { m_R_rep = value; }
        }
        public int Index_Systeme_Mecanique
        {
            get { return m_Index_Systeme_Mecanique; }
            set { m_Index_Systeme_Mecanique = value; }
        }

        public int Index_Groupe
        {
            get { return m_Index_Groupe; }
            set { m_Index_Groupe = value; }
        }

        public bool Irelance
        {
            get { return m_Irelance; }
            set { m_Irelance = value; }
        }
        public double Dugd
        {
            get { return m_Dugd; }
            set { m_Dugd = value; }
        }
        public int[] Ivent
        {
            get { return m_Ivent; }
            set { m_Ivent = value; }
        }

        public int Ven_State
        {
            get { return m_Ven_State; }
            set { m_Ven_State = value; }
        }

        public double Qv_rep
        {
            get { return m_Qv_rep; }
            set { m_Qv_rep = value; }
        }
        public double Qv_rep_cond
        {
            get { return m_Qv_rep_cond; }
            set { m_Qv_rep_cond = value; }
        }
        public double Qv_modeCH_rep
        {
            get { return m_Qv_modeCH_rep; }
            set { m_Qv_modeCH_rep = value; }
        }
        public double Qv_modeCH_rep_cond
        {
            get { return m_Qv_modeCH_rep_cond; }
            set { m_Qv_modeCH_rep_cond = value; }
        }
        public double Qv_modeFR_rep
        {
            get { return m_Qv_modeFR_rep; }
            set { m_Qv_modeFR_rep = value; }
        }
        public double Qv_modeFR_rep_cond
        {
            get { return m_Qv_modeFR_rep_cond; }
            set { m_Qv_modeFR_rep_cond = value; }
        }
        public double Qv_modeECS_rep
        {
            get { return m_Qv_modeECS_rep; }
            set { m_Qv_modeECS_rep = value; }
        }
        public double Qv_modeECS_rep_cond
        {
            get { return m_Qv_modeECS_rep_cond; }
            set { m_Qv_modeECS_rep_cond = value; }
        }

        /// <summary>
        /// Read-only: callers can change the exchange object's contents but cannot swap in another
        /// object.
        /// </summary>
        public IMoteur_Echange_Air Echange_Air
        {
            get { return m_Echange_Air; }
        }


        public double Rho_Int
        {
            get { return m_Rho_Int; }
            set { m_Rho_Int = value; }
        }

        public double W_Int
        {
            get { return m_W_Int; }
            set { m_W_Int = value; }
        }
        public double Temp_Int
        {
            get { return m_Temp_Int; }
            set { m_Temp_Int = value; }
        }

        /// <summary>
        /// Reads and writes the exchange object's Qmaj directly, so a value set here is overwritten
        /// by the next Calcul_Massique_Specifique call, and Qm then returns that call's result.
        /// </summary>
        public double Qm
        {
            get { return m_Echange_Air.Qmaj; }
            set { m_Echange_Air.Qmaj = value; }
        }
        public int Aut_Ch_Int
        {
            get { return m_Aut_Ch_Int; }
            set { m_Aut_Ch_Int = value; }
        }

        public int Aut_Fr_Int
        {
            get { return m_Aut_Fr_Int; }
            set { m_Aut_Fr_Int = value; }
        }

        public bool Aut_Fr_Int_pro
        {
            get { return m_Aut_Fr_Int_pro; }
            set { m_Aut_Fr_Int_pro = value; }
        }

        public bool IsRelieClim
        {
            get { return m_IsRelieClim; }
            set { m_IsRelieClim = value; }
        }

        public double Theta_op_h_1
        {
            get { return m_Theta_op_h_1; }
            set { m_Theta_op_h_1 = value; }
        }

        public int I_rafnoc_active
        {
            get { return m_I_rafnoc_active; }
            set { m_I_rafnoc_active = value; }
        }

        /// <summary>
        /// Copies Ratfuitevc, A_cond_rep, R_rep, IsRelieClim, the three Qv_rep flows and Dugd from
        /// the terminal, and puts its Index into the inherited gh. It leaves the indexes, Irelance,
        /// Ivent, the mode flows and the indoor state as they were, so calling it again refreshes
        /// only these values.
        /// </summary>
        public void Copie(NORBEMEX_Bouche_Conduit_Repris aBouche_Conduit)
        {
            gh = aBouche_Conduit.Index;
            m_Ratfuitevc = aBouche_Conduit.Ratfuitevc;
            m_A_cond_rep = aBouche_Conduit.A_cond_rep;
            m_R_rep = aBouche_Conduit.R_rep;
            m_IsRelieClim = aBouche_Conduit.IsRelieClim;

            m_Qv_rep_fuites = aBouche_Conduit.Qv_rep_fuites;
            m_Qv_rep_dep_occ = aBouche_Conduit.Qv_rep_dep_occ;
            m_Qv_rep_dep_inocc = aBouche_Conduit.Qv_rep_dep_inocc;
            m_Dugd = aBouche_Conduit.Dugd;

        }

        public void Set_Type_Echange_Air(E_Type_Echange_Air aType_aj)
        {
        }

        /// <summary>
        /// Sets the exchange object's mass flow to Rho_Int × Qv_rep and its humidity and
        /// temperature to W_Int and Temp_Int, then returns that mass flow. Example: Qv_rep 0.05
        /// with the default density gives about 0.0602. A zero Qv_rep gives zero mass flow but
        /// still copies the humidity and temperature.
        /// </summary>
        public double Calcul_Massique_Specifique()
        {
            m_Echange_Air.Qmaj = m_Rho_Int * m_Qv_rep;
            m_Echange_Air.Wj = m_W_Int;
            m_Echange_Air.Taj = m_Temp_Int;
            return m_Echange_Air.Qmaj;
        }
    }
}
