// Brought from 046_RE2020 (Core/Engine/COMETH_Ventil_Specifique_Base_Souffle.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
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
    public class COMETH_Ventil_Specifique_Base_Souffle : COMETH_Objet
    {
        // ---- Données concrète fournie via l'interface
        protected double m_Ratfuitevc;
        /// <summary>
        /// Copie fills this field, R_souf, the Ratfuitevc above, IsRelieClim, Qv_souf_fuites,
        /// Qv_souf_dep_occ, Qv_souf_dep_inocc and Dugd. The two indexes below are not touched by
        /// Copie and must be assigned through their properties.
        /// </summary>
        protected double m_A_cond_souf;
        protected double m_R_souf;
        protected int m_Index_Systeme_Mecanique;
        protected int m_Index_Groupe;
        protected bool m_IsRelieClim;
        protected double m_Qv_souf_dep_inocc;
        protected double m_Qv_souf_dep_occ;
        /// <summary>
        /// Unlike its neighbours this field is private, so a derived class reaches it only through
        /// the Qv_souf_fuites property.
        /// </summary>
        private double m_Qv_souf_fuites;
        protected double m_Dugd;
        /// <summary>
        /// These two flags are set only through their properties; Copie leaves them unchanged.
        /// </summary>
        protected bool m_Is_Gen_report_Ch_h_1;
        protected bool m_Is_Gen_report_Fr_h_1;

        protected bool m_Irelance; // Information liée au terminal obtenu de la phase comptage
        /// <summary>
        /// The Ivent setter stores the caller's array reference, so later changes to that array are
        /// seen here; it stays null until assigned.
        /// </summary>
        protected int[] m_Ivent;
        protected int m_Ven_State;
        /// <summary>
        /// Calcul_Massique_Specifique reads the supply values Temp_Souf, W_Souf and Rho_Souf rather
        /// than these indoor ones, unlike the same method in COMETH_Ventil_Specifique_Base_Repris.
        /// </summary>
        protected double m_Temp_Int;
        protected double m_W_Int;
        protected int m_Aut_Ch_Int;
        protected int m_Aut_Fr_Int;
        protected bool m_Aut_Fr_Int_pro;
        protected int m_I_rafnoc_active;

        /// <summary>
        /// Qv_souf is the only flow Calcul_Massique_Specifique reads; the others are only stored
        /// and exposed through their properties.
        /// </summary>
        protected double m_Qv_souf;
        protected double m_Qv_souf_cond;
        protected double m_Qv_modeCH_souf;
        protected double m_Qv_modeCH_souf_cond;
        protected double m_Qv_modeFR_souf;
        protected double m_Qv_modeFR_souf_cond;
        protected double m_Qv_modeECS_souf;
        protected double m_Qv_modeECS_souf_cond;

        /// <summary>
        /// Created in each constructor and not replaced by any code in this class, so Echange_Air
        /// and Qm always refer to the same exchange object.
        /// </summary>
        protected IMoteur_Echange_Air m_Echange_Air;

        /// <summary>
        /// Exposed through Temp_Souff and W_Souff. Both are copied into the exchange object by
        /// Calcul_Massique_Specifique, so set them before that call.
        /// </summary>
        protected double m_Temp_Souf;
        protected double m_W_Souf;
        protected double m_Rho_Int = 1.2041237113402061;
        /// <summary>
        /// The float literal 18F widens exactly to 18.0 as a double.
        /// </summary>
        protected double m_Theta_op_h_1 = 18F;
        /// <summary>
        /// Density used for the supply mass flow in place of Rho_Int; this default holds until
        /// Rho_Souff is set.
        /// </summary>
        protected double m_Rho_Souf = 1.2835164835164834;

        /// <summary>
        /// Copie leaves these two unchanged; they take values only through Qsys_ch and Qsys_fr.
        /// </summary>
        protected double m_Qsys_ch;
        protected double m_Qsys_fr;

        /// <summary>
        /// Builds the exchange object, sets Ven_State to 0, then takes the terminal's data through
        /// Copie.
        /// </summary>
        public COMETH_Ventil_Specifique_Base_Souffle(NORBEMEX_Bouche_Conduit_Soufflage aBouche_Conduit)
        {
            m_Echange_Air = new COMETH_Echange_Air();
            m_Ven_State = 0;
            Copie(aBouche_Conduit);
        }

        /// <summary>
        /// Leaves every field that Copie would fill at its default (zero or false) until Copie is
        /// called.
        /// </summary>
        public COMETH_Ventil_Specifique_Base_Souffle()
        {
            m_Echange_Air = new COMETH_Echange_Air();
            m_Ven_State = 0;
        }

        public double Ratfuitevc
        {
            get { return m_Ratfuitevc; }
            set { m_Ratfuitevc=value; }
        }

        public double A_cond_souf
        {
            get { return m_A_cond_souf; }
            set { m_A_cond_souf = value; }
        }

        public double R_souf
        {
            get { return m_R_souf; }
            set { m_R_souf = value; }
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

        public double Qv_souf_fuites
        {
            get { return m_Qv_souf_fuites; }
            set { m_Qv_souf_fuites = value; }
        }

        public double Qv_souf_dep_inocc
        {
            get { return m_Qv_souf_dep_inocc; }
            set { m_Qv_souf_dep_inocc = value; }
        }

        public double Qv_souf_dep_occ
        {
            get { return m_Qv_souf_dep_occ; }
            set { m_Qv_souf_dep_occ = value; }
        }


        public double Dugd
        {
            get { return m_Dugd; }
            set { m_Dugd = value; }
        }


        public bool Is_Gen_report_Ch_h_1
        {
            get { return m_Is_Gen_report_Ch_h_1; }
            set { m_Is_Gen_report_Ch_h_1 = value; }
        }

        public bool Is_Gen_report_Fr_h_1
        {
            get { return m_Is_Gen_report_Fr_h_1; }
            set { m_Is_Gen_report_Fr_h_1 = value; }
        }

        public bool Irelance
        {
            get { return m_Irelance; }
            set { m_Irelance = value; }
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

        public double Qv_souf
        {
            get { return m_Qv_souf; }
            set { m_Qv_souf = value; }
        }
        public double Qv_souf_cond
        {
            get { return m_Qv_souf_cond; }
            set { m_Qv_souf_cond = value; }
        }
        public double Qv_modeCH_souf
        {
            get { return m_Qv_modeCH_souf; }
            set { m_Qv_modeCH_souf = value; }
        }
        public double Qv_modeCH_souf_cond
        {
            get { return m_Qv_modeCH_souf_cond; }
            set { m_Qv_modeCH_souf_cond = value; }
        }
        public double Qv_modeFR_souf
        {
            get { return m_Qv_modeFR_souf; }
            set { m_Qv_modeFR_souf = value; }
        }
        public double Qv_modeFR_souf_cond
        {
            get { return m_Qv_modeFR_souf_cond; }
            set { m_Qv_modeFR_souf_cond = value; }
        }
        public double Qv_modeECS_souf
        {
            get { return m_Qv_modeECS_souf; }
            set { m_Qv_modeECS_souf = value; }
        }
        public double Qv_modeECS_souf_cond
        {
            get { return m_Qv_modeECS_souf_cond; }
            set { m_Qv_modeECS_souf_cond = value; }
        }
        /// <summary>
        /// These three property names end in Souff while their fields end in Souf, so a search on
        /// one spelling misses the other.
        /// </summary>
        public double W_Souff
        {
            get { return m_W_Souf; }
            set { m_W_Souf = value; }
        }
        public double Rho_Souff
        {
            get { return m_Rho_Souf; }
            set { m_Rho_Souf = value; }
        }
        public double Temp_Souff
        {
            get { return m_Temp_Souf; }
            set { m_Temp_Souf = value; }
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

        /// <summary>
        /// Read-only: callers can change the exchange object's contents but cannot swap in another
        /// object.
        /// </summary>
        public IMoteur_Echange_Air Echange_Air
        {
            get { return m_Echange_Air; }
        }

        public bool IsRelieClim
        {
            get { return m_IsRelieClim; }
            set { m_IsRelieClim = value; }
        }

        public double Qsys_ch
        {
            get { return m_Qsys_ch; }
            set { m_Qsys_ch= value; }
        }

        public double Qsys_fr
        {
            get { return m_Qsys_fr; }
            set { m_Qsys_fr = value; }
        }

        #region Set data from input class interface

        /// <summary>
        /// Copies Ratfuitevc, A_cond_souf, R_souf, IsRelieClim, the three Qv_souf flows and Dugd
        /// from the terminal, and puts its Index into the inherited gh. It leaves the indexes,
        /// flags, Ivent, the mode flows, the indoor and supply state and Qsys values as they were,
        /// so calling it again refreshes only these values.
        /// </summary>
        public void Copie(NORBEMEX_Bouche_Conduit_Soufflage aBouche_Conduit)
        {
            gh = aBouche_Conduit.Index;
            m_Ratfuitevc = aBouche_Conduit.Ratfuitevc;
            m_A_cond_souf = aBouche_Conduit.A_cond_souf;
            m_R_souf = aBouche_Conduit.R_souf;
            m_IsRelieClim = aBouche_Conduit.IsRelieClim;

            m_Qv_souf_fuites = aBouche_Conduit.Qv_souf_fuites;
            m_Qv_souf_dep_occ = aBouche_Conduit.Qv_souf_dep_occ;
            m_Qv_souf_dep_inocc = aBouche_Conduit.Qv_souf_dep_inocc;
            m_Dugd = aBouche_Conduit.Dugd;
        }

        #endregion


        public void Set_Type_Echange_Air(E_Type_Echange_Air aType_aj)
        {
        }

        /// <summary>
        /// Sets the exchange object's mass flow to Rho_Souf × Qv_souf and its humidity and
        /// temperature to the supply values, then returns that mass flow. Example: Qv_souf 0.05
        /// with the default supply density gives about 0.0642. A zero Qv_souf gives zero mass flow
        /// but still copies the humidity and temperature.
        /// </summary>
        public double Calcul_Massique_Specifique()
        {
            m_Echange_Air.Qmaj = m_Rho_Souf * m_Qv_souf;
            m_Echange_Air.Wj = m_W_Souf;
            m_Echange_Air.Taj = m_Temp_Souf;
            return m_Echange_Air.Qmaj;
        }
    }
}
