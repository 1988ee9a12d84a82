/*
 * Declares the contracts through which engine code reads building data, from NORBEMEX_Batiment
 * down to Baie, Bouche_Conduit, Ascenseur, Capteur_PV, double-flow units, climate and CTA
 * distribution objects. Many links between objects are int Ids (Id_Ori, Id_Mas, Id_Et, Id_Puits_*)
 * or int indexes rather than references. The building hands out its child collections only as
 * getter-only IEnumerator properties. Most interfaces are internal by default; NORBEMEX_Bati_Ori
 * and COMETH_IFactory_climat are public. The COMETH_I* calculators each take an I_COMETH_Enveloppe
 * and return a double.
 */
using System;
using System.Collections.Generic;
using RE2020.Core.Cadenceur;
using RE2020.GARTARADecoration;

namespace RE2020.Core.Engine
{
    /// <summary>
    /// Links an aeration object to a buffer space by Id, not by reference; NORBEMEX_Batiment exposes
    /// the buffer spaces through IEspace_Tampon_iterator.
    /// </summary>
    interface NORBEMEX_Aeration : IObjetBase
    {

        int Espace_Tampon_Id { get; set; }
    }
    #region Interface de points d'entrée pour les calculs
    #region Interface englobantes
    /// <summary>
    /// Bay data that refers to orientation and masks by Id instead of by reference, and exposes its
    /// mobile protections and opening management only through getters, so those child objects
    /// cannot be swapped through this interface.
    /// </summary>
    interface NORBEMEX_Baie : IObjetBase
    {
        double Ab { get; set; }
        int Id_Ori { get; set; }
        /// <summary>
        /// An array of Ids, so one bay can carry several entries or none; the interface fixes no
        /// length.
        /// </summary>
        int[] Id_Mas { get; set; }
        /// <summary>
        /// The Sw factors come as two triples, one suffixed _annee and one _ete, so code reading
        /// them must pick the triple that matches the period.
        /// </summary>
        double Sw1_sp_annee { get; set; }
        double Sw2_sp_annee { get; set; }
        double Sw3_sp_annee { get; set; }
        //Ajout facteurs Sw pour les périodes ete
        double Sw1_sp_ete { get; set; }
        double Sw2_sp_ete { get; set; }
        double Sw3_sp_ete { get; set; }
        double Flf { get; set; }
        double Tli_sp { get; set; }
        double Tlid_sp { get; set; }
        /// <summary>
        /// U values come in four variants: Uap and Usp, each split into Vert and Horiz.
        /// </summary>
        double Uap_Vert { get; set; }
        double Usp_Vert { get; set; }
        double Uap_Horiz { get; set; }
        double Usp_Horiz { get; set; }
        double Bb { get; set; }
        int Id_Gestion_Auto_PM { get; set; }
        double Taux_Pass_Air_P { get; set; }
        bool PM2 { get; set; }
        double Rouv_Max { get; set; }
        bool Prot_Ext { get; set; }
        /// <summary>
        /// Jagged array: rows may differ in length, and the interface fixes neither dimension.
        /// </summary>
        double[][] Cpr { get; set; }
        int Id_Et { get; set; }
        E_Type_volume Type_volume { get; set; }
        E_Type_Baie Type_Baie { get; set; }
        /// <summary>
        /// Being an IEnumerator, it must be advanced with MoveNext before Current is read, and it
        /// offers no way to add or replace protections.
        /// </summary>
        IEnumerator<NORBEMEX_Protection_Mobile> IProtection_Mobile_iterator { get; }
        NORBEMEX_Gestion_Ouverture IGestion_Ouverture { get; }

    }
    /// <summary>
    /// Common base of NORBEMEX_Bouche_Conduit_Repris and NORBEMEX_Bouche_Conduit_Soufflage; each of
    /// those adds its own flow members and its own IsRelieClim on top of these.
    /// </summary>
    interface NORBEMEX_Base_Bouche_Conduit : IObjetBase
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
        /// Like Index_Systeme_Mecanique, this is an int position rather than an object reference or
        /// an Id.
        /// </summary>
        int Index_Aeration { get; set; }
        bool Have_Emetteur { get; set; }
        /// <summary>
        /// Two independent flags; nothing in the interface ties Have_Emetteur to Is_CTA_Connected.
        /// </summary>
        bool Is_CTA_Connected { get; set; }
        double Dugd { get; set; }
    }
    /// <summary>
    /// Public, unlike NORBEMEX_Batiment which exposes it; Alpha and Beta are two separate settable
    /// arrays whose lengths the interface does not tie together.
    /// </summary>
    public interface NORBEMEX_Bati_Ori
    {
        double[] Alpha { get; set; }
        double[] Beta { get; set; }
    }
    /// <summary>
    /// Each collection is exposed as a getter-only IEnumerator, and the orientation data as a
    /// single NORBEMEX_Bati_Ori, so nothing can be added to the building through this interface.
    /// </summary>
    interface NORBEMEX_Batiment : IObjetBase
    {
        IEnumerator<NORBEMEX_Data_Masque> IMasque_iterator { get; }
        IEnumerator<NORBEMEX_Zone> IZone_iterator { get; }
        IEnumerator<NORBEMEX_Ascenseur> IAscenseur_iterator { get; }
        IEnumerator<NORBEMEX_Escalator> IEscalator_iterator { get; }
        IEnumerator<NORBEMEX_PV_install> IPV_install_iterator { get; }
        NORBEMEX_Bati_Ori IBati_Ori { get; }
        IEnumerator<NORBEMEX_Data_Espace_Tampon> IEspace_Tampon_iterator { get; }
        /// <summary>
        /// The automatic blind management objects live here as a collection, while NORBEMEX_Baie
        /// holds only the int Id_Gestion_Auto_PM.
        /// </summary>
        IEnumerator<IData_Gestion_Auto_Protection_Mobile_Extension> IGestion_Auto_PM_Iterator { get; }
    }
    #endregion
    #region Intergerface pour les brasseurs_Air
    /// <summary>
    /// Unlike most data interfaces here it does not extend IObjetBase, and every member except
    /// Rat_Us is read-only.
    /// </summary>
    interface NORBEMEX_Brasseur_Air
    {
        int Index { get; }
        int Nb { get; }
        double Rat_surf { get; }
        /// <summary>
        /// The only settable member of this interface.
        /// </summary>
        double Rat_Us { get; set; }
        E_Jour_Nuit Us { get; }
        E_Mode_gestion_brasseur Mode_gestion_brasseur { get; }
        /// <summary>
        /// Three separate operative-temperature offsets, alongside the single threshold
        /// Theta_op_dec_auto.
        /// </summary>
        double DTheta_op1 { get; }
        double DTheta_op2 { get; }
        double DTheta_op3 { get; }
        double Theta_op_dec_auto { get; }
        /// <summary>
        /// Airflow and electrical power each come as an int/max pair (Qv_air_int and Qv_air_max,
        /// P_elec_int and P_elec_max).
        /// </summary>
        double Qv_air_int { get; }
        double Qv_air_max { get; }
        double P_elec_int { get; }
        double P_elec_max { get; }
        bool Is_activable { get; }
    }
    #endregion

    /// <summary>
    /// Internal gains of a group; the engine fills their hourly series from the typology.
    /// </summary>
    interface NORBEMEX_Apport_Interne : IObjetBase
    {
    }

    #region Gestion des protections mobiles
    #region Gestion Manuelle 
    /// <summary>
    /// The only blind-control interface here with a method; the other control interfaces only carry
    /// settable data.
    /// </summary>
    interface NORBEMEX_CTRL_Gestion_Manu_PM
    {
        double Rprot1_manu_b { get; set; }
        double Part_GPM_manu { get; set; }
        double Alpha_manu { get; set; }
        double Rprot2_manu_b { get; set; }

        /// <summary>
        /// Returns void, so whatever it computes can only be read back afterwards through members
        /// of the implementer, such as the settable values above.
        /// </summary>
        void Calcul_Position_Protection_Mobile(double aEtp, E_Saison aSaisonGroupe, double aTemp_op_h_1);

    }
    /// <summary>
    /// Shares Type_GPM_SV, Alpha_sv and Eclim_Auto with NORBEMEX_CTRL_Gestion_Auto_PM_SV, and adds
    /// a manual wind limit, a manual matrix and Eclim_Manu.
    /// </summary>
    interface NORBEMEX_CTRL_Gestion_Manu_PM_SV
    {//GESTION MANU_PM_SV
        E_Type_GPM_SV Type_GPM_SV { get; set; }
        double Alpha_sv { get; set; }
        double Vvent_Lim_Manu { get; set; }
        /// <summary>
        /// Rectangular matrix; the interface does not fix its dimensions.
        /// </summary>
        double[,] M_Rprot1_Manu { get; set; }
        double Eclim_Auto { get; set; }
        double Eclim_Manu { get; set; }

    }
    /// <summary>
    /// NORBEMEX_CTRL_Gestion_Manu_PM_SE extends this interface without adding members, so both
    /// expose exactly these values, including separate matrices for occupied and unoccupied
    /// periods.
    /// </summary>
    interface NORBEMEX_CTRL_Gestion_Manu_PM_V
    {// GESTION PM Verticale selon guide d'implemation RE2020

        double Tli { get; set; }
        E_Type_GPM_SE_V Type_GPM_SE_V { get; set; }
        double Vvent_Lim_Manu { get; set; }
        double[,] M_Rprot1_Man_Occ { get; set; }
        double[,] M_Rprot1_Man_Inocc { get; set; }
        /// <summary>
        /// Detec_Pres is a plain flag beside the Occ and Inocc matrices; the interface does not say
        /// which matrix it selects.
        /// </summary>
        bool Detec_Pres { get; set; }
        double Temp_Op_Lim_Manu { get; set; }
    }
    /// <summary>
    /// Manual control of roller blinds: the vertical (V) control data.
    /// </summary>
    interface NORBEMEX_CTRL_Gestion_Manu_PM_SE : NORBEMEX_CTRL_Gestion_Manu_PM_V
    {
    }
    #endregion
    #region Gestion Automatique 
    /// <summary>
    /// Compared with NORBEMEX_CTRL_Gestion_Auto_PM_V, it also holds Alpha_sv and an Is_Alpha_sv_Cor
    /// flag, and its type uses E_Type_GPM_SV instead of E_Type_GPM_SE_V.
    /// </summary>
    interface NORBEMEX_CTRL_Gestion_Auto_PM_SV
    {
        E_Type_GPM_SV Type_GPM_SV { get; set; }
        double Vvent_Lim_Auto { get; set; }
        double Eclim_Auto { get; set; }

        /// <summary>
        /// A high and a low operative-temperature limit.
        /// </summary>
        double Temp_Op_Limh { get; set; }
        double Temp_Op_Limb { get; set; }
        E_Type_Horl Type_Horl { get; set; }
        /// <summary>
        /// A daily matrix alongside the Type_Horl selector.
        /// </summary>
        double[,] M_Horl_Jour { get; set; }
        double[,] M_Rprot1_Auto { get; set; }
        double Alpha_sv { get; set; }
        bool Is_Alpha_sv_Cor { get; set; }
    }
    /// <summary>
    /// NORBEMEX_CTRL_Gestion_Auto_PM_SE extends this interface without adding members.
    /// </summary>
    interface NORBEMEX_CTRL_Gestion_Auto_PM_V
    {
        E_Type_GPM_SE_V Type_GPM_SE_V { get; set; }
        double Vvent_Lim_Auto { get; set; }
        double Eclim_Auto { get; set; }
        E_Type_Horl Type_Horl { get; set; }
        double[,] M_Horl_Jour { get; set; }
        double[,] M_Rprot1_Auto { get; set; }
        double Temp_Op_Limb { get; set; }
        double Temp_Op_Limh { get; set; }
    }
    /// <summary>
    /// Automatic control of roller blinds: the vertical (V) control data.
    /// </summary>
    interface NORBEMEX_CTRL_Gestion_Auto_PM_SE : NORBEMEX_CTRL_Gestion_Auto_PM_V
    {
    }
    #endregion
    #endregion
    #region Intergerface pour les ouvertures sud
    /// <summary>
    /// Like NORBEMEX_Baie, it refers to orientation by Id_Ori and to masks by an Id_Mas array
    /// rather than by references.
    /// </summary>
    interface NORBEMEX_Capteur_PV : IObjetBase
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
    /// <summary>
    /// Public, with one parameterless void method, so an implementer works only from its own state
    /// and leaves its results there.
    /// </summary>
    public interface COMETH_IFactory_climat
    {
        void SetUpClimat();
    }
    /// <summary>
    /// Carries two dP/T pairs (dP1 with T1, dP2 with T2) and a technology kind typed as
    /// E_Typologie_Ascenseur.
    /// </summary>
    interface NORBEMEX_Ascenseur : IObjetBase
    {
        double H { get; set; }
        int Netage { get; set; }
        double Q { get; set; }
        double V { get; set; }
        E_Typologie_Ascenseur TechMac { get; set; }
        double Cp { get; set; }
        bool ScVeille { get; set; }
        double Pti { get; set; }
        double dP1 { get; set; }
        double T1 { get; set; }
        double dP2 { get; set; }
        double T2 { get; set; }
        /// <summary>
        /// A settable List, so callers may either replace the whole list or change the one
        /// returned.
        /// </summary>
        List<Zone_Connect> ZonesConnect { get; set; }
    }
    /// <summary>
    /// Many members match NORBEMEX_Centrale_Double_Flux_DAV, but only this variant carries the
    /// hydraulic well details (Detail_Echangeur_PH, Efficacite_PH, UA_echPH), UA and T_aux_AN.
    /// </summary>
    interface NORBEMEX_Centrale_Double_Flux_DAC : NORBEMEX_Data_Ventilation_Mecanique
    {
        /// <summary>
        /// Many members repeat those of NORBEMEX_Centrale_Double_Flux_DAV but are declared
        /// separately in each interface rather than in NORBEMEX_Data_Ventilation_Mecanique, so code
        /// holding only the base type cannot reach them.
        /// </summary>
        double Pch { get; set; }
        double Pfr { get; set; }
        RT_Type_Efficacite_Echangeur Type_eff_echangeur { get; set; }
        RT_Type_Surventilation_Puits Synchro_Surventil_Puits { get; set; }
        bool Is_Prechaud { get; set; }
        bool Is_Prefroid { get; set; }
        double Pvent_base_rep { get; set; }
        double Pvent_base_souf { get; set; }
        double Pvent_pointe_rep { get; set; }
        double Pvent_pointe_souf { get; set; }
        double Pvent_occ_rep { get; set; }
        double Pvent_inocc_rep { get; set; }
        double Pvent_occ_souf { get; set; }
        double Pvent_inocc_souf { get; set; }
        double Efficacite_Echangeur_saisie { get; set; }
        double Theta_cons_prechaud { get; set; }
        double Theta_cons_prefroid { get; set; }
        double Theta_ex_prechaud { get; set; }
        double Theta_ex_prefroid { get; set; }
        bool Is_Antigel { get; set; }
        bool Is_ChaudHR { get; set; }
        RE2020.RT_Certificat_Efficacite_Echangeur Certificat_Efficacite_Echangeur { get; set; }
        RE2020.RT_Statut_Regulation_Antigel Statut_Regulation_Antigel { get; set; }
        /// <summary>
        /// Epsilon appears here and in NORBEMEX_Echangeur_BBIO but not in the DAV variant.
        /// </summary>
        double Epsilon { get; set; }
        RT_Type_Echangeur_Ventilation Type_Echangeur { get; set; }
        RT_Type_Echangeur_Detaille Type_Echangeur_Detaille { get; set; }
        double UA { get; set; }
        double T_sec_h_rep_LIM { get; set; }
        bool Is_ByPass { get; set; }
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
        double Pvent_souf_ZN_occ { get; set; }
        double Pvent_souf_ZN_inocc { get; set; }
        double Pvent_souf_CH { get; set; }
        double Pvent_rep_ZN_occ { get; set; }
        double Pvent_rep_ZN_inocc { get; set; }
        double Pvent_rep_CH { get; set; }
        double P_elec_ech { get; set; }
        int Id_Puits_Climatique { get; set; }
        int Id_Puits_Hydraulique { get; set; }
        RT_Detail_Echangeur_PH Detail_Echangeur_PH { get; set; }
        double Efficacite_PH { get; set; }
        double UA_echPH { get; set; }
        int Id_Et { get; set; }

    }
    /// <summary>
    /// Beyond the members it shares with the DAC variant, it adds Theta_souf_nom_chaud and
    /// Theta_souf_nom_froid, T_ext_T_AN, T_extref, the Q_souf_cond_max pair and Type_Ventilateur.
    /// </summary>
    interface NORBEMEX_Centrale_Double_Flux_DAV : NORBEMEX_Data_Ventilation_Mecanique
    {
        double Pch { get; set; }
        double Pfr { get; set; }
        RT_Type_Efficacite_Echangeur Type_eff_echangeur { get; set; }
        RT_Type_Surventilation_Puits Synchro_Surventil_Puits { get; set; }
        int Id_Puits_Climatique { get; set; }
        int Id_Puits_Hydraulique { get; set; }
        bool Is_Prechaud { get; set; }
        bool Is_Prefroid { get; set; }
        double Pvent_base_rep { get; set; }
        double Pvent_base_souf { get; set; }
        double Pvent_pointe_rep { get; set; }
        double Pvent_pointe_souf { get; set; }
        double Pvent_occ_rep { get; set; }
        double Pvent_inocc_rep { get; set; }
        double Pvent_occ_souf { get; set; }
        double Pvent_inocc_souf { get; set; }
        double Efficacite_Echangeur_saisie { get; set; }
        double Theta_cons_prechaud { get; set; }
        double Theta_cons_prefroid { get; set; }
        double Theta_ex_prechaud { get; set; }
        double Theta_ex_prefroid { get; set; }
        bool Is_Antigel { get; set; }
        bool Is_ChaudHR { get; set; }
        RE2020.RT_Certificat_Efficacite_Echangeur Certificat_Efficacite_Echangeur { get; set; }
        RE2020.RT_Statut_Regulation_Antigel Statut_Regulation_Antigel { get; set; }
        E_Type_Regulation Type_Regulation { get; set; }
        double T_ENF { get; set; }
        double Theta_i_base { get; set; }
        double Delta_Theta_i_1 { get; set; }
        double Delta_Theta_i_2 { get; set; }
        bool Is_ByPass { get; set; }
        double Rendement_Humidificateur_Ete { get; set; }
        double P_elec_ech { get; set; }
        RT_Type_Echangeur_Ventilation Type_Echangeur { get; set; }
        RT_Type_Echangeur_Detaille Type_Echangeur_Detaille { get; set; }
        double T_ext_bp_hiver { get; set; }
        double T_int_bp_hiver { get; set; }
        double T_ext_bp_ete { get; set; }
        double T_int_bp_ete { get; set; }
        double T_sec_h_rep_LIM { get; set; }
        double Theta_souf_nom_chaud { get; set; }
        double Theta_souf_nom_froid { get; set; }
        E_Type_Humidification Type_Humidification { get; set; }
        E_Type_Humidification_Ete Type_Humidification_Ete { get; set; }
        double T_ENC { get; set; }
        double T_ext_T_AN { get; set; }
        double T_extref { get; set; }
        double T_cons_prechaud { get; set; }
        double T_cons_prefroid { get; set; }
        double T_ex_prechaud { get; set; }
        double T_ex_prefroid { get; set; }
        double W_cons { get; set; }
        double Theta_dim_fr { get; set; }
        double Pvent_souf_ZN_occ { get; set; }
        double Pvent_souf_ZN_inocc { get; set; }
        double Pvent_souf_CH { get; set; }
        double Pvent_rep_ZN_occ { get; set; }
        double Pvent_rep_ZN_inocc { get; set; }
        double Pvent_rep_CH { get; set; }
        double Q_souf_cond_max_occ { get; set; }
        double Q_souf_cond_max_inocc { get; set; }
        E_Type_Ventilateur_DAV Type_Ventilateur { get; set; }
        int Id_Et { get; set; }
    }
    /// <summary>
    /// Only Eseq and Temp_Base are settable; the other climate values are read-only.
    /// </summary>
    interface NORBEMEX_ConditionClimatique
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
    /// <summary>
    /// Groups an air-handling distribution with a settable reference to its ventilation data.
    /// </summary>
    interface NORBEMEX_Distribution_CTA : IObjetBase
    {
        IRT_Data_Ventilation_Mecanique IData_Ventilation_Mecanique { get; set; }
        /// <summary>
        /// Each entry is an immutable Tuple of two ints, so changing a pair means replacing the
        /// entry.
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
    /// <summary>
    /// Adds one getter-only heating regulation object to the shared distribution data; the Froid
    /// twin below does the same for cooling.
    /// </summary>
    interface NORBEMEX_Distribution_CTA_Chaud : NORBEMEX_Distribution_CTA
    {
        NORBEMEX_Gestion_Regulation_CTA_Chaud IGestion_Regulation_CTA_Chaud { get; }

    }
    interface NORBEMEX_Distribution_CTA_Froid : NORBEMEX_Distribution_CTA
    {
        NORBEMEX_Gestion_Regulation_CTA_Froid IGestion_Regulation_CTA_Froid { get; }
    }
    /// <summary>
    /// The duct link is held as a bool flag and a separate int Id; the interface does not tie the
    /// two together.
    /// </summary>
    interface NORBEMEX_Distribution_Groupe_Froid : NORBEMEX_Data_Distribution_Groupe
    {
        bool IsConnectedToBoucheConduit { get; set; }
        int IdBoucheConduit { get; set; }
        NORBEMEX_Gestion_Regulation_Groupe_Froid IGestion_Regulation_Froid { get; }

    }
    /// <summary>
    /// Does not extend IObjetBase, and exposes only a getter-only primary regulation object.
    /// </summary>
    interface NORBEMEX_Distribution_Intergroupe_Froid
    {
        NORBEMEX_Gestion_Regulation_Intergroupe_Froid IGes_Reg_Primaire_Froid { get; }
    }
    /// <summary>
    /// Its only addition to the ventilation base is the exchanger Epsilon.
    /// </summary>
    interface NORBEMEX_Echangeur_BBIO : NORBEMEX_Data_Ventilation_Mecanique
    {
        double Epsilon { get; set; }
    }
    interface COMETH_ITemperature
    {

        double Calculer_T(I_COMETH_Enveloppe aEnveloppe);

    }
    interface COMETH_IFlux
    {
        double Calculer_Flux(I_COMETH_Enveloppe aEnveloppe);

    }
    /// <summary>
    /// R is a getter separate from Calculer_R, and the interface does not say whether it holds the
    /// last computed value.
    /// </summary>
    interface COMETH_IResistance
    {
        double Calculer_R(I_COMETH_Enveloppe aEnveloppe);
        double Calculer_H(I_COMETH_Enveloppe aEnveloppe);
        double R { get; }

    }
    #endregion
}
