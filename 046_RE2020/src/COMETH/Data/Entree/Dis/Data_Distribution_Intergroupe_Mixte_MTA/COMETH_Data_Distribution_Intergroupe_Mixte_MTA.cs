/*
 * Holds the input data of a mixed intergroup MTA distribution network. One object serves three
 * data interfaces: the mixed MTA one, the ECS MTA one and the heating (Chaud) one. Nearly every
 * member is a private field behind a pass-through property, so values come back exactly as set,
 * with no checks and nothing derived. The constructor sets the object's name and creates two empty
 * lists, so the secondary mixed collection and the primary ECS MTA collection start non-null.
 * Dist_Second_ECS_MTA_Collection exists twice, and what a caller gets depends on the static type
 * it reads through.
 */
using System.Collections.Generic;
using RE2020.Extensions;
using RE2020.Extensions.Base;
using RE2020.Extensions.Distribution_Intergroupe_Chaud;
using RE2020.Extensions.Distribution_Intergroupe_ECS_MTA;
using RE2020.Extensions.Distribution_Intergroupe_Mixte;
using RE2020.Extensions.Distribution_Groupe_ECS;
using RE2020.Extensions.Enums;
using COMETH.Extensions.Interfaces_Extension.Enums.DistributionIntergroupeEcsMTA;
using RE2020.Extensions.Statique;
using RE2020.Data_RE2020.Entree.Dis;

namespace COMETH.Data.Entree.Dis.Data_Distribution_Intergroupe_Mixte_MTA
{
    public class COMETH_Data_Distribution_Intergroupe_Mixte_MTA : COMETH_Data_Input_Base, NORBEMEX_Data_Distribution_Intergroupe_Mixte_MTA , NORBEMEX_Data_Distribution_Intergroupe_ECS_MTA, NORBEMEX_Data_Distribution_Intergroupe_Chaud
    {
        #region CONSTANTES

        #endregion

        #region VARIABLES
        private int m_Id_Gen;
        private RT_Type_Prim m_Type_Prim;
        private int m_Id_PCAD;
        private RT_Type_Reseau_ECS m_Type_Reseau_Intergroupe_ECS;
        /// <summary>
        /// Starts as an empty list from the constructor, but it is only as non-null as the last
        /// value assigned through its property.
        /// </summary>
        private List<NORBEMEX_Data_Distribution_Intergroupe_Mixte_MTA> m_Dist_Second_Mixte_MTA_Collection;
        /// <summary>
        /// Has no default, so it stays null until a caller assigns it.
        /// </summary>
        private  NORBEMEX_Data_Gestion_Regulation_Intergroupe_Chaud m_Ges_Reg_Primaire_Chaud;

        private int m_index;
        private string m_name;
        /// <summary>
        /// Enum fields like this one read as the enum's zero value until set.
        /// </summary>
        private E_Maintenir_Reseau_En_Temperature_CH m_Is_Maintenir_Temp_CH;

        private E_Fonctionnement_Reseau_Intergroupe_Mixte m_Id_Fonction;

        private E_Maintenir_Reseau_En_Temperature_ECS_MTA m_Is_Maintenir_Temp_ECS;

        private E_Maintenir_Reseau_En_Temperature_CH Im_s_Maintenir_Temp_CH;

        private E_Position_Module m_Id_Position;

        private E_Mode_Regulation_Circulateur m_Id_Regulation_Circ;

        /// <summary>
        /// m_a, m_b and m_c are stored next to m_Statut_Donnees_Echangeur_ECS_MTA, and the _CH trio
        /// next to its own status. Nothing in this class combines them.
        /// </summary>
        private double m_a;
        private double m_b;
        private double m_c;
        private E_Statut_Donnees_Echangeur_ECS m_Statut_Donnees_Echangeur_ECS_MTA;
        private double m_a_CH;
        private double m_b_CH;
        private double m_c_CH;
        private E_Statut_Donnees_Echangeur_CH m_Statut_Donnees_Echangeur_CH;
        private double m_Theta_In_Prim_Nom;
        /// <summary>
        /// Unlike its heating counterpart m_q_Maintien_Echangeur_CH, which is a double, this field
        /// holds an E_Maintenir_Reseau_En_Temperature_ECS_MTA member rather than a number.
        /// </summary>
        private E_Maintenir_Reseau_En_Temperature_ECS_MTA m_q_Maintien_Echangeur_ECS_MTA;
        private double m_q_Maintien_Echangeur_CH;
        private double m_Nb_Mod;
        private double m_Theta_Out_Prim_Maintien_Echangeur_ECS_MTA;
        private double m_Theta_Out_Prim_Maintien_Echangeur_CH;
        private double m_Ep_Iso_Echangeur_ECS_MTA;
        private double m_Lambda_Iso_Echangeur_ECS_MTA;
        private double m_Ep_Iso_Echangeur_CH;
        private double m_Lambda_Iso_Echangeur_CH;

        /// <summary>
        /// U and L come in three pairs: the ECS MTA, mixed and heating networks each keep their own
        /// values, and none is derived from another.
        /// </summary>
        private double m_U_ECS_MTA;
        private double m_L_ECS_MTA;

        private double m_U_Mixte;
        private double m_L_Mixte;

        private double m_U_Chauffage;
        private double m_L_Chauffage;

        private double m_R_Module;
        private double m_P_Aux_Fct;
        private double m_P_Aux_Arret;
        private double m_q_Nom;
        private double m_q_Resid;
        private E_Production_Simultane_ECS_Et_CH_MTA m_Is_prod_ECS_CH_MTA;
        /// <summary>
        /// Lengths for the plain runs and for the runs in module shafts (gaine) are kept apart.
        /// Each pair has matching U_Moy fields further down.
        /// </summary>
        private double m_L_Vc;
        private double m_L_H_Vc;
        private double m_L_Vc_gaine_MTA;
        private double m_L_H_Vc_gaine_MTA;
        private double m_P_Aux;
        private double m_P_Circ_Vc;
        private double m_U_Moy_Vc;
        private double m_U_Moy_H_Vc;
        private double m_U_Moy_Vc_Gaines_Modules;
        private double m_U_Moy_H_Vc_Gaines_Modules;
        private double m_Delta_reseau_mixte_maintien_temperature;
        private int m_TypeSortieExcel;

        #endregion

        #region PROPRIETES

        /// <summary>
        /// Has no explicit backing field, and its internal setter means only code in this assembly
        /// can assign it. Other callers can only read it.
        /// </summary>
        public double Theta_out_prim { get; internal set; }

        public int Id_Gen { get { return m_Id_Gen; } set { m_Id_Gen = value; } }

        public RT_Type_Prim Type_Prim { get { return m_Type_Prim; } set { m_Type_Prim = value; } }

        public int Id_PCAD { get { return m_Id_PCAD; } set { m_Id_PCAD = value; } }

        public RT_Type_Reseau_ECS Type_Reseau_Intergroupe_ECS { get { return m_Type_Reseau_Intergroupe_ECS; } set { m_Type_Reseau_Intergroupe_ECS = value; } }

        /// <summary>
        /// The setter replaces the list outright, so assigning null discards the empty list made by
        /// the constructor.
        /// </summary>
        public List<NORBEMEX_Data_Distribution_Intergroupe_Mixte_MTA> Dist_Second_Mixte_MTA_Collection { get { return m_Dist_Second_Mixte_MTA_Collection; } set { m_Dist_Second_Mixte_MTA_Collection = value; } }

        public NORBEMEX_Data_Gestion_Regulation_Intergroupe_Chaud Ges_Reg_Primaire_Chaud { get { return m_Ges_Reg_Primaire_Chaud; } set { m_Ges_Reg_Primaire_Chaud = value; } }


        public E_Fonctionnement_Reseau_Intergroupe_Mixte Id_Fonction { get { return m_Id_Fonction; } set { m_Id_Fonction = value; } }

        public E_Maintenir_Reseau_En_Temperature_ECS_MTA Is_Maintenir_Temp_ECS { get { return m_Is_Maintenir_Temp_ECS; } set { m_Is_Maintenir_Temp_ECS = value; } }

        public E_Maintenir_Reseau_En_Temperature_CH Is_Maintenir_Temp_CH { get { return m_Is_Maintenir_Temp_CH; } set { m_Is_Maintenir_Temp_CH = value; } }

        public E_Position_Module Id_Position { get { return m_Id_Position; } set { m_Id_Position = value; } }

        public E_Mode_Regulation_Circulateur Id_Regulation_Circ { get { return m_Id_Regulation_Circ; } set { m_Id_Regulation_Circ = value; } }

        /// <summary>
        /// Plain pass-through accessors: values are neither validated nor clamped, so negative or
        /// zero coefficients are stored as given.
        /// </summary>
        public double a { get { return m_a; } set { m_a = value; } }
        public double b { get { return m_b; } set { m_b = value; } }
        public double c { get { return m_c; } set { m_c = value; } }
        public E_Statut_Donnees_Echangeur_ECS Statut_Donnees_Echangeur_ECS_MTA { get { return m_Statut_Donnees_Echangeur_ECS_MTA; } set { m_Statut_Donnees_Echangeur_ECS_MTA = value; } }
        public double a_CH { get { return m_a_CH; } set { m_a_CH = value; } }
        public double b_CH { get { return m_b_CH; } set { m_b_CH = value; } }
        public double c_CH { get { return m_c_CH; } set { m_c_CH = value; } }
        public E_Statut_Donnees_Echangeur_CH Statut_Donnees_Echangeur_CH { get { return m_Statut_Donnees_Echangeur_CH; } set { m_Statut_Donnees_Echangeur_CH = value; } }
        public double Theta_In_Prim_Nom { get { return m_Theta_In_Prim_Nom; } set { m_Theta_In_Prim_Nom = value; } }
        /// <summary>
        /// Typed as an enum even though its name matches the double q_Maintien_Echangeur_CH.
        /// Callers must pass an E_Maintenir_Reseau_En_Temperature_ECS_MTA member.
        /// </summary>
        public E_Maintenir_Reseau_En_Temperature_ECS_MTA q_Maintien_Echangeur_ECS_MTA { get { return m_q_Maintien_Echangeur_ECS_MTA; } set { m_q_Maintien_Echangeur_ECS_MTA = value; } }
        public double q_Maintien_Echangeur_CH { get { return m_q_Maintien_Echangeur_CH; } set { m_q_Maintien_Echangeur_CH = value; } }
        public double Nb_Mod { get { return m_Nb_Mod; } set { m_Nb_Mod = value; } }
        public double Theta_Out_Prim_Maintien_Echangeur_ECS_MTA { get { return m_Theta_Out_Prim_Maintien_Echangeur_ECS_MTA; } set { m_Theta_Out_Prim_Maintien_Echangeur_ECS_MTA = value; } }
        public double Theta_Out_Prim_Maintien_Echangeur_CH { get { return m_Theta_Out_Prim_Maintien_Echangeur_CH; } set { m_Theta_Out_Prim_Maintien_Echangeur_CH = value; } }
        public double Ep_Iso_Echangeur_ECS_MTA { get { return m_Ep_Iso_Echangeur_ECS_MTA; } set { m_Ep_Iso_Echangeur_ECS_MTA = value; } }
        public double Lambda_Iso_Echangeur_ECS_MTA { get { return m_Lambda_Iso_Echangeur_ECS_MTA; } set { m_Lambda_Iso_Echangeur_ECS_MTA = value; } }
        public double Ep_Iso_Echangeur_CH { get { return m_Ep_Iso_Echangeur_CH; } set { m_Ep_Iso_Echangeur_CH = value; } }
        public double Lambda_Iso_Echangeur_CH { get { return m_Lambda_Iso_Echangeur_CH; } set { m_Lambda_Iso_Echangeur_CH = value; } }

        public double U_ECS_MTA { get { return m_U_ECS_MTA; } set { m_U_ECS_MTA = value; } }
        public double L_ECS_MTA { get { return m_L_ECS_MTA; } set { m_L_ECS_MTA = value; } }

        public double U_Mixte { get { return m_U_Mixte; } set { m_U_Mixte = value; } }
        public double L_Mixte { get { return m_L_Mixte; } set { m_L_Mixte = value; } }

        public double U_Chauffage { get { return m_U_Chauffage; } set { m_U_Chauffage = value; } }
        public double L_Chauffage { get { return m_L_Chauffage; } set { m_L_Chauffage = value; } }

        public double R_Module { get { return m_R_Module; } set { m_R_Module = value; } }
        public double P_Aux_Fct { get { return m_P_Aux_Fct; } set { m_P_Aux_Fct = value; } }
        public double P_Aux_Arret { get { return m_P_Aux_Arret; } set { m_P_Aux_Arret = value; } }
        public double q_Nom { get { return m_q_Nom; } set { m_q_Nom = value; } }
        public double q_Resid { get { return m_q_Resid; } set { m_q_Resid = value; } }
        public E_Production_Simultane_ECS_Et_CH_MTA Is_prod_ECS_CH_MTA { get { return m_Is_prod_ECS_CH_MTA; } set { m_Is_prod_ECS_CH_MTA = value; } }
        public double L_Vc { get { return m_L_Vc; } set { m_L_Vc = value; } }
        public double L_H_Vc { get { return m_L_H_Vc; } set { m_L_H_Vc = value; } }
        public double L_Vc_gaine_MTA { get { return m_L_Vc_gaine_MTA; } set { m_L_Vc_gaine_MTA = value; } }
        public double L_H_Vc_gaine_MTA { get { return m_L_H_Vc_gaine_MTA; } set { m_L_H_Vc_gaine_MTA= value; } }
        public double P_Aux { get { return m_P_Aux; } set { m_P_Aux = value; } }
        public double P_Circ_Vc { get { return m_P_Circ_Vc; } set { m_P_Circ_Vc = value; } }
        public double U_Moy_Vc { get { return m_U_Moy_Vc; } set { m_U_Moy_Vc = value; } }
        public double U_Moy_H_Vc { get { return m_U_Moy_H_Vc; } set { m_U_Moy_H_Vc = value; } }
        public double U_Moy_Vc_Gaines_Modules { get { return m_U_Moy_Vc_Gaines_Modules; } set { m_U_Moy_Vc_Gaines_Modules = value; } }
        public double U_Moy_H_Vc_Gaines_Modules { get { return m_U_Moy_H_Vc_Gaines_Modules; } set { m_U_Moy_H_Vc_Gaines_Modules = value; } }

        public double  Delta_reseau_mixte_maintien_temperature { get { return m_Delta_reseau_mixte_maintien_temperature; } set { m_Delta_reseau_mixte_maintien_temperature = value; } }
        /// <summary>
        /// Auto-property without a field of its own; the constructor gives it its starting empty
        /// list.
        /// </summary>
        public List<NORBEMEX_Data_Distribution_Intergroupe_ECS_MTA> Dist_Primaire_ECS_MTA_Collection { get; set; }
       /// <summary>
       /// Read through the class type, this property always yields null, whatever was stored
       /// through the interface.
       /// </summary>
       public List<NORBEMEX_Data_Distribution_Groupe_ECS_MTA> Dist_Second_ECS_MTA_Collection 
        {
           get{ return null;} 
        }
       /// <summary>
       /// The explicit ECS MTA implementation has its own hidden storage, separate from the public
       /// getter above. A list set through NORBEMEX_Data_Distribution_Intergroupe_ECS_MTA is
       /// visible only through that interface, and it starts null because the constructor does not
       /// set it.
       /// </summary>
       List<NORBEMEX_Data_Distribution_Groupe_ECS_MTA> NORBEMEX_Data_Distribution_Intergroupe_ECS_MTA.Dist_Second_ECS_MTA_Collection { get; set; }
        #endregion

        #region CONSTRUCTEUR
        /// <summary>
        /// Only the two collections and the name are set here. Every other field keeps its type
        /// default (0, zero enum member or null) until assigned.
        /// </summary>
        public COMETH_Data_Distribution_Intergroupe_Mixte_MTA()
        {
            // The only place m_name is assigned; no property in this class exposes it.
            m_name = "distribution_intergroupe_mixte_mta";
            Dist_Second_Mixte_MTA_Collection=new List<NORBEMEX_Data_Distribution_Intergroupe_Mixte_MTA>();
            Dist_Primaire_ECS_MTA_Collection=new List<NORBEMEX_Data_Distribution_Intergroupe_ECS_MTA>();
        }
        #endregion

        #region METHODES

        #endregion

    }
}
