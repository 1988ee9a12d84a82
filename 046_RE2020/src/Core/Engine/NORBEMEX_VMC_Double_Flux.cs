namespace RE2020.Core.Engine
{
    /// <summary>
    /// Double-flow unit data. It extends NORBEMEX_Data_Ventilation_Mecanique, so implementers also
    /// carry the base ventilation members.
    /// </summary>
    internal interface NORBEMEX_VMC_Double_Flux:NORBEMEX_Data_Ventilation_Mecanique
    {
        double Pch {get;set;}      //intégré par COMETH_Batiment lors de la lecture des entrées

        double Pfr {get;set;}      //intégré par COMETH_Batiment lors de la lecture des entrées


        RT_Type_Efficacite_Echangeur Type_eff_echangeur {get;set;}

        RT_Type_Surventilation_Puits Synchro_Surventil_Puits {get;set;}
        //DEBUT_211011    
        bool Is_Prechaud {get;set;}

        bool Is_Prefroid {get;set;}

        double Pvent_base_rep {get;set;}

        double Pvent_base_souf {get;set;}

        double Pvent_pointe_rep {get;set;}

        double Pvent_pointe_souf {get;set;}

        /// <summary>
        /// This is distinct from Pventocc_rep and its underscore-free siblings further down. The
        /// two sets are separate properties, so set the one the consumer reads.
        /// </summary>
        double Pvent_occ_rep {get;set;}

        double Pvent_inocc_rep {get;set;}

        double Pvent_occ_souf {get;set;}

        double Pvent_inocc_souf {get;set;}

        double Efficacite_Echangeur_saisie {get;set;}

        double Theta_cons_prechaud {get;set;}

        double Theta_cons_prefroid {get;set;}

        double Theta_ex_prechaud {get;set;}

        double Theta_ex_prefroid {get;set;}
        //FIN_211011
        //DEBUT_210110
        bool Is_Antigel {get;set;}

        bool Is_ChaudHR {get;set;}
        //FIN_210110

        //DEBUT_210810
        RE2020.RT_Certificat_Efficacite_Echangeur Certificat_Efficacite_Echangeur {get;set;}

        RE2020.RT_Statut_Regulation_Antigel Statut_Regulation_Antigel {get;set;}
        //FIN_210810

        // XZb14
        double T_ENF {get;set;}

        double P_elec_ech {get;set;}

        double T_sec_h_rep_LIM {get;set;}
        // XZb15
        double T_ENC {get;set;}

        // XZb22
        E_Type_Humidification Type_Humidification {get;set;}

        double Theta_dim_fr {get;set;}

        double W_cons {get;set;}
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
