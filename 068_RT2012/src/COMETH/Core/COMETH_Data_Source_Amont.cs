// Brought from 046_RE2020 (Core/COMETH_Data_Source_Amont.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
namespace COMETH
{
    /// <summary>
    /// Every property here is an unchecked auto-property. The constructor sets no Name, so Name is
    /// whatever the base leaves.
    /// </summary>
    public class COMETH_Data_Source_Amont : COMETH_Data_Input_Base, NORBEMEX_Data_Source_Amont
    {
        #region proprietes
        /// <summary>
        /// Integer identifiers like this one read 0 until a value is assigned, and the enum-typed
        /// identifiers below read their zero value the same way.
        /// </summary>
        public int Id_SF_Extraction { get; set; }
        public RT_Type_Fluide Id_Fl_Amont { get; set; }
        public RT_Source_Amont_Eau Idamont_Eau_Type { get; set; }
        public RT_Types_Source_Amont_Air Source_Amont_Air { get; set; }
        public int Id_Et { get; set; }
        public RT_Gestion_Captage Idgestion_Captage { get; set; }
        public RT_Type_Generateur_Fr IdTour_Refroidissement { get; set; }
        /// <summary>
        /// Pvent_Gaine, Ppompes_Tour, Pvent_Tour, Ppompes_Cap and Ppompes_Inter are independent
        /// doubles, and none is derived from another here.
        /// </summary>
        public double Pvent_Gaine { get; set; }
        public double Delta_Theta_Evap_Ch { get; set; }
        public double Delta_Theta_Cond_Fr { get; set; }
        public double Tair_Lim { get; set; }
        public double Tair_Lim_Fr { get; set; }
        public double Ppompes_Tour { get; set; }
        public double Pvent_Tour { get; set; }
        public double Delta_Theta_Tour { get; set; }
        public double Theta_Es_Tour_Consigne { get; set; }
        public double Ppompes_Cap { get; set; }
        public double Ppompes_Inter { get; set; }
        /// <summary>
        /// Idmois_Mini and Idmois_Mini_sol are separate integers, so setting one leaves the other
        /// at whatever it held.
        /// </summary>
        public int Idmois_Mini { get; set; }
        /// <summary>
        /// Each minimum and maximum pair, for source, loop and soil, is stored independently, so
        /// nothing here stops a minimum from exceeding its maximum.
        /// </summary>
        public double Theta_Min_Source { get; set; }
        public double Theta_Max_Source { get; set; }
        public double Theta_Min_Boucle { get; set; }
        public double Theta_Max_Boucle { get; set; }
        public double Theta_Max_Rech_BE { get; set; }
        public double Theta_Min_Fr_BE { get; set; }
        public double Rb { get; set; }
        public double L { get; set; }
        public double Qv_nappe_nom { get; set; }
        public double Qv_inter_nom { get; set; }
        /// <summary>
        /// The nominal flows Qv_nappe_nom, Qv_inter_nom and Qv_nom_tour accept any double,
        /// including zero or negative values, since their setters only store the value.
        /// </summary>
        public double Qv_nom_tour { get; set; }
        public double Rho_inter { get; set; }
        public double UA { get; set; }
        public double Cpe_inter { get; set; }
        public RT_Echangeur Type_Echangeur { get; set; }
        public RT_Gestion_Pompe_Captage Idgestion_Pompe_Captage { get; set; }
        /// <summary>
        /// Is_Ixbetec is false on an instance built with the parameterless constructor until it is
        /// set.
        /// </summary>
        public bool Is_Ixbetec { get; set; }
        public int Idmois_Mini_sol { get; set; }
        public double Theta_min_sol { get; set; }
        public double Theta_max_sol { get; set; }
        /// <summary>
        /// Qv_Rafraichissement_Direct is stored whatever Rafraichissement_Direct holds; nothing
        /// here links the two.
        /// </summary>
        public RT_Oui_Non Rafraichissement_Direct { get; set; }
        public double Qv_Rafraichissement_Direct { get; set; }
        
        #endregion

        #region constructeurs
        /// <summary>
        /// Only chains to base(), so a new instance starts with every numeric property at 0 and
        /// every enum at its zero value.
        /// </summary>
        public COMETH_Data_Source_Amont()
            : base()
        {
        }
        #endregion
    }
    /// <summary>
    /// Typed by interface, so any NORBEMEX_Data_Source_Amont implementation can be stored.
    /// </summary>
    public class COMETH_Data_Source_Amont_Collection : COMETH_Data_Base_Collection<NORBEMEX_Data_Source_Amont>
    {
        #region constructeurs
        /// <summary>
        /// Also only chains to the base collection constructor, so its storage and add rules come
        /// entirely from COMETH_Data_Base_Collection.
        /// </summary>
        public COMETH_Data_Source_Amont_Collection()
            : base()
        {
        }
        #endregion
    }
}
