// Brought from 046_RE2020 (Core/Engine/Interface_Engine.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using System;
using System.Collections.Generic;
using RT2012.Extensions.Distribution_Groupe;
using COMETH.Moteur.Bat.Enveloppe;
using COMETH.Moteur.Bat.Baie.Gestion.Manu;
using COMETH.Moteur.Bat.Baie.Gestion.Auto;
using RT2012;

namespace COMETH
{
    /// <summary>
    /// Links an aeration object to a buffer space by Id, not by reference; NORBEMEX_Batiment exposes
    /// the buffer spaces through IEspace_Tampon_iterator.
    /// </summary>
    public interface NORBEMEX_Aeration : IObjetBase
    {

        /// <summary>
        /// Holds a plain int rather than a reference. A lookup finds the buffer space only if this
        /// value equals the Id of a buffer space that exists.
        /// </summary>
        int Espace_Tampon_Id { get; set; }
    }
    #region Interface de points d'entrée pour les calculs
    #region Interface englobantes

    public interface NORBEMEX_Base_Bouche_Conduit : IObjetBase
    {
        /// <summary>
        /// Ratfuite vc
        /// </summary>
        double Ratfuitevc { get; set; }

        //on donne l'index du système mécanique 
        //dans la liste quand on connait l'id du générateur
        //Le but est de trouver le système mécanique à appeler pour calculer les pertes
        int Index_Systeme_Mecanique { get; set; }

        /// <summary>
        /// Like Index_Systeme_Mecanique, this is a position and not an id, so it stays valid only
        /// while the list it points into keeps its order.
        /// </summary>
        int Index_Aeration { get; set; }
        bool Have_Emetteur { get; set; }
        bool Is_CTA_Connected { get; set; }
        double Dugd { get; set; }
    }
    /// <summary>
    /// Both members are whole arrays with setters. Assigning one replaces the array reference, and
    /// code that kept the old array keeps reading the old values.
    /// </summary>
    public interface NORBEMEX_Bati_Ori
    {
        double[] Alpha { get; set; }
        double[] Beta { get; set; }
    }

    #endregion
    #region Intergerface pour les brasseurs_Air

    #endregion

    /// <summary>
    /// Internal gains of a group; the engine fills their hourly series from the typology.
    /// </summary>
    public interface NORBEMEX_Apport_Interne : IObjetBase
    {
    }

    #region Gestion des protections mobiles
    #region Gestion Manuelle 



    /// <summary>
    /// Manual control of roller blinds: the vertical (V) control data.
    /// </summary>
    public interface NORBEMEX_CTRL_Gestion_Manu_PM_SE : NORBEMEX_CTRL_Gestion_Manu_PM_V
    {
    }
    #endregion
    #region Gestion Automatique 


    /// <summary>
    /// Automatic control of roller blinds: the vertical (V) control data.
    /// </summary>
    public interface NORBEMEX_CTRL_Gestion_Auto_PM_SE : NORBEMEX_CTRL_Gestion_Auto_PM_V
    {
    }
    #endregion
    #endregion
    #region Intergerface pour les ouvertures sud
    /// <summary>
    /// Id_Mas is an array, so a collector can refer to several masks, while Id_Ori is a single int,
    /// so it has one orientation. The surface values are doubles with no ranges enforced here.
    /// </summary>
    public interface NORBEMEX_Capteur_PV : IObjetBase
    {
        double Ct { get; set; }
        double RendStc { get; set; }
        int[] Id_Mas { get; set; }
        double CoefReducSolaire { get; set; }
        double CorBasseLumiere { get; set; }
        double Mu { get; set; }
        double NOCT { get; set; }
        double Pc { get; set; }
        int Id_Ori { get; set; }
        int Nb_capteurs_PV { get; set; }
        double U2 { get; set; }
        double DeltaThetaCR { get; set; }
        double U1 { get; set; }
        double Fr { get; set; }
        double Fm { get; set; }
        double F { get; set; }
    }
    #endregion
    public interface COMETH_IFactory_climat
    {
        /// <summary>
        /// Takes no arguments and returns nothing, so its only effect is on state held by the
        /// implementing object.
        /// </summary>
        void SetUpClimat();
    }

    /// <summary>
    /// Many members match NORBEMEX_Centrale_Double_Flux_DAV, but only this variant carries the
    /// hydraulic well details (Detail_Echangeur_PH, Efficacite_PH, UA_echPH), UA and T_aux_AN.
    /// </summary>
    public interface NORBEMEX_Centrale_Double_Flux_DAC : NORBEMEX_Data_Ventilation_Mecanique
    {
        /// <summary>
        /// Epsilon and Type_Echangeur match members of the other ventilation interfaces, but this
        /// interface redeclares them rather than sharing a base.
        /// </summary>
        double Epsilon { get; set; }
        RT_Type_Echangeur_Ventilation Type_Echangeur { get; set; }
        RT_Type_Echangeur_Detaille Type_Echangeur_Detaille { get; set; }
        double UA { get; set; }
        double T_sec_h_rep_LIM { get; set; }
        bool Is_ByPass { get; set; }
        double Pventinocc_rep { get; set; }
        double Pventocc_rep { get; set; }
        double Pventinocc_souf { get; set; }
        double Pventocc_souf { get; set; }
        double T_ext_bp_hiver { get; set; }
        double T_int_bp_hiver { get; set; }
        double T_ext_bp_ete { get; set; }
        double T_int_bp_ete { get; set; }
        E_Type_CTA_DAC Type_CTA_DAC { get; set; }
        E_Type_Regulation Type_Regulation { get; set; }
        E_Type_Humidification Type_Humidification { get; set; }
        E_Type_Humidification_Ete Type_Humidification_Ete { get; set; }
        double T_aux_AN { get; set; }
        double T_ENC { get; set; }
        double T_ENF { get; set; }
        double T_cons_prechaud { get; set; }
        double T_cons_prefroid { get; set; }
        double W_cons { get; set; }
        double Theta_i_base { get; set; }
        double Delta_Theta_i_1 { get; set; }
        double Delta_Theta_i_2 { get; set; }
        double Rendement_Humidificateur_Ete { get; set; }
        double T_ex_prechaud { get; set; }
        double T_ex_prefroid { get; set; }
        double Theta_dim_fr { get; set; }
        double P_elec_ech { get; set; }
        /// <summary>
        /// Two separate ids are kept, one for the climatic well and one for the hydraulic well.
        /// Code must read the one that matches the well type in use.
        /// </summary>
        int Id_Puits_Climatique { get; set; }
        int Id_Puits_Hydraulique { get; set; }
        RT_Detail_Echangeur_PH Detail_Echangeur_PH { get; set; }
        double Efficacite_PH { get; set; }
        double UA_echPH { get; set; }
        int Id_Et { get; set; }

    }
    /// <summary>
    /// The fan powers here are named Pvent_souf_occ, Pvent_rep_inocc and so on, while DAC uses
    /// Pventocc_souf and Pventinocc_rep. Code that handles both variants must map the names one by
    /// one.
    /// </summary>
    public interface NORBEMEX_Centrale_Double_Flux_DAV : NORBEMEX_Data_Ventilation_Mecanique
    {
        E_Type_Humidification Type_Humidification { get; set; }
        E_Type_Humidification_Ete Type_Humidification_Ete { get; set; }
        double T_ENC { get; set; }
        double T_ext_T_AN { get; set; }
        double T_extref { get; set; }
        double T_cons_prechaud { get; set; }
        double T_cons_prefroid { get; set; }
        double W_cons { get; set; }
        double Theta_dim_fr { get; set; }
        double Pvent_souf_occ { get; set; }
        double Pvent_souf_inocc { get; set; }
        double Pvent_rep_occ { get; set; }
        double Pvent_rep_inocc { get; set; }
        double Q_souf_cond_max_occ { get; set; }
        double Q_souf_cond_max_inocc { get; set; }
        E_Type_Ventilateur_DAV Type_Ventilateur { get; set; }
        int Id_Et { get; set; }
    }
    /// <summary>
    /// Only Eseq and Temp_Base can be assigned through this interface. Every other value is
    /// read-only to its consumers.
    /// </summary>
    public interface NORBEMEX_ConditionClimatique
    {
        double Eseq { get; set; }
        double DirVent { get; }
        double dTeciel { get; }
        double Theta_ext { get; }
        double Vent { get; }
        double Wesite { get; }
        double Temp_Base { get; set; }
        double Rho_ext { get; }

    }
    public interface NORBEMEX_Distribution_CTA : IObjetBase
    {
        IRT_Data_Ventilation_Mecanique IData_Ventilation_Mecanique { get; set; }
        /// <summary>
        /// Each entry is a pair of ints. Order and duplicates are kept as given, because a List of
        /// Tuple does not sort or merge them.
        /// </summary>
        List<Tuple<int, int>> List_Id_Gr_Ven { get; set; }
        double Lvc { get; set; }
        double Lhvc { get; set; }
        RT_Type_2nd Type_2nd { get; set; }
        double Pcirculateur { get; set; }
        double Umoyen_Vc { get; set; }
        double Umoyen_Hvc { get; set; }
        double Pcirc_Vc { get; set; }
        int Id_Et { get; set; }
    }
    public interface NORBEMEX_Distribution_CTA_Chaud : NORBEMEX_Distribution_CTA
    {
        /// <summary>
        /// Get-only, so a consumer cannot swap the regulation object through this interface. The
        /// hot and cold variants expose different regulation types.
        /// </summary>
        NORBEMEX_Gestion_Regulation_CTA_Chaud IGestion_Regulation_CTA_Chaud { get; }

    }
    public interface NORBEMEX_Distribution_CTA_Froid : NORBEMEX_Distribution_CTA
    {
        NORBEMEX_Gestion_Regulation_CTA_Froid IGestion_Regulation_CTA_Froid { get; }
    }
    public interface NORBEMEX_Distribution_Groupe_Froid : NORBEMEX_Data_Distribution_Groupe
    {
        bool IsConnectedToBoucheConduit { get; set; }
        int IdBoucheConduit { get; set; }
        NORBEMEX_Gestion_Regulation_Groupe_Froid IGestion_Regulation_Froid { get; }

    }
    public interface NORBEMEX_Distribution_Intergroupe_Froid
    {
        /// <summary>
        /// The only member is a get-only regulation object, so this interface gives no access to
        /// distribution data itself.
        /// </summary>
        NORBEMEX_Gestion_Regulation_Intergroupe_Froid IGes_Reg_Primaire_Froid { get; }
    }
    public interface NORBEMEX_Echangeur_BBIO : NORBEMEX_Data_Ventilation_Mecanique
    {
        double Epsilon { get; set; }
    }
    /// <summary>
    /// COMETH_ITemperature, COMETH_IFlux and COMETH_IResistance all compute from the same
    /// I_COMETH_Enveloppe argument. One envelope can therefore be passed to several calculators in
    /// turn.
    /// </summary>
    public interface COMETH_ITemperature
    {

        double Calculer_T(I_COMETH_Enveloppe aEnveloppe);

    }
    public interface COMETH_IFlux
    {
        double Calculer_Flux(I_COMETH_Enveloppe aEnveloppe);

    }
    public interface COMETH_IResistance
    {
        double Calculer_R(I_COMETH_Enveloppe aEnveloppe);
        double Calculer_H(I_COMETH_Enveloppe aEnveloppe);
        /// <summary>
        /// R is a separate read-only property, so reading it does not run Calculer_R. What it
        /// returns depends on the implementing class.
        /// </summary>
        double R { get; }

    }
    #endregion
}
