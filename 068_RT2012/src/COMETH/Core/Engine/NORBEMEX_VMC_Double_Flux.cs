// Brought from 046_RE2020 (Core/Engine/NORBEMEX_VMC_Double_Flux.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using RT2012;
namespace COMETH
{
    /// <summary>
    /// Double-flow unit data. It extends NORBEMEX_Data_Ventilation_Mecanique, so implementers also
    /// carry the base ventilation members.
    /// </summary>
    public interface NORBEMEX_VMC_Double_Flux:NORBEMEX_Data_Ventilation_Mecanique
    {




        //DEBUT_211011    














        //FIN_211011
        //DEBUT_210110

        //FIN_210110

        //DEBUT_210810

        //FIN_210810

        // XZb14


        // XZb15

        // XZb22


        //XZb15
        double Epsilon {get;set;}

        double UA {get;set;}

        RT_Type_Echangeur_Ventilation Type_Echangeur {get;set;}

        RT_Type_Echangeur_Detaille Type_Echangeur_Detaille {get;set;}

        /// <summary>
        /// Is_ByPass comes with four threshold temperatures that match those declared on
        /// I_COMETH_Echangeur_ByPass.
        /// </summary>
        bool Is_ByPass {get;set;}

        double T_ext_bp_hiver {get;set;}

        double T_int_bp_hiver {get;set;}

        double T_ext_bp_ete {get;set;}

        double T_int_bp_ete {get;set;}

        /// <summary>
        /// The well ids, Detail_Echangeur_PH, Efficacite_PH, UA_echPH and Id_Et are repeated on
        /// NORBEMEX_VMC_Simple_Flux.
        /// </summary>
        int Id_Puits_Climatique {get;set;}

        int Id_Puits_Hydraulique {get;set;}

        RT_Detail_Echangeur_PH Detail_Echangeur_PH {get;set;}

        double Efficacite_PH {get;set;}

        double UA_echPH {get;set;}

        // XZb18
        int Id_Et {get;set;}

        // XZb23
        double Pventocc_rep {get;set;}

        double Pventinocc_rep {get;set;}

        double Pventocc_souf {get;set;}

        double Pventinocc_souf {get;set;}

        //221206:DEBUT
        E_Type_Humidification_Ete Type_Humidification_Ete {get;set;}

        double Theta_i_base {get;set;}

        double Delta_Theta_i_1 {get;set;}

        double Delta_Theta_i_2 {get;set;}

        double Rendement_Humidificateur_Ete {get;set;}
        //221206:FIN
    }
}
