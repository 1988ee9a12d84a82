// Brought from 046_RE2020 (Core/COMETH_Data_Ventilation_Conduit.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;

namespace COMETH
{
    /// <summary>
    /// Input records and collections for a zone's air paths: aeration entries linked to a buffer
    /// space, supply and extract duct outlets, and fixed and self-adjusting air inlets. Each record
    /// class derives from a COMETH input base and implements the matching NORBEMEX interface. Each
    /// collection class only specializes COMETH_Data_Base_Collection. Constructors mainly set
    /// m_Name; every value is stored exactly as assigned, with no range checks.
    /// </summary>
    public class COMETH_Data_Aeration : COMETH_Data_Input_Base, NORBEMEX_Aeration
    {
        #region Public Members
        /// <summary>
        /// Holds an integer id of a buffer space; if it is never assigned it stays 0.
        /// </summary>
        public int Espace_Tampon_Id { get; set; }
        #endregion
        #region constructeurs
        public COMETH_Data_Aeration()
            : base()
        {
            m_Name = "aeration";
        }
        #endregion
    }
    /// <summary>
    /// Adds nothing to the base collection; it only fixes the element type to COMETH_Data_Aeration.
    /// </summary>
    public class COMETH_Data_Aeration_Collection : COMETH_Data_Base_Collection<COMETH_Data_Aeration>
    {
        #region constructeurs
        public COMETH_Data_Aeration_Collection()
            : base()
        {
        }
        #endregion
    }
    /// <summary>
    /// Shared fields for both outlet kinds. This class sets no m_Name, so the name a derived outlet
    /// reports comes from the derived constructor, which runs after this one.
    /// </summary>
    public class COMETH_Data_Bouche_Conduit : COMETH_Data_Input_Base, NORBEMEX_Base_Bouche_Conduit
    {
        #region Public Members
        public double Ratfuitevc { get; set; }
        /// <summary>
        /// Both indices default to 0 when never assigned, so code reading them cannot tell an unset
        /// link from an explicit 0.
        /// </summary>
        public int Index_Systeme_Mecanique { get; set; }
        public int Index_Aeration { get; set; }
        public bool Have_Emetteur { get; set; }
        public bool Is_CTA_Connected { get; set; }
        public bool IsRelieClim { get; set; }
        public double Dugd { get; set; }
        #endregion
        #region constructeurs
        public COMETH_Data_Bouche_Conduit()
            : base()
        {
        }
        #endregion
    }
    public class COMETH_Data_Bouche_Conduit_Collection : COMETH_Data_Base_Collection<COMETH_Data_Bouche_Conduit>
    {
        #region constructeurs
        public COMETH_Data_Bouche_Conduit_Collection()
            : base()
        {
        }
        #endregion
    }
    /// <summary>
    /// Adds its own flow, resistance and area fields to the shared outlet fields and labels itself
    /// bouche_conduit_repris. The soufflage class below has the same layout plus the two
    /// Taux_AN_min fields.
    /// </summary>
    public class COMETH_Data_Bouche_Conduit_Repris : COMETH_Data_Bouche_Conduit, NORBEMEX_Bouche_Conduit_Repris
    {
        #region Public Members
        public double Qv_rep_dep_inocc { get; set; }
        public double Qv_rep_dep_occ { get; set; }
        public double Qv_rep_CH_dep { get; set; }
        public double Qv_rep_ZN_dep_inocc { get; set; }
        public double Qv_rep_ZN_dep_occ { get; set; }
        public double Qv_rep_fuites { get; set; }
        public double Qrep_rafnoc { get; set; }
        public double R_rep { get; set; }
        public double A_cond_rep { get; set; }
        #endregion
        #region constructeurs
        public COMETH_Data_Bouche_Conduit_Repris()
            : base()
        {
            m_Name = "bouche_conduit_repris";
        }
        #endregion
    }
    /// <summary>
    /// Mirror of the repris class on the soufflage side. It has its own name and two extra
    /// Taux_AN_min values.
    /// </summary>
    public class COMETH_Data_Bouche_Conduit_Soufflage : COMETH_Data_Bouche_Conduit, NORBEMEX_Bouche_Conduit_Soufflage
    {
        #region Public Members
        public double Qv_souf_dep_inocc { get; set; }
        public double Qv_souf_dep_occ { get; set; }
        public double Qv_souf_CH_dep { get; set; }
        public double Qv_souf_ZN_dep_inocc { get; set; }
        public double Qv_souf_ZN_dep_occ { get; set; }
        public double Taux_AN_min_occ { get; set; }
        public double Taux_AN_min_inocc { get; set; }
        public double Qv_souf_fuites { get; set; }
        public double Qsouf_rafnoc { get; set; }
        public double R_souf { get; set; }
        public double A_cond_souf { get; set; }
        #endregion
        #region constructeurs
        public COMETH_Data_Bouche_Conduit_Soufflage()
            : base()
        {
            m_Name = "bouche_conduit_soufflage";
        }
        #endregion
    }
    /// <summary>
    /// Inlet described by a height Z, two pressure values, two module values, R and Cp. Values are
    /// kept in private fields behind plain get/set properties.
    /// </summary>
    public class COMETH_Data_Entree_Air_AutoReglable : COMETH_Data_Input_Base, NORBEMEX_Entree_Air_AutoReglable
    {
        #region champs
        private double m_Z;
        private double m_Delta_P1;
        private double m_Delta_P2;
        private double m_Module;
        private double m_Module_Def;
        private double m_Cp;
        /// <summary>
        /// R starts at 1, so an inlet built with the parameterless constructor reads R = 1 while
        /// every other numeric field reads 0.
        /// </summary>
        private double m_R = 1;
        #endregion

        #region constructeurs

        public COMETH_Data_Entree_Air_AutoReglable()
            : base()
        {
            m_Name = "entree_air";
        }

        /// <summary>
        /// Arguments come in the order Z, module, default module, first pressure, second pressure,
        /// R, Cp. For example, new(2.5, 30, 45, 10, 100, 1, 0.6) gives Module 30, Module_Def 45,
        /// Delta_P1 10, Delta_P2 100, R 1 and Cp 0.6. Passing R here replaces the default of 1.
        /// </summary>
        public COMETH_Data_Entree_Air_AutoReglable(double aZ, double aM, double aMdef, double aDeltaP1, double aDeltaP2, double aR, double aCp)
            : base()
        {
            m_Name = "entree_air";

            m_Z = aZ;
            m_Module = aM;
            m_Module_Def = aMdef;
            m_Cp = aCp;
            m_Delta_P1 = aDeltaP1;
            m_Delta_P2 = aDeltaP2;
            m_R = aR;
        }

        #endregion

        #region proprietes

        public double Z
        {
            get
            {
                return m_Z;
            }
            set
            {
                m_Z = value;
            }
        }

        public double Delta_P1
        {
            get
            {
                return m_Delta_P1;
            }
            set
            {
                m_Delta_P1 = value;
            }
        }

        public double Delta_P2
        {
            get
            {
                return m_Delta_P2;
            }
            set
            {
                m_Delta_P2 = value;
            }
        }

        public double Module
        {
            get
            {
                return m_Module;
            }
            set
            {
                m_Module = value;
            }
        }

        public double Module_Def
        {
            get
            {
                return m_Module_Def;
            }
            set
            {
                m_Module_Def = value;
            }
        }
        public double R
        {
            get
            {
                return m_R;
            }
            set
            {
                m_R = value;
            }
        }
        public double Cp
        {
            get
            {
                return m_Cp;
            }
            set
            {
                m_Cp = value;
            }
        }
        #endregion
    }

    /// <summary>
    /// Typed by the interface NORBEMEX_Entree_Air rather than by a concrete inlet class.
    /// </summary>
    public class COMETH_Data_Entree_Air_Collection : COMETH_Data_Base_Collection<NORBEMEX_Entree_Air>
    {
        #region constructeurs
        /// <summary>
        /// Elements are held as NORBEMEX_Entree_Air, so readers get each item as that interface
        /// type rather than as a concrete inlet class.
        /// </summary>
        public COMETH_Data_Entree_Air_Collection()
            : base()
        {
        }
        #endregion
    }

    /// <summary>
    /// Simpler inlet with one module value and no pressure pair. Its name is also entree_air, so
    /// the two inlet kinds share a name and are told apart only by their type.
    /// </summary>
    public class COMETH_Data_Entree_Air_Fixe : COMETH_Data_Input_Base, NORBEMEX_Entree_Air_Fixe
    {
        #region champs
        private double m_Z;
        private double m_Module;
        private double m_Cp;
        /// <summary>
        /// Defaults to 1, as in the self-adjusting inlet.
        /// </summary>
        private double m_R = 1;
        #endregion

        #region constructeurs

        public COMETH_Data_Entree_Air_Fixe()
            : base()
        {
            m_Name = "entree_air";
        }

        /// <summary>
        /// Arguments come in the order Z, module, R, Cp. For example, new(1.2, 22, 1, 0.6) gives Z
        /// 1.2, Module 22, R 1 and Cp 0.6.
        /// </summary>
        public COMETH_Data_Entree_Air_Fixe(double aZ, double aM, double aR, double aCp)
            : base()
        {
            m_Name = "entree_air";

            m_Z = aZ;
            m_Module = aM;
            m_R = aR;
            m_Cp = aCp;
        }
        #endregion

        #region proprietes

        public double Z
        {
            get
            {
                return m_Z;
            }
            set
            {
                m_Z = value;
            }
        }

        public double Module
        {
            get
            {
                return m_Module;
            }
            set
            {
                m_Module = value;
            }
        }
        public double R
        {
            get
            {
                return m_R;
            }
            set
            {
                m_R = value;
            }
        }
        public double Cp
        {
            get
            {
                return m_Cp;
            }
            set
            {
                m_Cp = value;
            }
        }

        #endregion
    }



}
