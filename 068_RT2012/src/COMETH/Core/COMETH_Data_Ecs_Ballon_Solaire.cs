// Brought from 046_RE2020 (Core/COMETH_Data_Ecs_Ballon_Solaire.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using RT2012.Extensions.Production_Stockage;
namespace COMETH
{
    /// <summary>
    /// Holds the input data for an assembly that joins a generator, a tank exchanger and a
    /// connection type, along with plain data holders for the tank exchanger, an external exchanger
    /// and an internal exchanger. The assembly exposes each part through two properties that share
    /// one field. Generateur_ECS and IGenerateur_ECS both read and write m_Generateur_ECS.
    /// Echangeur_Ballon and the read-only IEchangeur_Ballon both return m_Echangeur_Ballon. The
    /// constructor creates an empty tank exchanger, while the generator stays null and the
    /// connection type keeps its default enum value until a caller sets them. The other three
    /// classes only carry numeric and flag values that start at 0 or false.
    /// </summary>
    public class COMETH_Data_Assemblage_Echangeur_Generateur_Ballon : COMETH_Data_Input_Base, NORBEMEX_Data_Assemblage_Echangeur_Generateur_Ballon
    {
        #region champs
        private RT_Raccordement_Generateur_Ballon m_Type_Raccordement_Generateur_Ballon;
        /// <summary>
        /// Null until a caller assigns it through either Generateur_ECS or IGenerateur_ECS.
        /// </summary>
        private NORBEMEX_Data_Generateur m_Generateur_ECS;
        private COMETH_Data_Echangeur_Ballon m_Echangeur_Ballon;
        #endregion

        #region proprietes
        public double m_theta { get; set; }

        public RT_Raccordement_Generateur_Ballon Type_Raccordement_Generateur_Ballon
        {
            get
            {
                return m_Type_Raccordement_Generateur_Ballon;
            }
            set
            {
                m_Type_Raccordement_Generateur_Ballon = value;
            }
        }
        public NORBEMEX_Data_Generateur Generateur_ECS
        {
            get
            {
                return m_Generateur_ECS;
            }
            set
            {
                m_Generateur_ECS = value;
            }
        }

        public COMETH_Data_Echangeur_Ballon Echangeur_Ballon
        {
            get
            {
                return m_Echangeur_Ballon;
            }
            set
            {
                m_Echangeur_Ballon = value;
            }
        }

        #region NORBEMEX_Data_Assemblage_Echangeur_Generateur_Ballon Members            

        /// <summary>
        /// Has no setter, so the interface side can only reach the exchanger object and change its
        /// values. It cannot swap the exchanger for another one.
        /// </summary>
        public COMETH_Data_Echangeur_Ballon IEchangeur_Ballon
        {
            get
            {
                return m_Echangeur_Ballon;
            }
        }

        public NORBEMEX_Data_Generateur IGenerateur_ECS
        {
            get
            {
                return m_Generateur_ECS;
            }
            // This writes the same field as Generateur_ECS, so whichever of the two setters runs
            // last decides the generator.
            set
            {
                m_Generateur_ECS = value;
            }
        }

        #endregion
        #endregion

        #region constructeurs

        public COMETH_Data_Assemblage_Echangeur_Generateur_Ballon()
            : base()
        {
            // Created here so that callers can set Eech_sto and UA_hx_Vtot at once without a null
            // check. It stays non-null unless a caller assigns null.
            m_Echangeur_Ballon = new COMETH_Data_Echangeur_Ballon();
        }

        public System.Xml.Schema.XmlSchema GetSchema()
        {
            // No schema is supplied, and nothing in this class builds one.
            return null;
        }
        #endregion
    }
    /// <summary>
    /// Both values default to 0 and are set only by callers.
    /// </summary>
    public class COMETH_Data_Echangeur_Ballon : COMETH_Data_Input_Base
    {
        #region proprietes
        public double Eech_sto { get; set; }
        public double UA_hx_Vtot { get; set; }  
        #endregion

        #region constructeurs
        public COMETH_Data_Echangeur_Ballon()
            : base()
        {
        }
        #endregion
    }
    /// <summary>
    /// All values start at 0 or false, and the constructor sets none of them.
    /// </summary>
    public class COMETH_Data_Echangeur_Externe : COMETH_Data_Input_Base
    {
        #region proprietes
        public bool Is_Retour_Boucle_Separe { get; set; }
        public int z_retour_boucle { get; set; }
        public double Pth_ech { get; set; }
        public double qv_prim_nom { get; set; }
        public double qv_prim_min { get; set; }
        public bool Is_Circ_Vitesse_Variable { get; set; }
        public double Pw_circ_prim { get; set; }
        public double Pw_circ_prim_RB { get; set; }
        #endregion

        #region constructeurs
        public COMETH_Data_Echangeur_Externe()
            : base()
        {
        }
        #endregion
    }
    /// <summary>
    /// Same default-only pattern as the external exchanger. It also holds UAech and two relative
    /// heights, whose range is not checked here.
    /// </summary>
    public class COMETH_Data_Echangeur_Interne : COMETH_Data_Input_Base
    {
        #region proprietes
        public bool Is_Retour_Boucle_Separe { get; set; }
        public int z_retour_boucle { get; set; }
        public double UAech { get; set; }
        public double h_bas_ech_rel { get; set; }
        public double h_haut_ech_rel { get; set; }
        #endregion

        #region constructeurs
        public COMETH_Data_Echangeur_Interne()
            : base()
        {
        }
        #endregion
    }
}
