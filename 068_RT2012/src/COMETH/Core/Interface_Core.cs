// Brought from 046_RE2020 (Core/Interface_Core.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;



namespace COMETH
{

    /// <summary>
    /// Calcul_T_Souf returns void, so a caller that needs its outcome must read it from state such
    /// as the getters here after the call.
    /// </summary>
    public interface I_COMETH_Echangeur
    {
        double T_air_out();
        double Epsilon { get; set; }
        double T_AN { get; set; }
        double T_Air_Extrait { get; }
        double Q_Chaud { get; }
        int I_rafnoc_System { get; set; }
        void Calcul_T_Souf();
    }
    public interface I_COMETH_Echangeur_Detaille
    {

        double UA { get; set; }
        double C_air_repris_rejete { get; set; }
        double C_air_neuf { get; set; }
        /// <summary>
        /// The three flow arrangements share the (aNUT, aC) signature, so an implementation can
        /// choose one by exchanger type without changing the call site.
        /// </summary>
        double Calcul_Epsilon_Echangeur_Contre_Courant(double aNUT, double aC);

        double Calcul_Epsilon_Echangeur_Courant_Parallele(double aNUT, double aC);

        double Calcul_Epsilon_Echangeur_Courant_Croise(double aNUT, double aC);


    }
    /// <summary>
    /// Every member is read-only, so consumers only read these gains; each source is split into
    /// radiative and convective parts, and an Omega term sits alongside the occupant and process
    /// sets.
    /// </summary>
    public interface I_COMETH_Apport_Interne
    {
        double Phi_Int_Rad { get; }
        double Phi_Int_Conv { get; }
        double Phi_Int_Rad_Occ { get; }
        double Phi_Int_Conv_Occ { get; }
        double Omega_Int_Occ { get; }
        double Phi_Int_Rad_Proc { get; }
        double Phi_Int_Conv_Proc { get; }
        double Omega_Int_Proc { get; }
    }
    /// <summary>
    /// Calcul_Temp_Psys takes no arguments, so its inputs come from the implementing object's own
    /// state; the getters expose what it produced.
    /// </summary>
    public interface COMETH_IRc
    {
        double Temp_air { get; }
        double Psys_Ch { get; }
        double Psys_Fr { get; }
        double Temp_masse { get; }
        double Temp_op { get; }
        void Calcul_Temp_Psys();
    }
    #region Interface de points d'entrée pour les calculs
    public interface NORBEMEX_Ambiance
    {
        double Theta_amb { get; }//température de consigne ambiante°C ou sonde 

    }
    /// <summary>
    /// Extract-side twin of NORBEMEX_Bouche_Conduit_Soufflage with the same occ/inocc/CH/ZN flow
    /// split and IsRelieClim; the supply side also has Taux_AN_min_occ and Taux_AN_min_inocc.
    /// </summary>
    public interface NORBEMEX_Bouche_Conduit_Repris : NORBEMEX_Base_Bouche_Conduit
    {
        double Qv_rep_dep_inocc { get; set; }
        double Qv_rep_dep_occ { get; set; }
        double Qv_rep_CH_dep { get; set; }
        double Qv_rep_ZN_dep_inocc { get; set; }
        double Qv_rep_ZN_dep_occ { get; set; }
        double Qv_rep_fuites { get; set; }
        double R_rep { get; set; }
        double A_cond_rep { get; set; }
        double Qrep_rafnoc { get; set; }
        bool IsRelieClim { get; set; }

    }
    public interface NORBEMEX_Bouche_Conduit_Soufflage : NORBEMEX_Base_Bouche_Conduit
    {
        double Qv_souf_dep_inocc { get; set; }
        double Qv_souf_dep_occ { get; set; }
        double Qv_souf_CH_dep { get; set; }
        double Qv_souf_ZN_dep_inocc { get; set; }
        double Qv_souf_ZN_dep_occ { get; set; }
        double Taux_AN_min_occ { get; set; }
        double Taux_AN_min_inocc { get; set; }
        double Qv_souf_fuites { get; set; }
        double R_souf { get; set; }
        double A_cond_souf { get; set; }
        double Qsouf_rafnoc { get; set; }
        bool IsRelieClim { get; set; }

    }

    #region Autres


    public interface NORBEMEX_Entree_Air_AutoReglable : NORBEMEX_Entree_Air
    {
        double Delta_P1 { get; set; }
        double Delta_P2 { get; set; }
        double Module_Def { get; set; }
        double R { get; set; }
    }
    public interface NORBEMEX_Entree_Air_Fixe : NORBEMEX_Entree_Air
    {
        double R { get; set; }

    }
    public interface NORBEMEX_Gestion_Regulation_Boucle_Eau : NORBEMEX_Gestion_Regulation_Generation
    {
        double R_eff_trBE { get; }
    }
    /// <summary>
    /// Shares Waux, Phi_Aux_Vc_2nd and Phi_Pertes_Vc_2nd with OCOMETH_Distribution_Groupe but has
    /// no Phi_Sys_2nd.
    /// </summary>
    public interface OCOMETH_Distribution_CTA
    {
        double Waux { get; }
        double Phi_Aux_Vc_2nd { get; }
        double Phi_Pertes_Vc_2nd { get; }
    }
    public interface OCOMETH_Distribution_Groupe
    {

        double Phi_Sys_2nd { get; }
        double Waux { get; }
        /// <summary>
        /// Consommations auxiliaires du système secondaire effectif sur le pas de temps
        /// </summary>
        double Phi_Aux_Vc_2nd { get; }
        /// <summary>
        /// Valeur représentative des pertes intermédiaires du système secondaire effectif sur le pas de temps
        /// </summary>

        double Phi_Pertes_Vc_2nd { get; }


    }

    /// <summary>
    /// Unlike the Groupe variant, whose Aut is a bool, authorisation here is an int status
    /// (Aut_CTA), so it cannot be read as true or false without knowing the values in use.
    /// </summary>
    public interface OCOMETH_Gestion_Regulation_CTA
    {
        bool Irelance { get; }
        double Theta_Depart_2nd { get; }
        double Theta_Retour_2nd { get; }
        //paramètre pour la table
        double Qeff { get; }//Caractérisation du régime de fonctionnement du système effectif
        double Mod_Circ { get; }
        double Mod_pertes { get; }

        int Aut_CTA { get; }//statut d'autorisation de fonctionnement
        int Delta_Fonc { get; }

    }

    public interface OCOMETH_Gestion_Regulation_Groupe
    {
        bool Irelance { get; }
        double Theta_Depart_2nd { get; }
        double Theta_Retour_2nd { get; }
        //paramètre pour la table
        double Qeff { get; }//Caractérisation du régime de fonctionnement du syst
        double Mod_Circ { get; }
        double Mod_pertes { get; }
        bool Aut { get; }
        int Delta_Fonc { get; }
    }
    #endregion
    #endregion
}
